#!/usr/bin/env bash
# Stand-in for the shop's Oracle server: starts or stops a PostgreSQL server on 127.0.0.1 for
# H0291HO, creates its role and database, and loads oracle-compat.sql and src/DB/*.sql into a
# new database.
#   pg.sh start   start the server (first time: initdb, role, database, schema and seed)
#   pg.sh reset   drop the database and load it again from the files
#   pg.sh stop    stop the server
# Settings (environment): H0291HO_PGDATA (data folder, default /tmp/h0291ho-pg), H0291HO_PGPORT
# (default 5432), H0291HO_DB / H0291HO_DBUSER / H0291HO_DBPASS (default mate / mate / mate).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
top=$(cd "$here/../.." && pwd)
bin=${PGBIN:-$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)}
data=${H0291HO_PGDATA:-/tmp/h0291ho-pg}
port=${H0291HO_PGPORT:-5432}
db=${H0291HO_DB:-mate}
user=${H0291HO_DBUSER:-mate}
pass=${H0291HO_DBPASS:-mate}

as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
psql_pg() { PGOPTIONS="-c client_min_messages=warning" as_pg "$bin/psql" -h 127.0.0.1 -p "$port" -U postgres -v ON_ERROR_STOP=1 -q "$@"; }

load() {
  psql_pg -c "DROP DATABASE IF EXISTS $db"
  psql_pg -c "DO \$\$BEGIN IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = '$user') THEN CREATE ROLE $user LOGIN PASSWORD '$pass'; END IF; END\$\$"
  psql_pg -c "CREATE DATABASE $db OWNER $user ENCODING 'UTF8' TEMPLATE template0"
  for f in "$here/oracle-compat.sql" "$top"/src/DB/*.sql; do
    PGOPTIONS="-c client_min_messages=warning" as_pg "$bin/psql" -h 127.0.0.1 -p "$port" -U "$user" -d "$db" -v ON_ERROR_STOP=1 -q -f "$f"
  done
}

case "${1:-start}" in
  start)
    if [ ! -s "$data/PG_VERSION" ]; then
      mkdir -p "$data"
      [ "$(id -u)" = 0 ] && chown postgres "$data"
      as_pg "$bin/initdb" -D "$data" -U postgres -A trust -E UTF8 --locale=C.UTF-8 >/dev/null
      fresh=1
    fi
    if ! as_pg "$bin/pg_ctl" -D "$data" status >/dev/null 2>&1; then
      as_pg "$bin/pg_ctl" -D "$data" -w -l "$data/server.log" \
        -o "-p $port -c listen_addresses=127.0.0.1 -k /tmp" start >/dev/null
    fi
    if [ -n "${fresh:-}" ] || ! psql_pg -d "$db" -c "SELECT 1" >/dev/null 2>&1; then load; fi
    echo "PostgreSQL on 127.0.0.1:$port, database $db (user $user)"
    ;;
  reset) load ;;
  stop) as_pg "$bin/pg_ctl" -D "$data" -w stop -m fast >/dev/null ;;
  *) echo "usage: $0 start|reset|stop" >&2; exit 2 ;;
esac
