#!/usr/bin/env bash
# Starts a local MariaDB for SharedUtils' exceptions store (ExceptionsDAL) and loads its schema,
# 003_SharedUtils/src/ops_update.sql. It listens on 127.0.0.1:13306 (socket /tmp/ssp-mariadb/mysqld.sock)
# with its data under /tmp/ssp-mariadb; user ops, password ops, as in ExceptionsConnectionString.
# Running it again while the server is up only reloads the schema.
set -euo pipefail
cd "$(dirname "$0")/../.."
DIR=/tmp/ssp-mariadb
SOCK=$DIR/mysqld.sock
PORT=13306
SQL="mariadb --user=root --socket=$SOCK"

if ! $SQL -e "SELECT 1" >/dev/null 2>&1; then
  if [ ! -d "$DIR/data/mysql" ]; then
    mkdir -p "$DIR/data"
    mariadb-install-db --user=root --datadir="$DIR/data" >"$DIR/install.log" 2>&1
  fi
  mariadbd --user=root --datadir="$DIR/data" --socket="$SOCK" --bind-address=127.0.0.1 --port=$PORT \
    --pid-file="$DIR/mysqld.pid" >"$DIR/mysqld.log" 2>&1 &
  for _ in $(seq 60); do
    $SQL -e "SELECT 1" >/dev/null 2>&1 && break
    sleep 1
  done
fi

$SQL < 003_SharedUtils/src/ops_update.sql
$SQL -e "CREATE USER IF NOT EXISTS 'ops'@'127.0.0.1' IDENTIFIED BY 'ops';
         CREATE USER IF NOT EXISTS 'ops'@'localhost' IDENTIFIED BY 'ops';
         GRANT ALL ON ops_update.* TO 'ops'@'127.0.0.1';
         GRANT ALL ON ops_update.* TO 'ops'@'localhost';"
echo "MariaDB for ops_update on 127.0.0.1:$PORT"
