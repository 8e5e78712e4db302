#!/usr/bin/env bash
# Stand-in for the Connection server's directory database, written for this project: creates (if absent) and
# starts a PostgreSQL 15 cluster for it, listening on 127.0.0.1 only, and makes sure the role "dlbadmin" and
# the database "connectiondir" (loaded from schema.sql beside this script) exist.
#
#   stubs/db/start.sh            create the cluster/database if missing, start the server if stopped
#   stubs/db/start.sh --reset    as above, then drop and recreate the database from schema.sql
#
# Settings (environment):
#   DLB_DB_DIR   folder of the cluster, its socket and log   (default /tmp/dlb-standin-db)
#   DLB_DB_PORT  TCP port on 127.0.0.1                        (default 54329)
#   PG_BIN       PostgreSQL server binaries                    (default /usr/lib/postgresql/15/bin)
# Run as root (the server then runs as user postgres) or as the user that owns the folder.
set -euo pipefail

HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
DIR="${DLB_DB_DIR:-/tmp/dlb-standin-db}"
PORT="${DLB_DB_PORT:-54329}"
PG_BIN="${PG_BIN:-/usr/lib/postgresql/15/bin}"
PGDATA="$DIR/pgdata"
LOG="$DIR/server.log"
DB_NAME="connectiondir"
DB_USER="dlbadmin"
DB_PASS="dlbpass"
SCHEMA="$HERE/schema.sql"

RESET=0
for arg in "$@"; do
    case "$arg" in
        --reset) RESET=1 ;;
        -h|--help) sed -n '2,14p' "$0"; exit 0 ;;
        *) echo "start.sh: unknown argument '$arg'" >&2; exit 2 ;;
    esac
done

for tool in initdb pg_ctl psql pg_isready; do
    [ -x "$PG_BIN/$tool" ] || { echo "start.sh: $PG_BIN/$tool not found (is postgresql-15 installed?)" >&2; exit 1; }
done
[ -r "$SCHEMA" ] || { echo "start.sh: $SCHEMA not found" >&2; exit 1; }

# Who runs the server: postgres when we are root, else ourselves.
if [ "$(id -u)" = 0 ]; then
    RUN_AS=postgres
    as_owner() { runuser -u postgres -- "$@"; }
else
    RUN_AS="$(id -un)"
    as_owner() { "$@"; }
fi

