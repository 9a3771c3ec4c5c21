#!/bin/bash
# Starts the local PostgreSQL server (installing Debian's package when it is absent), creates the
# role and a fresh database from DataAccessLayer/schema.sql, then builds and runs the tests.
# DB names the database (default classbusiness); the tests reach it through CLASSBUSINESS_DB.
set -euo pipefail
cd "$(dirname "$0")"
DB=${DB:-classbusiness}
if ! command -v pg_lsclusters >/dev/null || [ -z "$(pg_lsclusters -h)" ]; then
  apt-get update && apt-get install -y postgresql
fi
read -r VER CLUSTER PORT STATUS _ < <(pg_lsclusters -h | head -1)
if [[ $STATUS == down* ]]; then
  # a socket lock left by a server that was not shut down names a pid that may now be another process
  rm -f "/var/run/postgresql/.s.PGSQL.$PORT.lock"
  pg_ctlcluster "$VER" "$CLUSTER" start
fi
as_postgres() { su postgres -c "$*"; }
as_postgres "psql -qc \"DO \\\$\\\$ BEGIN CREATE ROLE classbusiness LOGIN PASSWORD 'classbusiness'; EXCEPTION WHEN duplicate_object THEN END \\\$\\\$\""
as_postgres "dropdb --if-exists $DB && createdb -O classbusiness $DB"
PGPASSWORD=classbusiness psql -q -v ON_ERROR_STOP=1 -h localhost -U classbusiness -d "$DB" -f DataAccessLayer/schema.sql
export CLASSBUSINESS_DB=${CLASSBUSINESS_DB:-"Host=localhost;Username=classbusiness;Password=classbusiness;Database=$DB"}
dotnet test ClassBusiness.slnx "$@"
