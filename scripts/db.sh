#!/usr/bin/env bash
# Starts PostgreSQL 15 on 127.0.0.1 when it is not running and makes the role h0501ys.
# With a database name as $1, creates that database from the schema and the demo data when absent.
set -euo pipefail
cd "$(dirname "$0")/.."
if ! pg_lsclusters -h | grep -q online; then
  # A lock left by a server that no longer runs (as after a snapshot restore) would stop the start.
  rm -f /var/run/postgresql/.s.PGSQL.5432.lock /var/run/postgresql/.s.PGSQL.5432
  pg_ctlcluster 15 main start
fi
for i in $(seq 1 30); do pg_isready -h 127.0.0.1 -q && break; sleep 1; done
psql_su() { su postgres -c "psql -qtAX -v ON_ERROR_STOP=1 $*"; }
[ "$(psql_su "-c \"select 1 from pg_roles where rolname='h0501ys'\"")" = 1 ] ||
  psql_su "-c \"create role h0501ys login superuser password 'h0501ys'\""
if [ -n "${1:-}" ] && [ "$(psql_su "-c \"select 1 from pg_database where datname='$1'\"")" != 1 ]; then
  export PGPASSWORD=h0501ys
  psql -qX -v ON_ERROR_STOP=1 -h 127.0.0.1 -U h0501ys -d postgres -c "create database $1"
  psql -qX -v ON_ERROR_STOP=1 -h 127.0.0.1 -U h0501ys -d "$1" -f src/DB/schema.sql -f stubs/demo_data.sql
fi
