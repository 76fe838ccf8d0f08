#!/usr/bin/env bash
# Sets up and starts a throwaway PostgreSQL cluster on 127.0.0.1 for RENLETO's company databases
# (renleto for company 010, which is also the host's database, and renleto020 for company 020),
# loads src/schema.sql into each and the sample rows of tests/seed.sql. Role ordat logs on with no
# password (trust), which is what DBConnections.cfg's UID=ordat relies on.
# Settings: RENLETO_PGDATA (cluster folder, default /tmp/renleto-pg), RENLETO_PGPORT (default 55432).
set -euo pipefail
here=$(cd "$(dirname "$0")/.." && pwd)
data=${RENLETO_PGDATA:-/tmp/renleto-pg}
port=${RENLETO_PGPORT:-55432}
bin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }

if [ ! -f "$data/PG_VERSION" ]; then
  mkdir -p "$data"
  [ "$(id -u)" = 0 ] && chown postgres "$data"
  as_pg "$bin/initdb" -D "$data" -U ordat --auth=trust -E UTF8 --locale=C.UTF-8 >/dev/null
fi
if ! as_pg "$bin/pg_ctl" -D "$data" status >/dev/null 2>&1; then
  as_pg "$bin/pg_ctl" -D "$data" -l "$data/server.log" -w \
    -o "-p $port -c listen_addresses=127.0.0.1 -k /tmp" start >/dev/null
fi
for db in renleto renleto020; do
  psql -h 127.0.0.1 -p "$port" -U ordat -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname='$db'" | grep -q 1 \
    || psql -h 127.0.0.1 -p "$port" -U ordat -d postgres -qc "CREATE DATABASE $db"
  psql -h 127.0.0.1 -p "$port" -U ordat -d "$db" -q -v ON_ERROR_STOP=1 -f "$here/src/schema.sql"
done
psql -h 127.0.0.1 -p "$port" -U ordat -d renleto -q -v ON_ERROR_STOP=1 -f "$here/tests/seed.sql"
psql -h 127.0.0.1 -p "$port" -U ordat -d renleto020 -q -v ON_ERROR_STOP=1 \
  -c "DELETE FROM FMAVIEW.T90_VIEW_000_CO; INSERT INTO FMAVIEW.T90_VIEW_000_CO VALUES (' ')"
echo "PostgreSQL on 127.0.0.1:$port ($data)"
