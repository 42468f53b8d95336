#!/usr/bin/env bash
# Starts PostgreSQL and creates the role sk5010 and the database named by $1 (default sk5010), loaded
# with src/schema.sql, when they are missing.
set -e
db=${1:-sk5010}
cd "$(dirname "$0")"
pg_lsclusters -h | grep -q ' online' || pg_ctlcluster 15 main start
psql_pg() { su postgres -c "psql -qAtX $*"; }
[ "$(psql_pg "-c \"SELECT 1 FROM pg_roles WHERE rolname='sk5010'\"")" = 1 ] ||
  psql_pg "-c \"CREATE ROLE sk5010 LOGIN PASSWORD 'sk5010'\""
if [ "$(psql_pg "-c \"SELECT 1 FROM pg_database WHERE datname='$db'\"")" != 1 ]; then
  psql_pg "-c \"CREATE DATABASE $db OWNER sk5010\""
  PGPASSWORD=sk5010 psql -qX -v ON_ERROR_STOP=1 -h localhost -U sk5010 -d "$db" -f src/schema.sql
fi
