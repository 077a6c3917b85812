#!/usr/bin/env bash
# ./run.sh        builds and starts MYERP (under xvfb-run when there is no display)
# ./run.sh test   builds and runs the tests against a fresh test database
# Starts PostgreSQL when it is down and creates the role and the database from db/schema.sql
# when they are missing.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
pg_lsclusters -h | awk '$4 != "online" {print $1, $2}' | while read -r v c; do pg_ctlcluster "$v" "$c" start; done
sql() { su postgres -c "psql -qtAX -v ON_ERROR_STOP=1 $*"; }
[ "$(sql "-c \"select 1 from pg_roles where rolname='myerp'\"")" = 1 ] ||
    sql "-c \"create role myerp login createdb password 'myerp'\""
load() {
    su postgres -c "createdb -O myerp $1"
    PGPASSWORD=myerp psql -qX -h 127.0.0.1 -U myerp -v ON_ERROR_STOP=1 -f db/schema.sql "$1" >/dev/null
}
display() { if [ -n "${DISPLAY:-}" ]; then "$@"; else xvfb-run -a "$@"; fi; }
if [ "${1:-}" = test ]; then
    su postgres -c "dropdb --if-exists myerp_test"
    load myerp_test
    display dotnet test tests/MYERP.Tests
else
    [ "$(sql "-c \"select 1 from pg_database where datname='myerp'\"")" = 1 ] || load myerp
    dotnet build src/MYERP.vbproj
    display mono src/bin/Debug/net48/MYERP.exe
fi
