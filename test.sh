#!/usr/bin/env bash
# Builds everything, starts the SQL Server stand-in for the tests that need it, runs all tests under
# a virtual display, and stops the stand-in afterwards.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build DralaLio.slnx
log=$(mktemp)
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll Sayac_Database.sql > "$log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null; rm -f "$log" "$log.tests"' EXIT
until grep -q listens "$log"; do
    kill -0 $server 2>/dev/null || { cat "$log"; exit 1; }
    sleep 0.2
done
xvfb-run -a dotnet test tests/DralaLio.Tests.vbproj --no-build | tee "$log.tests"
sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\).*/\2 passed, \1 failed/p' "$log.tests"
