#!/usr/bin/env bash
# Installs what is missing, starts PostgreSQL, builds and serves the page on http://127.0.0.1:8080.
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD

if ! command -v fastcgi-mono-server4 >/dev/null || ! command -v nginx >/dev/null || ! command -v mcs >/dev/null || ! command -v pg_ctlcluster >/dev/null; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-devel mono-fastcgi-server4 nginx-light postgresql >/dev/null
fi
if [ ! -f node_modules/jquery/jquery.min.js ]; then
    npm install --no-audit --no-fund --silent
fi
mkdir -p src/Scripts run
cp node_modules/jquery/jquery.min.js src/Scripts/jquery-1.9.1.min.js

# PostgreSQL: the role, database and schema
cluster=$(pg_lsclusters -h | head -n 1 | awk '{print $1" "$2}')
pg_ctlcluster $cluster start 2>/dev/null || true
psql_admin() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -qAt "$@"; }
for i in $(seq 30); do psql_admin -c 'SELECT 1' >/dev/null 2>&1 && break; sleep 1; done
if [ -z "$(psql_admin -c "SELECT 1 FROM pg_roles WHERE rolname = 'insprereq'")" ]; then
    psql_admin -c "CREATE ROLE insprereq LOGIN PASSWORD 'insprereq'"
fi
if [ -z "$(psql_admin -c "SELECT 1 FROM pg_database WHERE datname = 'insprereq'")" ]; then
    psql_admin -c "CREATE DATABASE insprereq OWNER insprereq"
fi
PGOPTIONS="-c client_min_messages=warning" PGPASSWORD=insprereq psql -h 127.0.0.1 -U insprereq -d insprereq -v ON_ERROR_STOP=1 -q -f db/schema.sql

dotnet build src/App.vbproj -nologo -v q

# Stop a site that an earlier run started, then serve
[ -f run/nginx.pid ] && kill "$(cat run/nginx.pid)" 2>/dev/null || true
[ -f run/fastcgi.pid ] && kill "$(cat run/fastcgi.pid)" 2>/dev/null || true
sleep 1
PATH="$root/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$root/src/" /socket=tcp:127.0.0.1:9000 \
    > run/fastcgi.log 2>&1 &
echo $! > run/fastcgi.pid
nginx -p "$root/" -c nginx.conf

url=http://127.0.0.1:8080/Insurance/AddInsPreRequest.aspx
for i in $(seq 120); do
    case $(curl -s -o /dev/null -w '%{http_code}' "$url") in 000|502) ;; *) break ;; esac
    sleep 1
done
echo "The page: $url"
