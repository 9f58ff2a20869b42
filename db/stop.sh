#!/usr/bin/env bash
# Stops the MariaDB that db/start.sh started.
root=$(cd "$(dirname "$0")/.." && pwd)
dir=${DB_DIR:-$root/.run/mariadb}
[ -f "$dir/mysqld.pid" ] && kill "$(cat "$dir/mysqld.pid")" 2>/dev/null || true
