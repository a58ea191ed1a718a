#!/bin/bash
# Starts (or stops) what the form needs on this machine: MariaDB with the schema and sample data,
# the FTP server that takes uploaded documents and a web server that serves them back.
# Usage: scripts/services.sh start|stop
set -e
ROOT=$(cd "$(dirname "$0")/.." && pwd)
RUN=${GLVOUCHER_RUN:-/tmp/glvoucher}
DB_PORT=3317 FTP_PORT=2121 WEB_PORT=8021
SOCK=$RUN/mysqld.sock

stop() {
  for p in mysqld ftp web; do
    [ -f "$RUN/$p.pid" ] && kill "$(cat "$RUN/$p.pid")" 2>/dev/null || true
    rm -f "$RUN/$p.pid"
  done
  sleep 1
}

start() {
  stop
  rm -rf "$RUN" && mkdir -p "$RUN/ftp"
  chown mysql "$RUN"
  mysql_install_db --user=mysql --datadir="$RUN/db" --auth-root-authentication-method=socket >"$RUN/install.log" 2>&1
  mysqld --user=mysql --datadir="$RUN/db" --socket="$SOCK" --port=$DB_PORT --bind-address=127.0.0.1 \
    --pid-file="$RUN/mysqld.pid" --skip-log-bin >"$RUN/mysqld.log" 2>&1 &
  for i in $(seq 60); do mysqladmin -S "$SOCK" -u root ping >/dev/null 2>&1 && break; sleep 0.5; done
  mysql -S "$SOCK" -u root <<SQL
delete from mysql.global_priv where user='';
flush privileges;
create database glvoucher;
create user 'glvoucher'@'localhost' identified by 'glvoucher';
create user 'glvoucher'@'%' identified by 'glvoucher';
grant all on glvoucher.* to 'glvoucher'@'localhost';
grant all on glvoucher.* to 'glvoucher'@'%';
SQL
  mysql -S "$SOCK" -u root glvoucher <"$ROOT/src/db/schema.sql"
  mysql -S "$SOCK" -u root glvoucher <"$ROOT/src/db/sample.sql"
  /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p $FTP_PORT -w -d "$RUN/ftp" -u glvoucher -P glvoucher >"$RUN/ftp.log" 2>&1 &
  echo $! >"$RUN/ftp.pid"
  /usr/bin/python3 -m http.server $WEB_PORT --bind 127.0.0.1 --directory "$RUN/ftp" >"$RUN/web.log" 2>&1 &
  echo $! >"$RUN/web.pid"
  sleep 1
  echo "MariaDB on 127.0.0.1:$DB_PORT, FTP on 127.0.0.1:$FTP_PORT, documents on http://127.0.0.1:$WEB_PORT/"
}

"${1:-start}"
