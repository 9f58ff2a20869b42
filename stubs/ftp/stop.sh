#!/usr/bin/env bash
# Stops the vsftpd that start.sh started.
here=$(cd "$(dirname "$0")" && pwd)
pidfile=$(cd "$here/../.." && pwd)/.run/vsftpd.pid
[ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null
rm -f "$pidfile"
exit 0
