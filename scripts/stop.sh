#!/usr/bin/env bash
# Stops the servers that scripts/start.sh started for the database $1 (default doctemplate).
cd "$(dirname "$0")/.."
RUN=$PWD/.run/${1:-doctemplate}
[ -f "$RUN/nginx/nginx.pid" ] && kill "$(cat "$RUN/nginx/nginx.pid")" 2>/dev/null
[ -f "$RUN/fastcgi.pid" ] && kill "$(cat "$RUN/fastcgi.pid")" 2>/dev/null
rm -f "$RUN/nginx/nginx.pid" "$RUN/fastcgi.pid"
sleep 1
true
