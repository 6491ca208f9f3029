#!/bin/bash
# Starts on loopback the database servers that the tests need, where they are not running:
# MariaDB on 3306, PostgreSQL on 5432 and the SQL Server stand-in on 1433. Data lives in $STATE.
# Both real servers get the user d2dsync (password d2dsync) and the database d2dsync.
set -e
STATE=${STATE:-/tmp/d2dsync-servers}
HERE=$(cd "$(dirname "$0")" && pwd)
mkdir -p "$STATE"
listening() { (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null; }
wait_for() { for _ in $(seq 1 60); do listening $1 && return 0; sleep 0.5; done; echo "port $1 did not open" >&2; return 1; }

if ! listening 3306; then
  if [ ! -d "$STATE/mariadb" ]; then
    mariadb-install-db --user=root --datadir="$STATE/mariadb" >"$STATE/mariadb-install.log" 2>&1
  fi
  (mariadbd --user=root --datadir="$STATE/mariadb" --socket="$STATE/mariadb.sock" --port=3306 \
     --bind-address=127.0.0.1 >"$STATE/mariadb.log" 2>&1 &)
  wait_for 3306
fi

if ! listening 5432; then
  PGBIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)
  mkdir -p "$STATE/pg" && chown postgres "$STATE/pg"
  if [ ! -f "$STATE/pg/PG_VERSION" ]; then
    echo postgres >"$STATE/pg.pw" && chown postgres "$STATE/pg.pw"
    su postgres -c "$PGBIN/initdb -D $STATE/pg -A md5 -U postgres --pwfile=$STATE/pg.pw" >"$STATE/pg-init.log" 2>&1
  fi
  su postgres -c "$PGBIN/pg_ctl -D $STATE/pg -l $STATE/pg/server.log -o \"-k $STATE/pg -p 5432 -c listen_addresses=127.0.0.1\" start" >/dev/null
  wait_for 5432
fi

# The user and database, also where a server was already running (as root through its socket).
MYSQL_SETUP="CREATE DATABASE IF NOT EXISTS d2dsync;
CREATE USER IF NOT EXISTS 'd2dsync'@'localhost' IDENTIFIED BY 'd2dsync';
CREATE USER IF NOT EXISTS 'd2dsync'@'%' IDENTIFIED BY 'd2dsync';
GRANT ALL ON d2dsync.* TO 'd2dsync'@'localhost';
GRANT ALL ON d2dsync.* TO 'd2dsync'@'%';"
mariadb --socket="$STATE/mariadb.sock" -uroot -e "$MYSQL_SETUP" 2>/dev/null || mariadb -uroot -e "$MYSQL_SETUP"
pg() { PGPASSWORD=postgres psql -h 127.0.0.1 -U postgres -qtA -c "$1" 2>/dev/null || su postgres -c "psql -qtA -c \"$1\""; }
[ "$(pg "SELECT 1 FROM pg_roles WHERE rolname='d2dsync'")" = 1 ] || pg "CREATE USER d2dsync PASSWORD 'd2dsync'"
[ "$(pg "SELECT 1 FROM pg_database WHERE datname='d2dsync'")" = 1 ] || pg "CREATE DATABASE d2dsync OWNER d2dsync"

if ! listening 1433; then
  (python3 "$HERE/../stubs/sqlserver/sqlserver.py" --data "$STATE/sqlserver" >"$STATE/sqlserver.log" 2>&1 &)
  wait_for 1433
fi
