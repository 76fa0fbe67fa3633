#!/bin/bash
# Prepares the local PostgreSQL that stands in for MT0402's Oracle database. Run as root;
# idempotent. Usage: db/setup.sh [database]   (default mt0402)
#  - starts PostgreSQL,
#  - creates the login role mt0402 (password mt0402) and the database, owned by it, when missing,
#  - loads schema.sql (re-runnable) and, when the masters are empty, seed.sql.
# The program connects over TCP to localhost with the password (pg_hba: scram-sha-256 for
# 127.0.0.1/::1, Debian's default).
set -euo pipefail

DB="${1:-mt0402}"
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"

pg_super() { runuser -u postgres -- psql -X -q -v ON_ERROR_STOP=1 "$@"; }
pg_owner() { PGPASSWORD=mt0402 PGOPTIONS="-c client_min_messages=warning" psql -X -q -v ON_ERROR_STOP=1 -h localhost -U mt0402 -d "$DB" "$@"; }

service postgresql start >/dev/null
for _ in $(seq 1 30); do
    pg_isready -q -h localhost && break
    sleep 1
done
pg_isready -q -h localhost || { echo "setup.sh: PostgreSQL did not start" >&2; exit 1; }

if [ "$(pg_super -tAc "SELECT 1 FROM pg_roles WHERE rolname = 'mt0402'")" != "1" ]; then
    pg_super -c "CREATE ROLE mt0402 LOGIN PASSWORD 'mt0402'"
fi
if [ "$(pg_super -tAc "SELECT 1 FROM pg_database WHERE datname = '$DB'")" != "1" ]; then
    pg_super -c "CREATE DATABASE \"$DB\" OWNER mt0402 ENCODING 'UTF8' TEMPLATE template0"
fi

pg_owner -f "$HERE/schema.sql"
if [ "$(pg_owner -tAc "SELECT (SELECT count(*) FROM TENPO) + (SELECT count(*) FROM TANTO) + (SELECT count(*) FROM BUMON)")" = "0" ]; then
    pg_owner -f "$HERE/seed.sql"
fi
echo "setup.sh: database $DB ready"
