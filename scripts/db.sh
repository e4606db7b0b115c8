#!/usr/bin/env bash
# Starts MariaDB, the SQL Server stand-in, on 127.0.0.1:3306 with its own data folder (run/mysql),
# and creates each system's database from its schema file: every NNN_*/src/**/<Database>.sql.
# A database that exists is kept; `db.sh reset` drops and reloads them all (the tests use it).
set -u
cd "$(dirname "$0")/.." || exit 1
R=$PWD; RUN=$R/run; D=$RUN/mysql; SOCK=$RUN/mysqld.sock
mkdir -p "$RUN"
SQL="mariadb --no-defaults --socket=$SOCK -uroot"
if ! mariadb-admin --no-defaults --socket="$SOCK" -uroot ping >/dev/null 2>&1; then
  [ -d "$D/mysql" ] || mariadb-install-db --no-defaults --datadir="$D" --user=root \
    --auth-root-authentication-method=normal >"$RUN/mysql-install.log" 2>&1 || { cat "$RUN/mysql-install.log"; exit 1; }
  setsid mariadbd --no-defaults --datadir="$D" --socket="$SOCK" --port=3306 --bind-address=127.0.0.1 \
    --lower-case-table-names=1 --user=root --pid-file="$RUN/mysqld.pid" --log-error="$RUN/mysqld.err" \
    </dev/null >/dev/null 2>&1 &
  for i in $(seq 60); do mariadb-admin --no-defaults --socket="$SOCK" -uroot ping >/dev/null 2>&1 && break; sleep 1; done
  mariadb-admin --no-defaults --socket="$SOCK" -uroot ping >/dev/null || { cat "$RUN/mysqld.err"; exit 1; }
  $SQL -e "CREATE USER IF NOT EXISTS 'app'@'127.0.0.1' IDENTIFIED BY 'app'; CREATE USER IF NOT EXISTS 'app'@'localhost' IDENTIFIED BY 'app';
    GRANT ALL ON *.* TO 'app'@'127.0.0.1'; GRANT ALL ON *.* TO 'app'@'localhost';"
fi
for f in $(ls */src/*.sql */src/*/*.sql 2>/dev/null); do
  db=$(basename "$f" .sql)
  if [ "${1:-}" = reset ] || ! $SQL -e "USE $db" 2>/dev/null; then
    $SQL -e "DROP DATABASE IF EXISTS $db; CREATE DATABASE $db" && $SQL "$db" < "$f" || { echo "schema $f failed"; exit 1; }
  fi
done
