#!/usr/bin/env bash
# Builds and starts the page: PostgreSQL with the schema and the sample data, mono-fastcgi-server4 and nginx on 127.0.0.1.
# PORT (default 8080) and FCGI_PORT (default 9090) choose the ports.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
run=$root/.run
port=${PORT:-8080}
fcgi_port=${FCGI_PORT:-9090}
cd "$root"
bash host/install.sh
dotnet build src/App.vbproj -nologo -v quiet

version=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_lsclusters -h | grep -q "^$version *main " || pg_createcluster "$version" main
pg_ctlcluster "$version" main status >/dev/null || pg_ctlcluster "$version" main start
as_postgres() { (cd / && runuser -u postgres -- psql -v ON_ERROR_STOP=1 -qtA "$@"); }
[ -n "$(as_postgres -c "SELECT 1 FROM pg_roles WHERE rolname = 'teleadvice'")" ] ||
    as_postgres -c "CREATE ROLE teleadvice LOGIN PASSWORD 'teleadvice'"
[ -n "$(as_postgres -c "SELECT 1 FROM pg_database WHERE datname = 'teleadvice'")" ] ||
    as_postgres -c "CREATE DATABASE teleadvice OWNER teleadvice"
PGPASSWORD=teleadvice PGOPTIONS='--client-min-messages=warning' psql -h 127.0.0.1 -U teleadvice -d teleadvice -v ON_ERROR_STOP=1 -q \
    -f src/App_Data/Schema.sql -f stubs/SampleData.sql

bash host/stop.sh
mkdir -p "$run"
MONO_IOMAP=all setsid nohup fastcgi-mono-server4 "/applications=/:$root/src/" "/socket=tcp:127.0.0.1:$fcgi_port" \
    >"$run/fastcgi.log" 2>&1 </dev/null &
echo $! >"$run/fastcgi.pid"
sed -e "s|@RUN@|$run|g; s|@ROOT@|$root|g; s|@PORT@|$port|g; s|@FCGI_PORT@|$fcgi_port|g" host/nginx.conf >"$run/nginx.conf"
nginx -e "$run/nginx-error.log" -c "$run/nginx.conf"
for _ in $(seq 60); do
    curl -fsS -o /dev/null "http://127.0.0.1:$port/Login.aspx" 2>/dev/null && break
    sleep 1
done
echo "Open http://127.0.0.1:$port/EMR/TeleAdviceNotes.aspx?Pt_No=P0001&DoCode=D001"
