#!/usr/bin/env bash
# Starts PostgreSQL and, where it is missing, makes the Northwind database from src/northwind.sql,
# owned by the role sa, which logs in without a password from 127.0.0.1 only.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
unset PGHOST PGPORT
pg_ctlcluster 15 main status >/dev/null || pg_ctlcluster 15 main start
as_postgres() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -Atc "$1"; }
hba=$(as_postgres 'SHOW hba_file')
if ! grep -qx 'host Northwind sa 127.0.0.1/32 trust' "$hba"; then
  sed -i '1i host Northwind sa 127.0.0.1/32 trust' "$hba"
  as_postgres 'SELECT pg_reload_conf()' >/dev/null
fi
[ -n "$(as_postgres "SELECT 1 FROM pg_roles WHERE rolname = 'sa'")" ] || as_postgres 'CREATE ROLE sa LOGIN'
if [ -z "$(as_postgres "SELECT 1 FROM pg_database WHERE datname = 'Northwind'")" ]; then
  as_postgres 'CREATE DATABASE "Northwind" OWNER sa'
  psql -h 127.0.0.1 -U sa -d Northwind -v ON_ERROR_STOP=1 -q -1 -f "$here/src/northwind.sql"
fi
