#!/bin/bash
# Starts the local PostgreSQL cluster, creates the role and database mt1215 when missing, and loads
# the schema (db/schema.sql) and the suite's sample data (stubs/db/sample.sql). Safe to run again.
set -e
cd "$(dirname "$0")/.."
cluster=$(pg_lsclusters -h | awk 'NR==1 {print $1 " " $2}')
[ -n "$cluster" ] || { pg_createcluster 15 main; cluster="15 main"; }
pg_ctlcluster $cluster start >/dev/null 2>&1 || pg_ctlcluster $cluster status >/dev/null
as_pg() { su postgres -c "$1"; }
as_pg "psql -tAc \"SELECT 1 FROM pg_roles WHERE rolname = 'mt1215'\"" | grep -q 1 ||
  as_pg "psql -c \"CREATE ROLE mt1215 LOGIN PASSWORD 'mt1215'\""
as_pg "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = 'mt1215'\"" | grep -q 1 ||
  as_pg "createdb -O mt1215 mt1215"
PGPASSWORD=mt1215 PGOPTIONS="-c client_min_messages=warning" psql -q -v ON_ERROR_STOP=1 -h localhost -U mt1215 -d mt1215 -f db/schema.sql -f stubs/db/sample.sql
