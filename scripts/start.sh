#!/usr/bin/env bash
# Builds the site and starts it: PostgreSQL with a fresh database (db/schema.sql and the sample
# data of stubs/sample-data.sql), mono-fastcgi-server4 running src/ and nginx on 127.0.0.1:8088.
# Run it as root from anywhere; it stops what an earlier run started.
set -euo pipefail
cd "$(dirname "$0")/.."
root=$(pwd)
mkdir -p run

dotnet build src/App.vbproj -nologo -v quiet

pg_ctlcluster 15 main start 2>/dev/null || true
su postgres -c "psql -q -v ON_ERROR_STOP=1" >/dev/null <<'SQL'
SELECT pg_terminate_backend(pid) FROM pg_stat_activity WHERE datname = 'fainterface' AND pid <> pg_backend_pid();
DROP DATABASE IF EXISTS fainterface;
DROP ROLE IF EXISTS fainterface;
CREATE ROLE fainterface LOGIN PASSWORD 'fainterface';
CREATE DATABASE fainterface OWNER fainterface;
SQL
cat db/schema.sql stubs/sample-data.sql | PGPASSWORD=fainterface psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U fainterface fainterface >/dev/null

pkill -f "fastcgi-mono-server4.exe .*tcp:127.0.0.1:9088" || true
pkill -f "nginx.* -c stubs/nginx.conf" || true
sleep 1
PATH="$root/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9088 \
    >run/fastcgi.log 2>&1 </dev/null &
nginx -p "$root/" -c stubs/nginx.conf

url=http://127.0.0.1:8088/FAInterface/ParameterSettings.aspx
for _ in $(seq 1 120); do
    if curl -sf -o /dev/null "http://127.0.0.1:8088/Login.aspx"; then break; fi
    sleep 1
done
echo "The settings page: $url"
