#!/bin/bash
# Starts the screen: PostgreSQL with the schema and the stubs' sample data, fastcgi-mono-server4 on
# the site src/, and nginx on 127.0.0.1:8089. With a command (the tests), runs it with all started;
# without one, serves until Ctrl-C. Either way it stops what it started.
set -e
cd "$(dirname "$0")"
ROOT=$PWD
PGBIN=/usr/lib/postgresql/15/bin
dotnet build src/App.vbproj -nologo -v q
RUN=$(mktemp -d /tmp/emr.XXXXXX)
chown postgres "$RUN"
stop() {
    [ -n "$NGINX" ] && kill "$NGINX" 2>/dev/null
    [ -n "$FCGI" ] && kill "$FCGI" 2>/dev/null
    runuser -u postgres -- $PGBIN/pg_ctl -D "$RUN/pg" -m fast stop >/dev/null 2>&1
    rm -rf "$RUN"
}
trap stop EXIT
trap exit INT TERM
runuser -u postgres -- $PGBIN/initdb -D "$RUN/pg" -A trust -U postgres >/dev/null
runuser -u postgres -- $PGBIN/pg_ctl -D "$RUN/pg" -l "$RUN/pg.log" -w -o "-p 54329 -k $RUN -c listen_addresses=127.0.0.1" start >/dev/null
PSQL="psql -h 127.0.0.1 -p 54329 -U postgres -q -v ON_ERROR_STOP=1"
$PSQL -c 'CREATE DATABASE emr'
$PSQL -d emr -f src/App_Data/schema.sql -f stubs/sample-data.sql
fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:9009 >"$RUN/fcgi.log" 2>&1 &
FCGI=$!
nginx -p "$ROOT/src" -c "$ROOT/nginx.conf" -e "$RUN/nginx.log" -g "pid $RUN/nginx.pid;" &
NGINX=$!
for i in $(seq 60); do
    curl -sf -o /dev/null http://127.0.0.1:8089/SignIn.ashx && break
    sleep 1
done
echo "Sign-in stand-in: http://127.0.0.1:8089/SignIn.ashx  (e.g. ?doCode=D001)"
echo "Page:             http://127.0.0.1:8089/EMR/OpVissitSumTemplate.aspx"
if [ $# -gt 0 ]; then
    "$@"
else
    wait "$FCGI"
fi
