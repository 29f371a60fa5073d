#!/bin/bash
# Run as root: starts Debian's PostgreSQL 15 on 127.0.0.1:5432 (making the cluster if missing), makes role
# zenmevo (password zenmevo), recreates database zenmevo, and loads schema.sql, procs_*.sql and seed.sql.
set -euo pipefail
shopt -s nullglob
cd "$(dirname "$0")"

if ! pg_lsclusters -h | grep -q '^15 *main '; then
    pg_createcluster 15 main
fi
printf "listen_addresses = '127.0.0.1'\nport = 5432\n" > /etc/postgresql/15/main/conf.d/zenmevo.conf
if ! pg_lsclusters -h | grep -q '^15 *main .* online'; then
    pg_ctlcluster 15 main start
fi

runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 -d postgres <<'SQL'
SET client_min_messages = warning;
DROP DATABASE IF EXISTS zenmevo WITH (FORCE);
SELECT CASE WHEN EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'zenmevo')
            THEN 'ALTER' ELSE 'CREATE' END AS verb \gset
:verb ROLE zenmevo LOGIN PASSWORD 'zenmevo';
CREATE DATABASE zenmevo OWNER zenmevo;
SQL

for file in schema.sql schema_*.sql procs_*.sql seed.sql seed_*.sql; do
    PGPASSWORD=zenmevo psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p 5432 -U zenmevo -d zenmevo -f "$file" >/dev/null
done
echo "zenmevo database loaded"
