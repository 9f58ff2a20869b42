#!/usr/bin/env bash
# Starts Debian's vsftpd on ftp://127.0.0.1:2121/ with vsftpd.conf beside this script, serving
# .run/ftp to anonymous logins (any password) that may write under pub/. Does nothing if it is
# already running. stop.sh ends it. Log: .run/vsftpd.log.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
run=$(cd "$here/../.." && pwd)/.run
up() { curl -s -o /dev/null --max-time 2 ftp://127.0.0.1:2121/; }
up && exit 0
mkdir -p "$run/ftp/pub" /var/run/vsftpd/empty
chmod 755 "$run/ftp"
chown ftp "$run/ftp/pub"
nohup /usr/sbin/vsftpd "$here/vsftpd.conf" -oanon_root="$run/ftp" -ovsftpd_log_file="$run/vsftpd.log" >>"$run/vsftpd.log" 2>&1 &
echo $! >"$run/vsftpd.pid"
for _ in $(seq 1 20); do up && exit 0; sleep 0.5; done
echo "vsftpd did not start; see $run/vsftpd.log" >&2
exit 1