# DIR must be an absolute path (it is written into the server's settings).
case "$DIR" in /*) ;; *) DIR="$(pwd)/$DIR"; PGDATA="$DIR/pgdata"; LOG="$DIR/server.log" ;; esac

mkdir -p "$DIR"
if [ "$(id -u)" = 0 ]; then chown "$RUN_AS": "$DIR"; fi
chmod 700 "$DIR"

# One start.sh at a time for this folder.
if command -v flock >/dev/null 2>&1; then
    exec 9>"$DIR/.start.lock"
    flock 9
fi

# ---- cluster ------------------------------------------------------------------------------------------
if [ ! -s "$PGDATA/PG_VERSION" ]; then
    echo "start.sh: creating a cluster in $PGDATA"
    rm -rf "$PGDATA"
    as_owner mkdir -p "$PGDATA"
    as_owner "$PG_BIN/initdb" -D "$PGDATA" -U postgres -E UTF8 --no-locale \
        --auth-local=trust --auth-host=scram-sha-256 >"$DIR/initdb.log" 2>&1 \
        || { cat "$DIR/initdb.log" >&2; echo "start.sh: initdb failed" >&2; exit 1; }
    # Local socket (in the private folder) trusted; TCP only from 127.0.0.1, with a password.
    as_owner tee "$PGDATA/pg_hba.conf" >/dev/null <<'EOF'
# Stand-in directory database (written by stubs/db/start.sh)
# TYPE  DATABASE  USER  ADDRESS        METHOD
local   all       all                  trust
host    all       all   127.0.0.1/32   scram-sha-256
EOF
    echo "include_if_exists = 'dlb_standin.conf'" | as_owner tee -a "$PGDATA/postgresql.conf" >/dev/null
fi

# Listening settings, rewritten each time so DLB_DB_PORT / DLB_DB_DIR changes take effect on a (re)start.
as_owner tee "$PGDATA/dlb_standin.conf" >/dev/null <<EOF
# Stand-in directory database (written by stubs/db/start.sh)
listen_addresses = '127.0.0.1'
port = $PORT
unix_socket_directories = '$DIR'
password_encryption = 'scram-sha-256'
max_connections = 50
shared_buffers = 32MB
fsync = off
synchronous_commit = off
full_page_writes = off
EOF

# ---- server -------------------------------------------------------------------------------------------
if as_owner "$PG_BIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
    # Already running: talk to it where it listens (lines 4 and 5 of postmaster.pid).
    RUN_PORT="$(sed -n 4p "$PGDATA/postmaster.pid")"
    RUN_SOCK="$(sed -n 5p "$PGDATA/postmaster.pid")"
    [ -n "$RUN_PORT" ] && PORT="$RUN_PORT"
    [ -n "$RUN_SOCK" ] && SOCK_DIR="$RUN_SOCK" || SOCK_DIR="$DIR"
    echo "start.sh: server already running (pid $(sed -n 1p "$PGDATA/postmaster.pid"))"
else
    SOCK_DIR="$DIR"
    echo "start.sh: starting the server on 127.0.0.1:$PORT"
    # 9>&-: the server must not inherit (and keep holding) this script's lock.
    as_owner "$PG_BIN/pg_ctl" -D "$PGDATA" -l "$LOG" -w -t 60 start >/dev/null 9>&- \
        || { tail -n 30 "$LOG" >&2 || true; echo "start.sh: the server did not start" >&2; exit 1; }
fi

for _ in $(seq 1 60); do
    if as_owner "$PG_BIN/pg_isready" -q -h "$SOCK_DIR" -p "$PORT" -d postgres; then break; fi
    sleep 0.5
done
as_owner "$PG_BIN/pg_isready" -q -h "$SOCK_DIR" -p "$PORT" -d postgres \
    || { echo "start.sh: the server does not answer" >&2; exit 1; }

psql_su() { as_owner "$PG_BIN/psql" -X -q -v ON_ERROR_STOP=1 -h "$SOCK_DIR" -p "$PORT" -U postgres "$@"; }

# ---- role and database --------------------------------------------------------------------------------
psql_su -d postgres <<EOF
DO \$\$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = '$DB_USER') THEN
        CREATE ROLE $DB_USER LOGIN;
    END IF;
END \$\$;
SET password_encryption = 'scram-sha-256';
ALTER ROLE $DB_USER WITH LOGIN PASSWORD '$DB_PASS';
EOF

db_exists() {
    [ "$(psql_su -d postgres -tA -c "SELECT 1 FROM pg_database WHERE datname = '$DB_NAME'")" = 1 ]
}

if [ "$RESET" = 1 ] && db_exists; then
    echo "start.sh: --reset: dropping database $DB_NAME"
    psql_su -d postgres -c "DROP DATABASE $DB_NAME WITH (FORCE)"
fi

if ! db_exists; then
    echo "start.sh: creating database $DB_NAME from $(basename "$SCHEMA")"
    psql_su -d postgres -c "CREATE DATABASE $DB_NAME OWNER $DB_USER ENCODING 'UTF8' TEMPLATE template0"
    # Loaded as dlbadmin, so it owns every object; one transaction, and no half-made database left behind.
    if ! as_owner "$PG_BIN/psql" -X -q -v ON_ERROR_STOP=1 --single-transaction \
            -h "$SOCK_DIR" -p "$PORT" -U "$DB_USER" -d "$DB_NAME" -f - <"$SCHEMA"; then
        psql_su -d postgres -c "DROP DATABASE IF EXISTS $DB_NAME WITH (FORCE)" || true
        echo "start.sh: loading $SCHEMA failed" >&2
        exit 1
    fi
fi

cat <<EOF
start.sh: directory database stand-in is ready
  host      127.0.0.1
  port      $PORT
  database  $DB_NAME
  user      $DB_USER
  password  $DB_PASS
  Informix  Host=127.0.0.1;Service=$PORT;Server=dirserver;Database=$DB_NAME;Protocol=onsoctcp;UID=$DB_USER;Pwd=$DB_PASS;
  psql      PGPASSWORD=$DB_PASS $PG_BIN/psql -h 127.0.0.1 -p $PORT -U $DB_USER $DB_NAME
  data      $PGDATA (socket in $SOCK_DIR, log $LOG)
EOF
