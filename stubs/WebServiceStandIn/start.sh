#!/usr/bin/env bash
# Starts the web service stand-in in the background (dVWS SOAP service on
# http://127.0.0.1:8095/dVWS.asmx, routing API on http://127.0.0.1:8095/api/) and waits until it
# answers. Does nothing if it is already running. stop.sh ends it. Log: .run/WebServiceStandIn.log.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
run=$(cd "$here/../.." && pwd)/.run
exe=$here/bin/Debug/net48/WebServiceStandIn.exe
up() { curl -s -o /dev/null --max-time 2 "http://127.0.0.1:8095/dVWS.asmx?WSDL"; }
up && exit 0
[ -f "$exe" ] || dotnet build "$here/WebServiceStandIn.csproj" -nologo -v q >/dev/null
mkdir -p "$run"
nohup mono "$exe" >"$run/WebServiceStandIn.log" 2>&1 &
echo $! >"$run/WebServiceStandIn.pid"
for _ in $(seq 1 60); do up && exit 0; sleep 0.5; done
echo "web service stand-in did not start; see $run/WebServiceStandIn.log" >&2
exit 1
