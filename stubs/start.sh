#!/usr/bin/env bash
# Starts what the program and the tests need: PostgreSQL with the two databases, the SQL Server
# stand-in (stubs/SqlServer) on 127.0.0.1:14330 and the web services stand-in (stubs/WebApi) on
# 127.0.0.1:14380. Run as root.
set -euo pipefail
cd "$(dirname "$0")"
pg_ctlcluster 15 main start &>/dev/null || pg_ctlcluster 15 main status >/dev/null
bash SqlServer/db/setup.sh
start() { # name port
  dotnet build -c Release -v q -nologo $1/$1.vbproj >/dev/null
  if [ -f /tmp/fennorex-$1.pid ]; then
    old=$(cat /tmp/fennorex-$1.pid); kill "$old" 2>/dev/null || true
    while kill -0 "$old" 2>/dev/null; do sleep 0.1; done
  fi
  nohup dotnet $1/bin/Release/net10.0/$1.dll $2 >/tmp/fennorex-$1.log 2>&1 &
  echo $! >/tmp/fennorex-$1.pid
  for _ in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/$2) 2>/dev/null && return 0; sleep 0.2; done
  echo "$1 stand-in did not start; see /tmp/fennorex-$1.log" >&2; exit 1
}
start SqlServer 14330
start WebApi 14380
