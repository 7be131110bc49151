#!/usr/bin/env bash
# bash run.sh test        build, start MariaDB and the SQL Server stand-in, load db/ afresh, run the tests
# bash run.sh start FORM  build, start what the forms need and open FuturesLibrary.FORM
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
DATA=$ROOT/.data
SOCKET=$DATA/mariadb.sock
DB_PORT=${DB_PORT:-3307}
TDS_PORT=${TDS_PORT:-1433}
CONFIG=example/App.config
# The login the forms use, as the example's settings give it.
DB_NAME=$(grep -o 'Initial Catalog=[^;]*' $CONFIG | head -1 | cut -d= -f2)
DB_USER=$(grep -o 'User ID=[^;"]*' $CONFIG | head -1 | cut -d= -f2)
DB_PASSWORD=$(grep -o 'key="DataSourcePassword" value="[^"]*"' $CONFIG | sed 's/.*value="//; s/"$//')
mkdir -p "$DATA"

sql() { mariadb --socket="$SOCKET" -uroot "$@"; }

build() {
  dotnet build FuturesLibrary.slnx -nologo -v q -clp:ErrorsOnly
}

start_mariadb() {
  if mariadb-admin --socket="$SOCKET" -uroot ping >/dev/null 2>&1; then return; fi
  if [ ! -d "$DATA/mariadb/mysql" ]; then
    mariadb-install-db --user=root --datadir="$DATA/mariadb" --auth-root-authentication-method=socket >"$DATA/mariadb-install.log" 2>&1
  fi
  setsid mariadbd --user=root --datadir="$DATA/mariadb" --socket="$SOCKET" --port="$DB_PORT" \
    --bind-address=127.0.0.1 --skip-name-resolve --lower_case_table_names=1 --character-set-server=utf8mb4 \
    --collation-server=utf8mb4_general_ci --pid-file="$DATA/mariadb.pid" >"$DATA/mariadb.log" 2>&1 < /dev/null &
  for _ in $(seq 60); do
    mariadb-admin --socket="$SOCKET" -uroot ping >/dev/null 2>&1 && return
    sleep 0.5
  done
  cat "$DATA/mariadb.log" >&2
  exit 1
}

load_db() {
  sql -e "DROP DATABASE IF EXISTS $DB_NAME; CREATE DATABASE $DB_NAME CHARACTER SET utf8mb4;
    CREATE USER IF NOT EXISTS '$DB_USER'@'127.0.0.1' IDENTIFIED BY '$DB_PASSWORD';
    GRANT ALL ON $DB_NAME.* TO '$DB_USER'@'127.0.0.1';"
  for f in db/*.sql; do sql "$DB_NAME" < "$f"; done
}

start_sqlserver() {
  if (exec 3<>/dev/tcp/127.0.0.1/$TDS_PORT) 2>/dev/null; then return; fi
  setsid dotnet stubs/SqlServer/bin/Debug/SqlServer.dll "$TDS_PORT" "$DB_PORT" >"$DATA/sqlserver.log" 2>&1 < /dev/null &
  for _ in $(seq 60); do
    (exec 3<>/dev/tcp/127.0.0.1/$TDS_PORT) 2>/dev/null && return
    sleep 0.5
  done
  cat "$DATA/sqlserver.log" >&2
  exit 1
}

case "${1:-}" in
  test)
    build
    start_mariadb
    load_db
    start_sqlserver
    # A display of its own for the forms: the first free number from 90, no access control.
    display=90
    while [ -e /tmp/.X$display-lock ] || [ -e /tmp/.X11-unix/X$display ]; do display=$((display + 1)); done
    Xvfb :$display -screen 0 1280x1024x24 -ac -nolisten tcp >"$DATA/xvfb.log" 2>&1 &
    xvfb=$!
    trap 'kill $xvfb 2>/dev/null' EXIT
    for _ in $(seq 50); do [ -S /tmp/.X11-unix/X$display ] && break; sleep 0.2; done
    DISPLAY=:$display mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe \
      tests/bin/Debug/FuturesLibrary.Tests.dll -xml "$DATA/test-results.xml" -parallel none
    ;;
  start)
    [ -n "${2:-}" ] || { echo "usage: bash run.sh start FORM" >&2; exit 2; }
    build
    start_mariadb
    sql -e "SELECT 1 FROM information_schema.SCHEMATA WHERE SCHEMA_NAME='$DB_NAME'" | grep -q 1 || load_db
    start_sqlserver
    mono example/bin/Debug/FuturesExample.exe "$2"
    ;;
  *)
    echo "usage: bash run.sh test | bash run.sh start FORM" >&2
    exit 2
    ;;
esac
