#!/usr/bin/env bash
# Readies the SQL Server stand-in: starts PostgreSQL (Debian's package), makes the pelnotra role and
# database, loads db/schema.sql, and starts stubs/SqlServerStandIn in the background on
# 127.0.0.1:${STANDIN_PORT:-14330}, waiting until that port answers.
set -euo pipefail
cd "$(dirname "$0")/.."
port=${STANDIN_PORT:-14330}
version=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_lsclusters -h | grep -q "^$version main" || pg_createcluster "$version" main
pg_ctlcluster "$version" main status >/dev/null || pg_ctlcluster "$version" main start
psql_admin() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -qtA "$@"; }
[ -n "$(psql_admin -c "SELECT 1 FROM pg_roles WHERE rolname = 'pelnotra'")" ] ||
  psql_admin -c "CREATE ROLE pelnotra LOGIN PASSWORD 'pelnotra'"
[ -n "$(psql_admin -c "SELECT 1 FROM pg_database WHERE datname = 'pelnotra'")" ] ||
  psql_admin -c "CREATE DATABASE pelnotra OWNER pelnotra ENCODING 'UTF8' TEMPLATE template0"
[ -n "$(psql_admin -d pelnotra -c "SELECT to_regclass('m_20_商品')")" ] ||
  PGPASSWORD=pelnotra psql -h localhost -U pelnotra -d pelnotra -v ON_ERROR_STOP=1 -q -f db/schema.sql
if ! (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
  dotnet build stubs/SqlServerStandIn -o stubs/SqlServerStandIn/bin/out >/dev/null
  STANDIN_PORT=$port nohup dotnet stubs/SqlServerStandIn/bin/out/SqlServerStandIn.dll >/tmp/sqlserver-standin.log 2>&1 &
  for _ in $(seq 60); do
    (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null && exit 0
    sleep 1
  done
  cat /tmp/sqlserver-standin.log >&2
  exit 1
fi
