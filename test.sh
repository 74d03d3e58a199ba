#!/usr/bin/env bash
# Builds everything and runs every test.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
bash stubs/start.sh
# The forms need a display.
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :97 -screen 0 1280x800x24 &>/dev/null &
  export DISPLAY=:97
fi
dotnet test Fennorex.sln
