#!/usr/bin/env bash
# Starts the document-server stand-in on 127.0.0.1 (port DOCSERVER_PORT, 8089 by default) and
# waits until it answers; the program reaches it at http://127.0.0.1:8089/AxServicesInterface.asmx.
set -e
cd "$(dirname "$0")"
[ -f bin/DocServer.exe ] || dotnet build DocServer.csproj -v q
port=${DOCSERVER_PORT:-8089}
nohup mono bin/DocServer.exe "$port" > server.log 2>&1 &
echo $! > server.pid
for i in $(seq 1 30); do
  curl -s -o /dev/null "http://127.0.0.1:$port/" && exit 0
  sleep 1
done
echo "the document-server stand-in did not start; see stubs/DocServer/server.log" >&2
exit 1
