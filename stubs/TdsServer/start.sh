#!/bin/bash
# Starts PostgreSQL and the SQL Server stand-in (TdsServer) on 127.0.0.1:1433 for the databases
# bridelia_TEST, bridelia_OLD and bridelia_MERGE, login bridelia / bridelia. Stop it with: kill $(cat /tmp/TdsServer.pid)
set -e
cd "$(dirname "$0")/../.."
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_ctlcluster "$ver" main start 2>/dev/null || pg_ctlcluster "$ver" main status >/dev/null
su postgres -c "psql -tAc \"SELECT 1 FROM pg_roles WHERE rolname='bridelia'\"" | grep -q 1 \
  || su postgres -c "psql -q -c \"CREATE ROLE bridelia LOGIN PASSWORD 'bridelia'\" -c \"CREATE DATABASE bridelia OWNER bridelia\""
dotnet build -v q -nologo stubs/TdsServer/TdsServer.vbproj >/dev/null
nohup dotnet stubs/TdsServer/bin/Debug/net10.0/TdsServer.dll --listen 127.0.0.1 --port 1433 \
  --postgres "Host=127.0.0.1;Username=bridelia;Password=bridelia;Database=bridelia" \
  --schema src/Database/bridelia.sql bridelia_TEST bridelia_OLD bridelia_MERGE > /tmp/TdsServer.log 2>&1 &
echo $! > /tmp/TdsServer.pid
for i in $(seq 1 60); do grep -q listening /tmp/TdsServer.log && exit 0; sleep 1; done
cat /tmp/TdsServer.log; exit 1
