#!/bin/bash
# Creates and starts the stand-in database (PostgreSQL in place of the company's Oracle server):
# a cluster of its own in $YD6001_PGDATA (default /tmp/yd6001-pg), on 127.0.0.1:55432, socket in
# /tmp, role yd6001 (trust, no password), database yd6001 with schema.sql and demo.sql.
#   start.sh              start (no-op when running); load the database when it is new
#   start.sh --reload     drop the yd6001 database and load it again
#   start.sh --db NAME    (re)create database NAME fresh, schema only (for tests)
set -e
BIN=/usr/lib/postgresql/15/bin
PGDATA=${YD6001_PGDATA:-/tmp/yd6001-pg}
PORT=55432
DIR=$(cd "$(dirname "$0")" && pwd)
DB=yd6001
FRESH=0
while [ $# -gt 0 ]; do
    case $1 in
        --reload) FRESH=1 ;;
        --db) DB=$2; FRESH=1; shift ;;
        *) echo "usage: $0 [--reload] [--db NAME]" >&2; exit 2 ;;
    esac
    shift
done
[[ $DB =~ ^[a-z0-9_]+$ ]] || { echo "bad database name: $DB" >&2; exit 2; }

pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
sql() { pg "$BIN/psql" -h /tmp -p $PORT -U postgres -d postgres -X -q -v ON_ERROR_STOP=1 "$@"; }

if [ ! -s "$PGDATA/PG_VERSION" ]; then
    mkdir -p "$PGDATA"
    [ "$(id -u)" = 0 ] && chown postgres:postgres "$PGDATA"
    chmod 700 "$PGDATA"
    pg "$BIN/initdb" -D "$PGDATA" -U postgres -A trust -E UTF8 --locale=C >/dev/null
fi
if ! pg "$BIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
    pg "$BIN/pg_ctl" -D "$PGDATA" -w -l "$PGDATA/server.log" \
        -o "-c listen_addresses=127.0.0.1 -p $PORT -k /tmp" start >/dev/null
fi

sql -tAc "SELECT 1 FROM pg_roles WHERE rolname = 'yd6001'" | grep -q 1 \
    || sql -c "CREATE ROLE yd6001 LOGIN"
EXISTS=$(sql -tAc "SELECT 1 FROM pg_database WHERE datname = '$DB'")
if [ "$FRESH" = 1 ] && [ "$EXISTS" = 1 ]; then
    sql -c "DROP DATABASE \"$DB\" WITH (FORCE)"
    EXISTS=
fi
if [ "$EXISTS" != 1 ]; then
    sql -c "CREATE DATABASE \"$DB\" OWNER yd6001"
    LOAD="$DIR/schema.sql"
    [ "$DB" = yd6001 ] && LOAD="$LOAD $DIR/demo.sql"
    if ! cat $LOAD | pg "$BIN/psql" -h /tmp -p $PORT -U yd6001 -d "$DB" -X -q -v ON_ERROR_STOP=1 >/dev/null; then
        sql -c "DROP DATABASE \"$DB\""
        exit 1
    fi
fi
