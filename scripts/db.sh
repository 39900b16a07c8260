#!/usr/bin/env bash
# Makes a fresh MT2540 database: bash scripts/db.sh <database> <data.sql>...
# Starts the PostgreSQL 15 cluster if it is down, creates the login role mt2540 (password mt2540) if
# missing, drops and recreates <database> owned by it with search_path public,oracle, then loads
# db/schema.sql and each data file given. Run as root.
# The program connects with: Host=localhost;Username=mt2540;Password=mt2540;Database=<database>;Search Path=public,oracle
set -euo pipefail
[ $# -ge 1 ] || { echo "usage: $0 <database> <data.sql>..." >&2; exit 2; }
db=$1; shift
root=$(cd "$(dirname "$0")/.." && pwd)

pg_lsclusters -h 15 main | grep -q online || pg_ctlcluster 15 main start
psql() { PGOPTIONS='-c client_min_messages=warning' runuser -u postgres -- psql -X -q -v ON_ERROR_STOP=1 "$@"; }

psql -d postgres <<SQL
SELECT 'CREATE ROLE mt2540 LOGIN PASSWORD ''mt2540''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'mt2540')
\gexec
DROP DATABASE IF EXISTS "$db" WITH (FORCE);
CREATE DATABASE "$db" OWNER mt2540 ENCODING 'UTF8' TEMPLATE template0;
ALTER DATABASE "$db" SET search_path = public, oracle;
SQL
# orafce needs the superuser; everything else is made by and belongs to mt2540.
psql -d "$db" -c 'CREATE EXTENSION orafce'
for f in "$root/db/schema.sql" "$@"; do
  psql -d "$db" -c 'SET ROLE mt2540' -f - < "$f"
done
