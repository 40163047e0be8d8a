#!/bin/sh
# (Re)creates the database `ant` (or the name given as first argument) on the PostgreSQL server named by
# the usual libpq environment (PGHOST, PGPORT, PGUSER, PGPASSWORD), then loads, in order,
# stubs/SqlServer/compat.sql (the T-SQL functions of the SQL Server stand-in) when it exists, and the
# schema, procedures and seed files of this folder.
#   usage: TalviVo/db/create.sh [database]
set -eu
DB="${1:-ant}"
HERE="$(cd "$(dirname "$0")" && pwd)"
ROOT="$(cd "$HERE/../.." && pwd)"

psql -v ON_ERROR_STOP=1 -q -d postgres -c "DROP DATABASE IF EXISTS \"$DB\" WITH (FORCE)"
psql -v ON_ERROR_STOP=1 -q -d postgres -c "CREATE DATABASE \"$DB\" ENCODING 'UTF8' TEMPLATE template0"

load() {
    echo "loading $1"
    psql -v ON_ERROR_STOP=1 -q -X -d "$DB" -f "$1"
}

if [ -f "$ROOT/stubs/SqlServer/compat.sql" ]; then
    load "$ROOT/stubs/SqlServer/compat.sql"
fi
for f in "$HERE"/[0-9][0-9]_*.sql; do
    load "$f"
done
echo "database $DB ready"
