#!/usr/bin/env bash
# Builds the site and serves it on http://127.0.0.1:$PORT/loggedoutpopup.aspx (PORT defaults to 8080):
# fastcgi-mono-server4 on 127.0.0.1:$PORT+1 behind nginx, both in the foreground until Ctrl-C.
set -eu
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FASTCGI_PORT=$((PORT + 1))
dotnet build src/App.vbproj
if [ ! -f src/App_JScript/jquery-1.9.1.min.js ]; then
    mkdir -p src/App_JScript
    tarball=$(cd src/App_JScript && npm pack --silent jquery@1.9.1)
    tar -xzf "src/App_JScript/$tarball" -O package/jquery.min.js > src/App_JScript/jquery-1.9.1.min.js
    rm "src/App_JScript/$tarball"
fi
RUN=$(mktemp -d)
sed -e "s|@PORT@|$PORT|; s|@FASTCGI_PORT@|$FASTCGI_PORT|; s|@RUN@|$RUN|" nginx.conf > "$RUN/nginx.conf"
trap 'kill $(jobs -p) 2>/dev/null; wait; rm -rf "$RUN"' EXIT
trap 'exit 0' INT TERM
fastcgi-mono-server4 --applications=/:"$PWD/src" --socket=tcp:127.0.0.1:$FASTCGI_PORT --printlog &
nginx -e stderr -p "$RUN" -c "$RUN/nginx.conf" -g 'daemon off;' &
wait -n
