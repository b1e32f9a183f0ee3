#!/usr/bin/env bash
# Starts BrateRo with what it needs from stubs/: the SQL Server stand-in on 127.0.0.1:14333 with
# the schema (data kept in ~/.brateRo/brateRo.sqlite), then BrateRo under Mono.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build BrateRo.slnx >/dev/null
mkdir -p ~/.brateRo
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll --port 14333 --schema BrateRo/src/Schema.sql --data ~/.brateRo/brateRo.sqlite &
server=$!
trap 'kill $server 2>/dev/null || true' EXIT
for _ in $(seq 1 50); do (exec 3<>/dev/tcp/127.0.0.1/14333) 2>/dev/null && break; sleep 0.2; done
mono BrateRo/src/bin/Debug/net48/BrateRo.exe
