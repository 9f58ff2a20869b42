#!/usr/bin/env bash
# Builds every project and runs all tests: starts MariaDB (db/start.sh) and the stand-ins the tests
# need, then runs the solution's tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
db/start.sh
stubs/DeviceStandIn/start.sh
trap stubs/DeviceStandIn/stop.sh EXIT
xvfb-run -a dotnet test Suite.sln "$@"
