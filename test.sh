#!/usr/bin/env bash
# Builds every project and runs all tests: starts MariaDB (db/start.sh) and the stand-ins the tests
# need, then runs the solution's tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
db/start.sh
# A PDF printer (CUPS-PDF, writing to ~/PDF) so that print jobs have a printer.
pgrep -x cupsd >/dev/null || cupsd
for _ in $(seq 1 20); do lpstat -r >/dev/null 2>&1 && break; sleep 1; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
lpadmin -d PDF
stubs/DeviceStandIn/start.sh
stubs/WebServiceStandIn/start.sh
stubs/ftp/start.sh
trap 'stubs/DeviceStandIn/stop.sh; stubs/WebServiceStandIn/stop.sh; stubs/ftp/stop.sh' EXIT
# One test project at a time: they share the display, and the device tests wait on fixed timeouts.
# -noreset: the display stays up between its clients (a reset refused a test's connection).
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" dotnet test Suite.sln -m:1 "$@"
