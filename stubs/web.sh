#!/bin/sh
# Starts (or with "stop" stops) the web stand-in of stubs/nginx.conf for the run folder.
top=$(cd "$(dirname "$0")/.." && pwd)
run="$top/run"
mkdir -p "$run/nginx-tmp"
if [ -f "$run/nginx.pid" ] && kill -0 "$(cat "$run/nginx.pid")" 2>/dev/null; then
    [ "$1" = stop ] && kill "$(cat "$run/nginx.pid")" && rm -f "$run/nginx.pid"
    exit 0
fi
[ "$1" = stop ] && exit 0
sed "s#@WEB@#$top/stubs/web#g; s#@RUN@#$run#g" "$top/stubs/nginx.conf" > "$run/nginx.conf"
nginx -c "$run/nginx.conf" -p "$run" 2>/dev/null
