#!/usr/bin/env bash
# Installs what both parts need, builds them, starts the services their tests use (the web service
# host, PostgreSQL with Northwind) and runs all tests.
set -euo pipefail
cd "$(dirname "$0")"
./install.sh
./002_WindowsApplication8/database.sh
./001_DataCaching/start.sh &
web=$!
trap 'kill $web 2>/dev/null || true; wait $web 2>/dev/null || true' EXIT
for _ in $(seq 60); do
  curl -sf -o /dev/null http://127.0.0.1:8091/WebServiceCachingExample.asmx && break
  sleep 1
done
kill -0 $web
export PGHOST=127.0.0.1
dotnet test 001_DataCaching/tests/DataCaching.Tests.csproj -nologo
if [ -n "${DISPLAY:-}" ]; then x=""; else x="xvfb-run -a"; fi
$x dotnet test 002_WindowsApplication8/tests/WindowsApplication8.Tests.vbproj -nologo
