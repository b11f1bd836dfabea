#!/bin/bash
# Starts MariaDB on 127.0.0.1 when it is not running, creates the account that the SQLBase
# stand-in (stubs/Gupta.SQLBase.Data) logs in with over TCP, and loads every schema file here.
set -e
cd "$(dirname "$0")"
if ! mysqladmin ping --silent > /dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld 2>/dev/null || true
  (mysqld_safe --bind-address=127.0.0.1 > /dev/null 2>&1 &)
  for i in $(seq 60); do mysqladmin ping --silent > /dev/null 2>&1 && break; sleep 1; done
fi
mysql -u root <<SQL
CREATE USER IF NOT EXISTS 'sqlbase'@'127.0.0.1' IDENTIFIED BY 'sqlbase';
CREATE USER IF NOT EXISTS 'sqlbase'@'localhost' IDENTIFIED BY 'sqlbase';
GRANT ALL PRIVILEGES ON *.* TO 'sqlbase'@'127.0.0.1';
GRANT ALL PRIVILEGES ON *.* TO 'sqlbase'@'localhost';
SQL
for f in *.sql; do mysql -u root < "$f"; done
echo "database ready"
