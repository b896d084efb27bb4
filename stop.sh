#!/usr/bin/env bash
# Stops what start.sh started.
cd "$(dirname "$0")"
nginx -p "$PWD/" -c host/nginx.conf -s stop
kill "$(cat run/fastcgi.pid)"
service mariadb stop > /dev/null
