#!/bin/bash
# Private MariaDB for this checkout: data and socket in .db/ at the repo root.
# Usage: db/server.sh start|stop|reload|sync|constring   (env PORT, DB, DB_USER, DB_PASS override db/server.conf)
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
D=$(dirname "$HERE")/.db
SOCK=$D/mysqld.sock
E_PORT=$PORT E_DB=$DB E_USER=$DB_USER E_PASS=$DB_PASS
. "$HERE/server.conf"
PORT=${E_PORT:-$PORT} DB=${E_DB:-$DB} DB_USER=${E_USER:-$DB_USER} DB_PASS=${E_PASS:-$DB_PASS}
sql() { mariadb -S "$SOCK" -uroot "$@"; }
up() { sql -e "select 1" >/dev/null 2>&1; }

load() {
  sql -e "DROP DATABASE IF EXISTS \`$DB\`; CREATE DATABASE \`$DB\` CHARACTER SET utf8mb4;
    CREATE USER IF NOT EXISTS '$DB_USER'@'%' IDENTIFIED BY '$DB_PASS';
    CREATE USER IF NOT EXISTS '$DB_USER'@'localhost' IDENTIFIED BY '$DB_PASS';
    GRANT ALL ON \`$DB\`.* TO '$DB_USER'@'%'; GRANT ALL ON \`$DB\`.* TO '$DB_USER'@'localhost';"
  for f in "$HERE"/*.sql; do
    [ -e "$f" ] || continue
    sql "$DB" < "$f" >/dev/null || { echo "error in $f" >&2; exit 1; }
  done
}

case "$1" in
start)
  if up; then echo "already running"; exit 0; fi
  mkdir -p "$D"
  [ -d "$D/data/mysql" ] || mariadb-install-db --no-defaults --datadir="$D/data" --user=root \
    --lower-case-table-names=1 --skip-test-db >"$D/install.log" 2>&1 || { cat "$D/install.log" >&2; exit 1; }
  setsid mariadbd --no-defaults --user=root --datadir="$D/data" --socket="$SOCK" --pid-file="$D/mysqld.pid" \
    --bind-address=127.0.0.1 --port="$PORT" --lower-case-table-names=1 --log-error="$D/error.log" \
    --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci --sql-mode=NO_ENGINE_SUBSTITUTION </dev/null >/dev/null 2>&1 &
  for i in $(seq 120); do up && break; sleep 0.5; done
  up || { echo "server did not start, see $D/error.log" >&2; exit 1; }
  sql -e "use \`$DB\`" 2>/dev/null || load
  echo "started on 127.0.0.1:$PORT" ;;
stop)
  P=$(cat "$D/mysqld.pid" 2>/dev/null) || { echo "not running"; exit 0; }
  kill "$P" 2>/dev/null || true
  while kill -0 "$P" 2>/dev/null; do sleep 0.3; done
  echo "stopped" ;;
reload) load ;;
sync) DB=${DB}_sync; load ;;
constring) echo "Server=127.0.0.1;Port=$PORT;Uid=$DB_USER;Pwd=$DB_PASS;Database=$DB" ;;
*) echo "usage: $0 start|stop|reload|sync|constring" >&2; exit 1 ;;
esac
