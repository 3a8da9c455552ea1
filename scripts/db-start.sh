#!/usr/bin/env bash
# Starts the MariaDB server that stands in for the SQL Server of the program (127.0.0.1:3306,
# catalog alvedor), set up like SQL Server behaves, and loads db/schema.sql into it.
# Idempotent: a running server is kept; the schema only creates what is missing, it never drops.
set -euo pipefail
cd "$(dirname "$0")/.."
DATADIR="${ALVEDOR_DB_DIR:-/var/tmp/alvedor-db}"
SOCK="$DATADIR/mariadb.sock"
if ! command -v mariadbd >/dev/null; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mariadb-server >/dev/null
  service mariadb stop >/dev/null 2>&1 || true   # the packaged server would hold port 3306
fi
cli() { mariadb --protocol=socket -S "$SOCK" -uroot "$@"; }
if ! cli -e 'select 1' >/dev/null 2>&1; then
  if [ ! -d "$DATADIR/data/mysql" ]; then
    mkdir -p "$DATADIR"
    mariadb-install-db --no-defaults --user=root --datadir="$DATADIR/data" \
      --auth-root-authentication-method=socket --lower-case-table-names=1 >/dev/null
  fi
  (setsid mariadbd --no-defaults --user=root --datadir="$DATADIR/data" --socket="$SOCK" \
    --pid-file="$DATADIR/mariadb.pid" --log-error="$DATADIR/error.log" \
    --bind-address=127.0.0.1 --port=3306 --lower-case-table-names=1 \
    --sql-mode='MSSQL,NO_BACKSLASH_ESCAPES' --character-set-server=utf8mb4 \
    --collation-server=utf8mb4_general_ci --max-connections=500 </dev/null >/dev/null 2>&1 &)
  for _ in $(seq 1 60); do cli -e 'select 1' >/dev/null 2>&1 && break; sleep 1; done
  cli -e 'select 1' >/dev/null 2>&1 || { tail -20 "$DATADIR/error.log"; exit 1; }
fi
cli -e "CREATE DATABASE IF NOT EXISTS alvedor CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
CREATE USER IF NOT EXISTS 'alvedor'@'127.0.0.1' IDENTIFIED BY 'alvedor';
CREATE USER IF NOT EXISTS 'alvedor'@'localhost' IDENTIFIED BY 'alvedor';
GRANT ALL ON alvedor.* TO 'alvedor'@'127.0.0.1';
GRANT ALL ON alvedor.* TO 'alvedor'@'localhost';"
cli alvedor < db/schema.sql
