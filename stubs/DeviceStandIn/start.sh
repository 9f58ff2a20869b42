#!/usr/bin/env bash
# Starts the device stand-in in the background (MFPs on 127.0.0.2-9:8000, ScanFronts on
# 127.0.0.11-14:8081, licence portal on http://127.0.0.1:8090/lms/license/) and waits until it
# answers. Does nothing if it is already running. stop.sh ends it. Log: .run/DeviceStandIn.log.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
run=$(cd "$here/../.." && pwd)/.run
exe=$here/bin/Debug/net48/DeviceStandIn.exe
up() { curl -s -o /dev/null --max-time 2 http://127.0.0.2:8000/rps/; }
up && exit 0
# Built each time (a no-op when up to date), so a changed stand-in is the one started.
dotnet build "$here/DeviceStandIn.csproj" -nologo -v q >/dev/null
mkdir -p "$run"
nohup mono "$exe" >"$run/DeviceStandIn.log" 2>&1 &
echo $! >"$run/DeviceStandIn.pid"
for _ in $(seq 1 60); do up && exit 0; sleep 0.5; done
echo "device stand-in did not start; see $run/DeviceStandIn.log" >&2
exit 1
