#!/usr/bin/env bash
# Starts the PostgreSQL that stands in for Oracle: Debian's server, initialised as the postgres user
# into a folder of its own, listening on localhost at a port of its own; creates the database once,
# with the Oracle functions (oracle-compat.sql) and the program's tables (src/SQL). Idempotent.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
data=${H1115MT_PGDATA:-/tmp/h1115mt-pgdata}
port=${H1115MT_PGPORT:-55432}
bin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
as_pg() { su postgres -s /bin/sh -c "$*"; }
if [ ! -f "$data/PG_VERSION" ]; then
  mkdir -p "$data" && chown postgres "$data" && chmod 700 "$data"
  as_pg "'$bin/initdb' -D '$data' -A trust -U postgres -E UTF8 --locale=C.UTF-8" >/dev/null
fi
# A server that doesn't answer is not running: its lock files may be left from a machine that stopped.
if ! "$bin/pg_isready" -q -h localhost -p "$port"; then
  rm -f "$data/postmaster.pid" "/tmp/.s.PGSQL.$port" "/tmp/.s.PGSQL.$port.lock"
  as_pg "'$bin/pg_ctl' -D '$data' -w -l '$data/server.log' -o \"-p $port -k /tmp -c listen_addresses=localhost\" start" >/dev/null
fi
sql() { psql -q -v ON_ERROR_STOP=1 -h localhost -p "$port" -U postgres "$@"; }
if [ -z "$(sql -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname = 'h1115mt'")" ]; then
  sql -d postgres -c "CREATE DATABASE h1115mt"
  sql -d h1115mt -f "$here/../src/SQL/H1115MT.sql" -f "$here/oracle-compat.sql"
  sql -d h1115mt -c "ALTER DATABASE h1115mt SET search_path = compat, pg_catalog, public"
fi
echo "PostgreSQL for H1115MT on localhost:$port, database h1115mt"
