#!/usr/bin/env bash
# Starts the site: MariaDB with the cas database, the FastCGI Mono server and nginx in front of it.
set -e
cd "$(dirname "$0")"
mkdir -p run
service mariadb start > /dev/null
mysql -e "CREATE DATABASE IF NOT EXISTS cas; CREATE USER IF NOT EXISTS 'cas'@'localhost' IDENTIFIED BY 'cas'; GRANT ALL ON cas.* TO 'cas'@'localhost';"
mysql cas < db/schema.sql
dotnet build -v q src/App.vbproj
dotnet build -v q stubs/SignIn.vbproj
MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 > run/fastcgi.log 2>&1 &
echo $! > run/fastcgi.pid
nginx -p "$PWD/" -c host/nginx.conf
for i in $(seq 60); do curl -sf -o /dev/null http://127.0.0.1:8080/Login.aspx && break; sleep 1; done
echo "The site is up: http://127.0.0.1:8080/MRD/chartinlist_Printpreview.aspx"
