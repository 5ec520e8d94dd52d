#!/bin/sh
# Starts a private PostgreSQL cluster for Milerel (127.0.0.1 only, trust auth) and (re)creates
# the database "milerel" from db/schema.sql and db/seed.sql. Re-running resets the database.
#   MILEREL_PGDATA  cluster folder          (default: .pgdata under the repository)
#   MILEREL_PGPORT  TCP port                (default: 5433)
#   MILEREL_PGBIN   PostgreSQL binaries     (default: /usr/lib/postgresql/15/bin)
# Connection: Host=127.0.0.1;Port=$MILEREL_PGPORT;Database=milerel;Username=milerel
set -e
db=$(cd "$(dirname "$0")" && pwd)
data=${MILEREL_PGDATA:-$db/../.pgdata}
port=${MILEREL_PGPORT:-5433}
bin=${MILEREL_PGBIN:-/usr/lib/postgresql/15/bin}
mkdir -p "$data"
data=$(cd "$data" && pwd)

# The server refuses to run as root: as root, the cluster belongs to the postgres user.
if [ "$(id -u)" = 0 ]; then
  chown postgres "$data"
  chmod 700 "$data"
  as() { runuser -u postgres -- "$@"; }
else
  as() { "$@"; }
fi

if [ ! -f "$data/PG_VERSION" ]; then
  as "$bin/initdb" -D "$data" -U postgres --auth=trust -E UTF8 --locale=C >/dev/null
fi
if ! as "$bin/pg_ctl" -D "$data" status >/dev/null 2>&1; then
  as "$bin/pg_ctl" -D "$data" -w -l "$data/server.log" \
    -o "-c listen_addresses=127.0.0.1 -p $port -c unix_socket_directories=''" start >/dev/null
fi

sql() { PGOPTIONS="-c client_min_messages=warning" "$bin/psql" -X -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p "$port" "$@"; }
sql -U postgres -d postgres <<'EOF'
DROP DATABASE IF EXISTS milerel WITH (FORCE);
DO $$ BEGIN CREATE ROLE milerel LOGIN; EXCEPTION WHEN duplicate_object THEN NULL; END $$;
CREATE DATABASE milerel OWNER milerel;
EOF
sql -U milerel -d milerel -f "$db/schema.sql"
sql -U milerel -d milerel -f "$db/seed.sql"
echo "milerel database ready on 127.0.0.1:$port"
