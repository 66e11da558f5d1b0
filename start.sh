#!/usr/bin/env bash
# Starts smsParser as a user runs it: the stand-ins from stubs/, then the program under Mono, on
# the user's display or, without one, under Xvfb (display :99).
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
export STUBS_STATE=${STUBS_STATE:-/tmp/smsparser-stubs}
"$top/stubs/start.sh"
dotnet build "$top/src/smsParser.vbproj" -c Release -o "$STUBS_STATE/app" >"$STUBS_STATE/app-build.log" 2>&1 || { cat "$STUBS_STATE/app-build.log"; exit 1; }
if [ -z "${DISPLAY:-}" ]; then
    Xvfb :99 -screen 0 1400x900x24 >/dev/null 2>&1 &
    export DISPLAY=:99
fi
export http_proxy=http://127.0.0.1:8888 XDG_CONFIG_HOME="$STUBS_STATE/xdg" MONO_IOMAP=all
exec mono "$STUBS_STATE/app/smsParser.exe"
