#!/usr/bin/env bash
# Stand-in for the SQL Server: starts MariaDB (SQL Server mode is set per connection by the data
# source stand-in) in DB_DIR on 127.0.0.1:DB_PORT, unless it runs there already, and creates the
# database DB_NAME with the plug-in's schema, the stand-in's tables and the T-SQL functions.
# Usage: stubs/db/start-db.sh [DB_NAME]     (env: DB_DIR, DB_PORT; DB_RESET=1 drops DB_NAME first)
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
top=$(cd "$here/../.." && pwd)
DB_DIR=${DB_DIR:-$top/.db}
DB_PORT=${DB_PORT:-3307}
DB_NAME=${1:-garlaren}
sock="$DB_DIR/mysqld.sock"
client() { mariadb --socket="$sock" -uroot "$@"; }
if ! client -e "SELECT 1" >/dev/null 2>&1; then
  if [ ! -d "$DB_DIR/data/mysql" ]; then
    mkdir -p "$DB_DIR/data"
    mariadb-install-db --no-defaults --datadir="$DB_DIR/data" --user="$(id -un)" --auth-root-authentication-method=normal >/dev/null
  fi
  (mariadbd --no-defaults --datadir="$DB_DIR/data" --socket="$sock" --port="$DB_PORT" --bind-address=127.0.0.1 \
     --pid-file="$DB_DIR/mysqld.pid" --user="$(id -un)" --log-error="$DB_DIR/mysqld.log" \
     --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci --lower-case-table-names=1 &) 
  for _ in $(seq 1 60); do client -e "SELECT 1" >/dev/null 2>&1 && break; sleep 0.5; done
  client -e "CREATE USER IF NOT EXISTS 'rkv'@'127.0.0.1' IDENTIFIED BY 'rkv'; GRANT ALL ON *.* TO 'rkv'@'127.0.0.1'; FLUSH PRIVILEGES;"
fi
[ "${DB_RESET:-}" = 1 ] && client -e "DROP DATABASE IF EXISTS \`$DB_NAME\`"
client -e "CREATE DATABASE IF NOT EXISTS \`$DB_NAME\` CHARACTER SET utf8mb4"
cat "$top/src/schema.sql" "$here/stub-tables.sql" | client "$DB_NAME"
client "$DB_NAME" < "$here/functions.sql"
echo "Server=127.0.0.1;Port=$DB_PORT;Database=$DB_NAME;User ID=rkv;Password=rkv;AllowUserVariables=true;GuidFormat=Char36;TreatTinyAsBoolean=true"
