#!/usr/bin/env bash
# Installs what this machine lacks, builds the site, starts PostgreSQL (database, role, schema and stand-in
# data on first start), fastcgi-mono-server4 (restarted when already running) and nginx on 127.0.0.1.
# Settings: WEB_PORT (8080), FASTCGI_PORT (9000). The database is the connection string in src/web.config.
set -euo pipefail
ROOT=$(cd "$(dirname "$0")/.." && pwd)
WEB_PORT=${WEB_PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-9000}
RUN=$ROOT/run
DB=refundapproval
mkdir -p "$RUN"

packages="mono-runtime mono-fastcgi-server4 libmono-system-web4.0-cil libmono-system-web-extensions4.0-cil
  libmono-system-data4.0-cil nginx postgresql-15 curl libjs-jquery libjs-jquery-ui libjs-jquery-ui-theme-base"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends $missing
fi

dotnet build "$ROOT/src/App.vbproj" -nologo -v:q

# PostgreSQL: the cluster, then the role and database; schema and stand-in data when the database is new.
pg_lsclusters -h | grep -q online || pg_ctlcluster 15 main start
as_postgres() { runuser -u postgres -- psql -X -q -v ON_ERROR_STOP=1 "$@"; }
[ -n "$(as_postgres -tAc "SELECT 1 FROM pg_roles WHERE rolname = '$DB'")" ] ||
    as_postgres -c "CREATE ROLE $DB LOGIN PASSWORD '$DB'"
if [ -z "$(as_postgres -tAc "SELECT 1 FROM pg_database WHERE datname = '$DB'")" ]; then
    as_postgres -c "CREATE DATABASE $DB OWNER $DB"
    for f in src/App_Data/schema.sql stubs/oracle_to_date.sql stubs/data.sql; do
        PGPASSWORD=$DB psql -X -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U $DB -d $DB -f "$ROOT/$f"
    done
fi

# fastcgi-mono-server4, restarted so that it serves the App.dll just built.
if [ -f "$RUN/fastcgi.pid" ]; then
    kill "$(cat "$RUN/fastcgi.pid")" 2>/dev/null || true
    while kill -0 "$(cat "$RUN/fastcgi.pid")" 2>/dev/null; do sleep 0.2; done
fi
nohup fastcgi-mono-server4 /applications=/:"$ROOT/src/" /socket=tcp:127.0.0.1:"$FASTCGI_PORT" \
    >"$RUN/fastcgi.log" 2>&1 &
echo $! >"$RUN/fastcgi.pid"

sed -e "s|@ROOT@|$ROOT|g" -e "s|@RUN@|$RUN|g" -e "s|@WEB_PORT@|$WEB_PORT|g" -e "s|@FASTCGI_PORT@|$FASTCGI_PORT|g" \
    "$ROOT/conf/nginx.conf" >"$RUN/nginx.conf"
if [ -f "$RUN/nginx.pid" ] && kill -0 "$(cat "$RUN/nginx.pid")" 2>/dev/null; then
    nginx -c "$RUN/nginx.conf" -s reload
else
    nginx -c "$RUN/nginx.conf"
fi

# The first request compiles and loads the site; wait for it.
URL=http://127.0.0.1:$WEB_PORT
for _ in $(seq 60); do
    curl -sf -o /dev/null "$URL/Login.aspx" && break
    sleep 1
done
echo "Open $URL/Login.aspx?user=ADMIN&hospital=H01"
