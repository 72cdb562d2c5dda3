#!/usr/bin/env bash
# Builds and serves the site (server output in serve.log), runs the tests against it, then stops the server.
set -u
cd "$(dirname "$0")"
export PORT=${PORT:-8080}
bash serve.sh > serve.log 2>&1 &
server=$!
trap 'kill $server; wait $server' EXIT
for i in $(seq 120); do
    curl -sf -o /dev/null "http://127.0.0.1:$PORT/loggedoutpopup.aspx" && break
    sleep 1
done
dotnet test tests/Tests.vbproj
