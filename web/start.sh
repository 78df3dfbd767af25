#!/usr/bin/env bash
# Starts the web host on http://localhost/ (/GPS, /Meteo, /WebServicesP2) and the stand-in for the
# two outside sites that WebServicesP2 reads. Build first (dotnet build MeteoTracker.slnx).
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
run=$root/web/run
mkdir -p "$run/tmp"
# The stand-in answers as an HTTP proxy for www.lachainemeteo.com and shop.barnesandnoble.com.
nohup mono "$root/stubs/OutsideSites/bin/OutsideSites.exe" 8099 > "$run/outsidesites.log" 2>&1 &
echo $! > "$run/outsidesites.pid"
export http_proxy=http://127.0.0.1:8099/ no_proxy=localhost,127.0.0.1
nohup fastcgi-mono-server4 \
  /applications=/GPS:"$root/013_gps/src",/Meteo:"$root/014_meteo/src",/WebServicesP2:"$root/016_WebServicesP2/src/WebServicesP2" \
  /socket=tcp:127.0.0.1:9000 > "$run/fastcgi.log" 2>&1 &
echo $! > "$run/fastcgi.pid"
nginx -p "$run/" -c "$root/web/nginx.conf"
for i in $(seq 1 60); do
  curl -sf -o /dev/null http://localhost/GPS/GPSInfo.asmx && exit 0
  sleep 1
done
echo "web host did not answer" >&2; exit 1
