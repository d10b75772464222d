#!/usr/bin/env bash
# Starts the web service: builds it and makes courses.mdb where missing, then runs Mono's ASP.NET
# FastCGI host behind nginx, both on 127.0.0.1. Ctrl+C (or TERM), or either ending, stops both.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
"$here/../install.sh"
dotnet build "$here/src/DataCaching.csproj" -nologo -v q
fastcgi-mono-server4 /applications=/:"$here/src" /socket=tcp:127.0.0.1:9091 &
host=$!
nginx -e stderr -p "$here/" -c nginx.conf &
web=$!
trap 'kill $host $web 2>/dev/null' EXIT
trap 'exit 0' INT TERM
echo "Web service: http://127.0.0.1:8091/WebServiceCachingExample.asmx"
wait -n
