#!/usr/bin/env bash
# Starts the Database Search Tool: PostgreSQL with the Northwind database, then the program under
# Mono on the current DISPLAY (under xvfb-run where there is none).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
"$here/../install.sh"
"$here/database.sh"
dotnet build "$here/src/WindowsApplication8.vbproj" -nologo -v q
export PGHOST=127.0.0.1
program="$here/src/bin/Debug/net48/WindowsApplication8.exe"
if [ -n "${DISPLAY:-}" ]; then exec mono "$program"; else exec xvfb-run -a mono "$program"; fi
