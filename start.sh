#!/usr/bin/env bash
# Installs what is missing, starts MariaDB, loads the schema, builds, and serves src/ on
# http://127.0.0.1:8080/ (fastcgi-mono-server4 behind nginx). Running it again restarts the host.
set -euo pipefail
cd "$(dirname "$0")"
root=$(pwd)

need=()
command -v curl >/dev/null || need+=(curl)
command -v mono >/dev/null || need+=(mono-complete)
command -v fastcgi-mono-server4 >/dev/null || need+=(mono-fastcgi-server4)
command -v nginx >/dev/null || need+=(nginx-light)
command -v mysqld_safe >/dev/null || need+=(mariadb-server)
if (( ${#need[@]} )); then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi

if ! mysqladmin ping >/dev/null 2>&1; then
    mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
    (mysqld_safe >/dev/null 2>&1 &)
    for _ in $(seq 60); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
fi
mysql < src/App_Data/tpsms.sql

dotnet build src/App.vbproj -v q -nologo

# The host's working folder is .run/: files the pages write by a relative path land there.
mkdir -p .run
pkill -f "master process nginx -p .* -c nginx.conf" || true
pkill -f fastcgi-mono-server4 || true
sleep 1
(cd .run && exec setsid fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000) \
    > .run/fastcgi.log 2>&1 < /dev/null &
nginx -p "$root/" -c nginx.conf
for _ in $(seq 120); do
    curl -sf -o /dev/null http://127.0.0.1:8080/login.aspx && break
    sleep 1
done
echo "Serving http://127.0.0.1:8080/login.aspx"
