#!/usr/bin/env bash
# Installs what is missing (Debian's packages), starts the stand-ins and a display, builds and runs
# the tests.
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
missing=""
for pair in mono:mono-complete Xvfb:xvfb mariadbd:mariadb-server cert-sync:ca-certificates-mono; do
    command -v "${pair%%:*}" >/dev/null 2>&1 || missing="$missing ${pair#*:}"
done
if [ -n "$missing" ]; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q $missing
fi
export STUBS_STATE=${STUBS_STATE:-/tmp/smsparser-stubs}
"$top/stubs/start.sh"
trap '"$top/stubs/stop.sh"; [ -n "${xvfb:-}" ] && kill "$xvfb" 2>/dev/null || true' EXIT
if [ -z "${DISPLAY:-}" ]; then
    Xvfb :97 -screen 0 1400x900x24 >/dev/null 2>&1 &
    xvfb=$!
    export DISPLAY=:97
fi
dotnet build "$top/tests/smsParser.Tests.vbproj"
export http_proxy=http://127.0.0.1:8888 XDG_CONFIG_HOME="$STUBS_STATE/xdg" MONO_IOMAP=all
dotnet test --no-build "$top/tests/smsParser.Tests.vbproj"
