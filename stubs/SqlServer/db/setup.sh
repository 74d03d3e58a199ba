#!/usr/bin/env bash
# SQL Server stand-in: (re)creates role fennorex and the databases fennorex and dalrelin in PostgreSQL
# from db/<name>/*.sql in name order. Run as root with the cluster up.
set -euo pipefail
cd "$(dirname "$0")"
export PGOPTIONS=--client-min-messages=warning
psql_() { su postgres -c "psql -q -v ON_ERROR_STOP=1 $*"; }
psql_ "-c \"DROP DATABASE IF EXISTS fennorex WITH (FORCE)\" -c \"DROP DATABASE IF EXISTS dalrelin WITH (FORCE)\""
psql_ "-c \"DROP ROLE IF EXISTS fennorex\" -c \"CREATE ROLE fennorex LOGIN PASSWORD 'fennorex'\""
for db in fennorex dalrelin; do
  psql_ "-c \"CREATE DATABASE $db OWNER fennorex\" -c \"ALTER DATABASE $db SET search_path = dbo, public\""
  cat $db/*.sql | PGPASSWORD=fennorex psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U fennorex -d $db >/dev/null
done
