#!/usr/bin/env bash
# Stops what scripts/start.sh started; MariaDB too, unless --site-only.
root=$(cd "$(dirname "$0")/.." && pwd)
run=/tmp/branenor
[ -f "$run/nginx.pid" ] && nginx -p "$root/" -c stubs/nginx.conf -s stop 2>/dev/null
for p in fastcgi smtp standin; do
  [ -f "$run/$p.pid" ] && kill "$(cat "$run/$p.pid")" 2>/dev/null
  rm -f "$run/$p.pid"
done
[ "${1:-}" = "--site-only" ] || service mariadb stop >/dev/null 2>&1
exit 0
