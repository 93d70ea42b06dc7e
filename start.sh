#!/usr/bin/env bash
# Builds the site and serves it: fastcgi-mono-server4 runs src/ on 127.0.0.1:$FASTCGI_PORT (9000
# unless set), and nginx listens on 127.0.0.1:$PORT (8080 unless set) and hands it every request.
# Stopping this script (Ctrl-C) stops both.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
port=${PORT:-8080}
fastcgi_port=${FASTCGI_PORT:-9000}
dotnet build "$root/src/App.vbproj" -nologo -v quiet
run=$(mktemp -d)
chmod 755 "$run"
sed -e "s/__PORT__/$port/" -e "s/__FASTCGI_PORT__/$fastcgi_port/" "$root/nginx.conf" > "$run/nginx.conf"
trap 'kill $(jobs -p) 2>/dev/null; rm -rf "$run"' EXIT
trap 'exit 143' INT TERM
fastcgi-mono-server4 --applications=/:"$root/src" --socket=tcp:127.0.0.1:"$fastcgi_port" &
nginx -p "$run" -c "$run/nginx.conf" -g 'daemon off;' &
echo "Serving http://127.0.0.1:$port/preferences/screenoptionsremotesessions.aspx"
wait -n
