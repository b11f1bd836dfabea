#!/bin/bash
# Serves part 009's site (src/) on http://127.0.0.1:${ASPNET_PORT:-8080}/WebForm1.aspx through
# Debian's nginx and mono-fastcgi-server4, both on 127.0.0.1.
#   bash 009_ASPNETTut1/host.sh start   starts both (build the site first)
#   bash 009_ASPNETTut1/host.sh stop    stops both by their process ids
set -e
here="$(cd "$(dirname "$0")" && pwd)"
run="$here/run"
port="${ASPNET_PORT:-8080}"
fastcgi="${ASPNET_FASTCGI_PORT:-9009}"
case "$1" in
start)
  mkdir -p "$run"
  fastcgi-mono-server4 /applications=/:"$here/src" /socket=tcp:127.0.0.1:$fastcgi > "$run/fastcgi.log" 2>&1 &
  echo $! > "$run/fastcgi.pid"
  cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
  access_log off;
  client_body_temp_path $run;
  fastcgi_temp_path $run;
  server {
    listen 127.0.0.1:$port;
    root $here/src;
    location / {
      index WebForm1.aspx;
      fastcgi_index WebForm1.aspx;
      fastcgi_pass 127.0.0.1:$fastcgi;
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
    }
  }
}
CONF
  nginx -c "$run/nginx.conf"
  echo "serving http://127.0.0.1:$port/WebForm1.aspx"
  ;;
stop)
  [ -f "$run/nginx.pid" ] && kill "$(cat "$run/nginx.pid")" 2>/dev/null || true
  [ -f "$run/fastcgi.pid" ] && kill "$(cat "$run/fastcgi.pid")" 2>/dev/null || true
  rm -f "$run"/*.pid
  ;;
*)
  echo "usage: $0 start|stop" >&2; exit 2
  ;;
esac
