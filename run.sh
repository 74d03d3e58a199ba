#!/usr/bin/env bash
# Starts the program: the stand-in servers, then Fennorex under Mono (on a virtual display when
# there is none).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
bash stubs/start.sh
dotnet build -v q -nologo 001_Fennorex/src/Fennorex.vbproj >/dev/null
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :98 -screen 0 1280x800x24 &>/dev/null &
  export DISPLAY=:98
fi
mono 001_Fennorex/src/bin/Debug/net48/Fennorex.exe
