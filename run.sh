#!/usr/bin/env bash
# Builds CYNEREN and starts it with the SQL Server stand-in (stubs/SqlServer) on cyneren.db.
# "./run.sh test" runs the tests instead, under Xvfb, with the stand-in on a fresh database.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build stubs/SqlServer -v q -nologo
if [ "${1:-}" = test ]; then project=tests db=$(mktemp -u --suffix=.db) drop=$db; else project=src db=cyneren.db drop=; fi
dotnet build $project -v q -nologo
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll "$db" src/schema.sql &
server=$!
trap "kill $server; rm -f $drop" EXIT
until (: < /dev/tcp/127.0.0.1/1433) 2>/dev/null; do kill -0 $server; sleep 0.2; done
if [ "${1:-}" = test ]; then xvfb-run -a mono tests/bin/Debug/net48/CYNEREN.Tests.exe; else mono src/bin/Debug/net48/CYNEREN.exe; fi
