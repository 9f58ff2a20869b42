#!/usr/bin/env bash
# Starts MariaDB (in SQL Server's place) on 127.0.0.1 with sql-mode MSSQL, creates the database
# afresh and loads the schema files of the parts (RalnoTor/sql, then DraveVel/sql).
# Settings: DB_PORT (3307), DB_NAME (brivobex), DB_USER/DB_PASSWORD (brivobex/brivobex), DB_DIR.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
port=${DB_PORT:-3307}
name=${DB_NAME:-brivobex}
user=${DB_USER:-brivobex}
password=${DB_PASSWORD:-brivobex}
dir=${DB_DIR:-$root/.run/mariadb}
socket=$dir/mysqld.sock
client=(mariadb --no-defaults --protocol=socket --socket="$socket" -uroot)

if ! "${client[@]}" -e 'select 1' >/dev/null 2>&1; then
  if [ ! -d "$dir/data/mysql" ]; then
    mkdir -p "$dir/data"
    mariadb-install-db --no-defaults --datadir="$dir/data" --user="$(id -un)" \
      --auth-root-authentication-method=socket >"$dir/install.log" 2>&1
  fi
  mariadbd --no-defaults --user="$(id -un)" --datadir="$dir/data" --socket="$socket" \
    --pid-file="$dir/mysqld.pid" --bind-address=127.0.0.1 --port="$port" \
    --sql-mode=MSSQL --character-set-server=utf8mb4 --log-error="$dir/error.log" &
  for _ in $(seq 1 60); do
    "${client[@]}" -e 'select 1' >/dev/null 2>&1 && break
    sleep 1
  done
fi

"${client[@]}" <<SQL
DROP DATABASE IF EXISTS \`$name\`;
CREATE DATABASE \`$name\` CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS '$user'@'127.0.0.1' IDENTIFIED BY '$password';
CREATE USER IF NOT EXISTS '$user'@'localhost' IDENTIFIED BY '$password';
GRANT ALL ON \`$name\`.* TO '$user'@'127.0.0.1';
GRANT ALL ON \`$name\`.* TO '$user'@'localhost';
GRANT SELECT ON mysql.proc TO '$user'@'127.0.0.1';
SQL

for file in "$root"/RalnoTor/sql/*.sql "$root"/DraveVel/sql/*.sql; do
  [ -f "$file" ] || continue
  "${client[@]}" "$name" <"$file" || { echo "schema file failed: $file" >&2; exit 1; }
done
echo "MariaDB ready on 127.0.0.1:$port, database $name"
