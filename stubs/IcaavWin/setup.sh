#!/usr/bin/env bash
# Sets up the stand-in for the IcaavWin back office that the program reaches through the ODBC DSN "icaavcapa"
# (DbIW in modTalviVo.vb): a PostgreSQL database "icaavcapa" with the tables of schema.sql, and the DSN in
# /etc/odbc.ini through unixODBC and Debian's PostgreSQL ODBC driver (odbc-postgresql). Safe to run again.
# Reads PGHOST (127.0.0.1), PGPORT (5432), PGUSER (postgres) and PGPASSWORD (postgres).
set -euo pipefail
cd "$(dirname "$0")"
export PGHOST=${PGHOST:-127.0.0.1} PGPORT=${PGPORT:-5432} PGUSER=${PGUSER:-postgres} PGPASSWORD=${PGPASSWORD:-postgres}
db=icaavcapa

if ! psql -d postgres -Atqc "SELECT 1 FROM pg_database WHERE datname = '$db'" | grep -q 1; then
  psql -d postgres -qc "CREATE DATABASE $db"
fi
psql -d "$db" -q -v ON_ERROR_STOP=1 -c "SET client_min_messages = warning" -f schema.sql
psql -d "$db" -qc "ALTER DATABASE $db SET search_path = dba, public"

# The driver as odbcinst knows it (Debian names it "PostgreSQL Unicode"), else the library itself.
driver=$(odbcinst -q -d 2>/dev/null | tr -d '[]' | grep -i 'postgresql unicode' | head -1 || true)
if [ -z "$driver" ]; then
  driver=$(ls /usr/lib/*/odbc/psqlodbcw.so /usr/lib/odbc/psqlodbcw.so 2>/dev/null | head -1 || true)
fi
[ -n "$driver" ] || { echo "setup.sh: the PostgreSQL ODBC driver (odbc-postgresql) is not installed" >&2; exit 1; }

ini=/etc/odbc.ini
tmp=$(mktemp)
# Drop an earlier [icaavcapa] section, keep the others, then write ours.
if [ -f "$ini" ]; then
  awk 'BEGIN{skip=0} /^\[/{skip=($0=="[icaavcapa]")} !skip' "$ini" > "$tmp"
fi
cat >> "$tmp" <<INI
[icaavcapa]
Description = IcaavWin back office (stand-in, stubs/IcaavWin)
Driver      = $driver
Servername  = $PGHOST
Port        = $PGPORT
Database    = $db
Username    = $PGUSER
Password    = $PGPASSWORD
INI
cat "$tmp" > "$ini"
rm -f "$tmp"
echo "DSN icaavcapa -> $db on $PGHOST:$PGPORT"
