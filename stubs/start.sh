#!/bin/bash
# Starts what the program and its tests need here, each only when it is not running yet:
# PostgreSQL (with the database "weblink"), the SQL Server stand-in on 127.0.0.1:1433, the
# PrestaShop stand-in on 127.0.0.1:8080 and an X display (Xvfb :99). Builds the stand-ins first.
set -e
cd "$(dirname "$0")/.."
dotnet build stubs/SqlServer -nologo -v q
dotnet build stubs/PrestaShop -nologo -v q
up() { (echo > "/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
wait_up() { for _ in $(seq 100); do up "$1" && return 0; sleep 0.2; done; echo "port $1 did not open" >&2; return 1; }

PGVER=$(ls /usr/lib/postgresql | sort -n | tail -1)
up 5432 || { pg_lsclusters -h | grep -q "^$PGVER main" || pg_createcluster "$PGVER" main; pg_ctlcluster "$PGVER" main start; }
wait_up 5432
su postgres -c "psql -qc \"ALTER USER postgres PASSWORD 'postgres'\""
su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = 'weblink'\"" | grep -q 1 || su postgres -c "createdb weblink"

up 1433 || nohup dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll --port 1433 \
  --postgres "Host=127.0.0.1;Port=5432;Username=postgres;Password=postgres" > /tmp/sqlserver-standin.log 2>&1 &
up 8080 || nohup dotnet stubs/PrestaShop/bin/Debug/net10.0/PrestaShop.dll --port 8080 \
  --token YOUR_API_TOKEN > /tmp/prestashop-standin.log 2>&1 &
pgrep -x Xvfb > /dev/null || nohup Xvfb :99 -screen 0 1280x1024x24 > /tmp/xvfb.log 2>&1 &
wait_up 1433
wait_up 8080
