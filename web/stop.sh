#!/usr/bin/env bash
# Stops what web/start.sh started.
run=$(cd "$(dirname "$0")" && pwd)/run
[ -f "$run/nginx.pid" ] && nginx -p "$run/" -c "$run/../nginx.conf" -s stop
for p in fastcgi outsidesites; do
  [ -f "$run/$p.pid" ] && kill "$(cat "$run/$p.pid")" 2>/dev/null
  rm -f "$run/$p.pid"
done
exit 0
