#!/usr/bin/env bash
# Stops what stubs/start.sh started.
state=${STUBS_STATE:-/tmp/smsparser-stubs}
if [ -f "$state/pids" ]; then
    kill $(cat "$state/pids") 2>/dev/null || true
    sleep 1
    rm -f "$state/pids"
fi
