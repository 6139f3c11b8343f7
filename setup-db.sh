#!/usr/bin/env bash
# Starts PostgreSQL when it is down and creates the h7045ns role, database and schema when missing.
set -e
here=$(cd "$(dirname "$0")" && pwd)
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_lsclusters -h | grep -q " online" || pg_ctlcluster "$ver" main start
psql_admin() { su postgres -c "psql -tAq -c \"$1\""; }
[ "$(psql_admin "SELECT 1 FROM pg_roles WHERE rolname = 'h7045ns'")" = 1 ] ||
    psql_admin "CREATE ROLE h7045ns LOGIN PASSWORD 'h7045ns'"
if [ "$(psql_admin "SELECT 1 FROM pg_database WHERE datname = 'h7045ns'")" != 1 ]; then
    psql_admin "CREATE DATABASE h7045ns OWNER h7045ns ENCODING 'UTF8' TEMPLATE template0"
    PGPASSWORD=h7045ns psql -q -h localhost -U h7045ns -d h7045ns -v ON_ERROR_STOP=1 -f "$here/src/H7045NS.sql"
fi
