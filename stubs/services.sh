#!/usr/bin/env bash
# Starts what the program and its tests need on this machine: PostgreSQL (Debian's cluster), the databases from
# TalviVo/db, the IcaavWin back office behind ODBC DSN icaavcapa (stubs/IcaavWin), and the SQL Server stand-in (stubs/SqlServer) on 127.0.0.1:14330. Safe to run again.
set -euo pipefail
cd "$(dirname "$0")/.."
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_ctlcluster "$ver" main start 2>/dev/null || true
for i in $(seq 1 30); do pg_isready -q -h 127.0.0.1 && break; sleep 1; done
su postgres -c "psql -q -c \"ALTER USER postgres PASSWORD 'postgres'\"" >/dev/null
export PGHOST=127.0.0.1 PGPORT=5432 PGUSER=postgres PGPASSWORD=postgres
if [ -x TalviVo/db/create.sh ] && ! psql -lqt | cut -d'|' -f1 | grep -qw ant; then
  TalviVo/db/create.sh ant
fi
stubs/IcaavWin/setup.sh
exe=$(ls stubs/SqlServer/bin/*/net48/SqlServer.exe 2>/dev/null | head -1 || true)
if [ -n "$exe" ] && ! (echo > /dev/tcp/127.0.0.1/14330) 2>/dev/null; then
  setsid nohup mono "$exe" >/tmp/sqlserver-standin.log 2>&1 &
  for i in $(seq 1 30); do (echo > /dev/tcp/127.0.0.1/14330) 2>/dev/null && break; sleep 1; done
fi
