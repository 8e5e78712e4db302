#!/usr/bin/env bash
# Stand-in for the Connection server's directory database, written for this project: stops the PostgreSQL
# server that stubs/db/start.sh started (pg_ctl on the cluster in ${DLB_DB_DIR:-/tmp/dlb-standin-db}/pgdata).
# The data stays; start.sh starts it again, start.sh --reset reloads the sample data.
set -euo pipefail

DIR="${DLB_DB_DIR:-/tmp/dlb-standin-db}"
PG_BIN="${PG_BIN:-/usr/lib/postgresql/15/bin}"
case "$DIR" in /*) ;; *) DIR="$(pwd)/$DIR" ;; esac
PGDATA="$DIR/pgdata"

if [ ! -s "$PGDATA/PG_VERSION" ]; then
    echo "stop.sh: no cluster in $PGDATA"
    exit 0
fi

if [ "$(id -u)" = 0 ]; then
    as_owner() { runuser -u postgres -- "$@"; }
else
    as_owner() { "$@"; }
fi

if ! as_owner "$PG_BIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
    echo "stop.sh: server not running"
    exit 0
fi

if as_owner "$PG_BIN/pg_ctl" -D "$PGDATA" -m fast -w -t 60 stop >/dev/null; then
    echo "stop.sh: server stopped"
    exit 0
fi

# pg_ctl could not stop it: signal the postmaster named in the pid file (immediate shutdown).
PID="$(sed -n 1p "$PGDATA/postmaster.pid" 2>/dev/null || true)"
if [ -n "$PID" ] && kill -0 "$PID" 2>/dev/null; then
    kill -QUIT "$PID" || true
    for _ in $(seq 1 20); do kill -0 "$PID" 2>/dev/null || break; sleep 0.5; done
fi
if [ -n "$PID" ] && kill -0 "$PID" 2>/dev/null; then
    echo "stop.sh: could not stop the server (pid $PID)" >&2
    exit 1
fi
echo "stop.sh: server stopped"
