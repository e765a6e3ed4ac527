#!/usr/bin/env bash
# Starts what the programs and the tests need on 127.0.0.1: MariaDB (catdb, DSN CATDB), Xvfb, and every stand-in in stubs/.
# Source it (". .ci/services.sh") so that DISPLAY stays set.
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
export MONO_IOMAP=all
# MariaDB on 127.0.0.1:3306 with lower_case_table_names=1, database catdb from the shipped schema, system DSN CATDB.
if [ ! -f /etc/mysql/mariadb.conf.d/99-catdb.cnf ]; then
  printf '[mysqld]\nlower_case_table_names=1\nbind-address=127.0.0.1\nport=3306\n' > /etc/mysql/mariadb.conf.d/99-catdb.cnf
fi
if ! mysqladmin ping >/dev/null 2>&1; then
  (service mariadb start || service mysql start) >/tmp/mariadb-start.log 2>&1
  for i in $(seq 1 30); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
fi
if ! mysql -e "use catdb" >/dev/null 2>&1; then
  mysql -e "CREATE DATABASE catdb; CREATE USER IF NOT EXISTS 'cat'@'localhost' IDENTIFIED BY 'cat'; CREATE USER IF NOT EXISTS 'cat'@'127.0.0.1' IDENTIFIED BY 'cat'; GRANT ALL ON *.* TO 'cat'@'localhost'; GRANT ALL ON *.* TO 'cat'@'127.0.0.1'; FLUSH PRIVILEGES;"
  [ -f "$ROOT/CATSERVERDLL2Lib/catdb.sql" ] && mysql catdb < "$ROOT/CATSERVERDLL2Lib/catdb.sql"
fi
if ! grep -q '^\[CATDB\]' /etc/odbc.ini 2>/dev/null; then
  printf '[CATDB]\nDescription=CAT database (MariaDB)\nDriver=MariaDB Unicode\nServer=127.0.0.1\nPort=3306\nDatabase=catdb\nUser=cat\nPassword=cat\nOption=3\n' >> /etc/odbc.ini
fi
# The web service's own DSN, the name the console's Configure Web Services writes (WebServiceDSN), on the same database.
if ! grep -q '^\[CATAPIServices\]' /etc/odbc.ini 2>/dev/null; then
  printf '[CATAPIServices]\nDescription=CAT web-service database (MariaDB)\nDriver=MariaDB Unicode\nServer=127.0.0.1\nPort=3306\nDatabase=catdb\nUser=cat\nPassword=cat\nOption=3\n' >> /etc/odbc.ini
fi
if [ -z "$DISPLAY" ]; then
  Xvfb :99 -screen 0 1280x1024x24 >/tmp/xvfb.log 2>&1 &
  export DISPLAY=:99
fi
for s in "$ROOT"/stubs/*/start.sh; do
  [ -f "$s" ] && bash "$s"
done
