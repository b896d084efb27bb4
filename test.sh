#!/usr/bin/env bash
# Installs the Debian packages the site needs, starts it (start.sh) and runs the tests against it.
set -e
cd "$(dirname "$0")"
apt-get update -q
DEBIAN_FRONTEND=noninteractive apt-get install -y -q mono-complete mono-fastcgi-server4 nginx-light mariadb-server curl
./start.sh
dotnet test tests/Tests.vbproj
