#!/usr/bin/env bash
# Builds everything and runs every test.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
bash stubs/start.sh
dotnet test Fennorex.sln
