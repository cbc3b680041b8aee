#!/usr/bin/env bash
# Starts the local PostgreSQL when none answers, and creates the sk2514 role and database from
# db/schema.sql when they are missing. Run as root (the server itself runs as postgres).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
if ! pg_isready -q -h localhost; then
  pg_lsclusters -h | grep -q . || pg_createcluster "$(ls /usr/lib/postgresql | sort -n | tail -1)" main
  # a socket lock whose server no longer answers (its PID may be a dead or another process) blocks the start
  pg_isready -q || rm -f /var/run/postgresql/.s.PGSQL.*.lock
  service postgresql start
  for _ in $(seq 30); do pg_isready -q -h localhost && break; sleep 1; done
fi
as_pg() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -qtA "$@"; }
[ "$(as_pg -c "SELECT 1 FROM pg_roles WHERE rolname = 'sk2514'")" = 1 ] ||
  as_pg -c "CREATE ROLE sk2514 LOGIN PASSWORD 'sk2514'"
if [ "$(as_pg -c "SELECT 1 FROM pg_database WHERE datname = 'sk2514'")" != 1 ]; then
  as_pg -c "CREATE DATABASE sk2514 OWNER sk2514 ENCODING 'UTF8' TEMPLATE template0"
  PGPASSWORD=sk2514 psql -v ON_ERROR_STOP=1 -q -h localhost -U sk2514 -d sk2514 -f "$here/schema.sql"
fi
