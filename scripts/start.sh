#!/usr/bin/env bash
# Builds the site and the SQL Server stand-in, then brings up MariaDB (loading db/ when the
# database is missing), the stand-in on 127.0.0.1:1433, the mail server on 127.0.0.1:2525 and the
# site (fastcgi-mono-server4 behind nginx) on 127.0.0.1:8080. --db-nueva loads db/ afresh.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
run=/tmp/branenor
mkdir -p "$run"

esperar() { # host port
  for _ in $(seq 1 120); do (exec 3<>"/dev/tcp/$1/$2") 2>/dev/null && return 0; sleep 0.5; done
  echo "start: nothing answers on $1:$2" >&2; return 1
}

dotnet build "$root/src/BraneNor.vbproj" -nologo -v q
dotnet build "$root/stubs/SqlServerStandIn/SqlServerStandIn.vbproj" -nologo -v q

mariadb -e "SELECT 1" >/dev/null 2>&1 || service mariadb start
[ "${1:-}" = "--db-nueva" ] && mariadb -e "DROP DATABASE IF EXISTS QVTA_FV"
if [ -z "$(mariadb -N -e "SHOW DATABASES LIKE 'QVTA_FV'")" ]; then
  mariadb -e "CREATE DATABASE QVTA_FV CHARACTER SET utf8mb4;
    CREATE USER IF NOT EXISTS 'brane'@'localhost' IDENTIFIED BY 'brane';
    CREATE USER IF NOT EXISTS 'brane'@'127.0.0.1' IDENTIFIED BY 'brane';
    GRANT ALL ON QVTA_FV.* TO 'brane'@'localhost'; GRANT ALL ON QVTA_FV.* TO 'brane'@'127.0.0.1';"
  mariadb QVTA_FV < "$root/db/schema.sql"
fi

"$root/scripts/stop.sh" --site-only
nohup dotnet "$root/stubs/SqlServerStandIn/bin/Debug/net10.0/SqlServerStandIn.dll" 1433 "Server=127.0.0.1;Port=3306" \
  > "$run/standin.log" 2>&1 & echo $! > "$run/standin.pid"
mkdir -p "$run/correo/tmp" "$run/correo/new" "$run/correo/cur"
nohup /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "$run/correo" \
  > "$run/smtp.log" 2>&1 & echo $! > "$run/smtp.pid"
PATH="$root/stubs:$PATH" MONO_IOMAP=all nohup fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 \
  > "$run/fastcgi.log" 2>&1 & echo $! > "$run/fastcgi.pid"
nginx -p "$root/" -c stubs/nginx.conf

esperar 127.0.0.1 1433; esperar 127.0.0.1 2525; esperar 127.0.0.1 9000; esperar 127.0.0.1 8080
echo "BraneNor: http://127.0.0.1:8080/Account/login.aspx"
