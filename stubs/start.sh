#!/usr/bin/env bash
# Starts, and leaves running, what smsParser needs beside it on this machine: MariaDB from a
# scratch data directory with the GPS database from db/ (127.0.0.1:3307), the SQL Server
# stand-in stubs/sqlserver (127.0.0.1:1433) and the web geocoder stand-in stubs/geocoder, an HTTP
# proxy (127.0.0.1:8888) whose authority certificate it writes to $STUBS_STATE/ca.crt.
# Installs nothing: the README's setup step does that. stubs/stop.sh stops them.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
top=$(dirname "$here")
state=${STUBS_STATE:-/tmp/smsparser-stubs}
"$here/stop.sh"
rm -rf "$state/mysql" "$state/pids"
mkdir -p "$state"

mariadb-install-db --no-defaults --datadir="$state/mysql" --user=root --auth-root-authentication-method=normal >"$state/mariadb-install.log" 2>&1
mariadbd --no-defaults --datadir="$state/mysql" --socket="$state/mysql.sock" --port=3307 --bind-address=127.0.0.1 \
    --user=root --lower-case-table-names=1 --skip-log-bin >"$state/mariadb.log" 2>&1 &
echo $! >>"$state/pids"
for _ in $(seq 120); do
    mariadb --no-defaults -uroot --socket="$state/mysql.sock" -e 'SELECT 1' >/dev/null 2>&1 && break
    sleep 0.5
done
mariadb --no-defaults -uroot --socket="$state/mysql.sock" <"$top/db/gps.sql"

for stub in sqlserver geocoder; do
    dotnet build "$here/$stub/$stub.vbproj" -c Release -o "$state/$stub" >"$state/$stub-build.log" 2>&1 || { cat "$state/$stub-build.log"; exit 1; }
done
dotnet "$state/sqlserver/sqlserver.dll" --port 1433 --mariadb "Server=127.0.0.1;Port=3307" >"$state/sqlserver.log" 2>&1 &
echo $! >>"$state/pids"
dotnet "$state/geocoder/geocoder.dll" --port 8888 --ca-out "$state/ca.crt" --record "$state/uploads.txt" >"$state/geocoder.log" 2>&1 &
echo $! >>"$state/pids"
for _ in $(seq 60); do
    [ "$(cat "$state/sqlserver.log" "$state/geocoder.log" 2>/dev/null | grep -c listening)" = 2 ] && break
    sleep 0.5
done
# Mono trusts the geocoder's authority, made anew at each start, for the runs that set
# XDG_CONFIG_HOME=$state/xdg alone.
rm -rf "$state/xdg"
XDG_CONFIG_HOME="$state/xdg" cert-sync --quiet --user "$state/ca.crt"
echo "stand-ins started; logs and pids in $state"
