#!/usr/bin/env bash
# Installs the Debian packages both parts need: Mono, the ASP.NET FastCGI host and nginx (001),
# PostgreSQL, the ODBC drivers and Xvfb (002), sqlite3 (courses.mdb). Safe to run again.
set -euo pipefail
packages="mono-complete mono-fastcgi-server4 nginx-light xvfb postgresql odbc-postgresql unixodbc
  libsqliteodbc sqlite3 curl"
missing=""
for p in $packages; do
  dpkg-query -W -f='${Status}' "$p" 2>/dev/null | grep -q "install ok installed" || missing="$missing $p"
done
if [ -n "$missing" ]; then
  export DEBIAN_FRONTEND=noninteractive
  apt-get update
  apt-get install -y $missing
fi
