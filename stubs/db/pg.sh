#!/bin/bash
# Stand-in for the host's SQL Server: starts a local PostgreSQL (as its own user, it refuses root)
# and, given a database name, makes that database anew from the SQL files below.
# Usage: pg.sh [--keep] [DBNAME [SAMPLE]]   (--keep: leave an existing database as it is)
set -e
PGBIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)
PGDATA=${PGDATA:-/var/tmp/garlaren-pg}
PGPORT=${PGPORT:-5439}
DIR=$(cd "$(dirname "$0")" && pwd)
as_pg() { if [ "$(id -u)" = 0 ]; then su postgres -s /bin/bash -c "$*"; else bash -c "$*"; fi; }
if [ ! -s "$PGDATA/PG_VERSION" ]; then
  mkdir -p "$PGDATA"; [ "$(id -u)" = 0 ] && chown postgres "$PGDATA"
  as_pg "$PGBIN/initdb -D $PGDATA -U postgres -A trust -E UTF8 --locale=C.UTF-8" >/dev/null
fi
if ! as_pg "$PGBIN/pg_ctl -D $PGDATA status" >/dev/null 2>&1; then
  as_pg "$PGBIN/pg_ctl -D $PGDATA -w -l $PGDATA/log -o '-p $PGPORT -k /tmp -c listen_addresses=localhost' start" >/dev/null
fi
[ "$1" = --keep ] && { KEEP=1; shift; }
[ -z "$1" ] && exit 0
PSQL="psql -X -q -v ON_ERROR_STOP=1 -h localhost -p $PGPORT -U postgres"
if [ -n "$KEEP" ] && $PSQL -d "$1" -c 'select 1' >/dev/null 2>&1; then exit 0; fi
$PSQL -d postgres -c "DROP DATABASE IF EXISTS \"$1\"" -c "CREATE DATABASE \"$1\""
for f in "$DIR"/0[12]_*.sql "$DIR"/../../src/db/*.sql; do $PSQL -d "$1" -f "$f"; done
[ -n "$2" ] && for f in "$DIR"/03_*.sql; do $PSQL -d "$1" -f "$f"; done
exit 0
