#!/usr/bin/env bash
# Starts MariaDB on 127.0.0.1:3307 in a folder of its own (the first argument, by default
# /tmp/torvovik-db), creates the database torvovik with its user, and loads operadores.sql.
# config_odbc.ini points at it. Stop it with: kill $(cat FOLDER/mariadb.pid)
set -e
dir=$(realpath -m "${1:-/tmp/torvovik-db}")
here=$(dirname "$(realpath "$0")")
if [ ! -d "$dir/data" ]; then
    mkdir -p "$dir"
    mariadb-install-db --datadir="$dir/data" --user=root > "$dir/install.log" 2>&1
fi
mariadbd --datadir="$dir/data" --socket="$dir/mariadb.sock" --pid-file="$dir/mariadb.pid" \
    --port=3307 --bind-address=127.0.0.1 --skip-name-resolve --user=root > "$dir/mariadb.log" 2>&1 &
for _ in $(seq 60); do
    mariadb --socket="$dir/mariadb.sock" -e 'select 1' > /dev/null 2>&1 && break
    sleep 0.5
done
mariadb --socket="$dir/mariadb.sock" <<'SQL'
CREATE DATABASE IF NOT EXISTS torvovik;
CREATE USER IF NOT EXISTS 'torvovik'@'%' IDENTIFIED BY 'senha';
GRANT ALL ON torvovik.* TO 'torvovik'@'%';
SQL
mariadb --socket="$dir/mariadb.sock" torvovik < "$here/operadores.sql"
