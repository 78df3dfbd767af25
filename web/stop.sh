#!/usr/bin/env bash
# Stops what web/start.sh started.
run=$(cd "$(dirname "$0")" && pwd)/run
[ -f "$run/nginx.pid" ] && nginx -p "$run/" -c "$run/../nginx.conf" -s stop 2>/dev/null
for p in fastcgi outsidesites; do
  if [ -f "$run/$p.pid" ]; then
    pid=$(cat "$run/$p.pid"); kill "$pid" 2>/dev/null
    for i in $(seq 1 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.2; done
    rm -f "$run/$p.pid"
  fi
done
exit 0
