#!/usr/bin/env bash
# Starts ScanPro under Mono (MONO_IOMAP=all for the code's backslash paths), under Xvfb when there
# is no display, with the document-server stand-in running.
set -euo pipefail
cd "$(dirname "$0")"
[ -f build/bin/ScanPro/Debug/net48/ScanPro.exe ] || dotnet build ScanPro.sln
curl -s -o /dev/null http://127.0.0.1:8089/ || bash stubs/DocServer/start.sh
export MONO_IOMAP=all
export PATH="$PWD/stubs/notepad:$PATH"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono build/bin/ScanPro/Debug/net48/ScanPro.exe "$@"
fi
exec mono build/bin/ScanPro/Debug/net48/ScanPro.exe "$@"
