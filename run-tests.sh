#!/usr/bin/env bash
# Builds every project, starts the document-server stand-in, runs all tests (under Xvfb, with
# MONO_IOMAP=all for the code's backslash paths), then stops the stand-in.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build ScanPro.sln
bash stubs/DocServer/start.sh
trap 'kill $(cat stubs/DocServer/server.pid) 2>/dev/null || true' EXIT
# A hung window must not hold CI for its whole time.
MONO_IOMAP=all timeout 20m xvfb-run -a dotnet test ScanPro.sln --no-build --logger "console;verbosity=normal"
