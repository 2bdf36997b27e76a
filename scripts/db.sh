#!/usr/bin/env bash
# Database for SK2415: starts Debian's PostgreSQL cluster when it is down, creates role and
# database sk2415 when missing and loads src/SQL/SK2415.sql (as role sk2415) into a database that
# has no tables yet, so the user's data stays. Run as root.
set -e
cd "$(dirname "$0")/.."

ver=$(pg_lsclusters -h | awk 'NR==1 {print $1}')
name=$(pg_lsclusters -h | awk 'NR==1 {print $2}')
if [ -z "$ver" ]; then
  ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
  name=main
  pg_createcluster "$ver" "$name"
fi
if ! pg_lsclusters -h | awk -v v="$ver" -v n="$name" '$1==v && $2==n {print $4}' | grep -q online; then
  pg_ctlcluster "$ver" "$name" start
fi
for i in $(seq 1 30); do
  su postgres -c "psql -qAtc 'select 1'" >/dev/null 2>&1 && break
  sleep 1
done

if [ "$(su postgres -c "psql -qAtc \"select 1 from pg_roles where rolname='sk2415'\"")" != "1" ]; then
  su postgres -c "psql -qc \"create role sk2415 login password 'sk2415'\""
fi
if [ "$(su postgres -c "psql -qAtc \"select 1 from pg_database where datname='sk2415'\"")" != "1" ]; then
  su postgres -c "createdb -O sk2415 -E UTF8 -T template0 sk2415"
fi

export PGPASSWORD=sk2415
if [ "$(psql -qAt -h localhost -U sk2415 -d sk2415 -c "select to_regclass('msg') is not null")" = "t" ]; then
  echo "database sk2415 up"
  exit 0
fi
psql -q -v ON_ERROR_STOP=1 -h localhost -U sk2415 -d sk2415 \
  -c 'SET client_min_messages = warning' -f src/SQL/SK2415.sql
echo "database sk2415 loaded"
