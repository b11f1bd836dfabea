#!/bin/bash
# Sets up the database, builds everything, serves part 009's page and runs every test.
# The test projects run one after the other (-m:1), since both change and restore island rows.
set -e
cd "$(dirname "$0")"
bash db/setup.sh
dotnet build Parts.slnx
bash 009_ASPNETTut1/host.sh start
trap 'bash 009_ASPNETTut1/host.sh stop' EXIT
xvfb-run -a dotnet test Parts.slnx --no-build -m:1
