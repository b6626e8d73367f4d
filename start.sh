#!/usr/bin/env bash
# Starts the program: the SQL Server stand-in first (schema and sample data) unless it is already
# listening on 127.0.0.1:14330, then LORVAVEX.exe with the arguments given
# (e.g. `./start.sh demo demo` or `./start.sh demo demo BACKUP 1`).
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
bin="$root/LORVAVEX/src/bin/Debug/net48"
[ -f "$bin/LORVAVEX.exe" ] || dotnet build "$root/LORVAVEX.sln" -nologo -v q
export MONO_IOMAP=all
if ! (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null; then
  mkdir -p "$root/data"
  nohup mono "$root/stubs/SqlServer/bin/Debug/net48/SqlServerStandIn.exe" --port 14330 --data "$root/data" --db lorvavex \
    --script "$bin/Lorvavex.sql" --script "$root/stubs/SqlServer/SampleData.sql" > "$root/data/server.log" 2>&1 &
  for _ in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null && break; sleep 0.2; done
fi
cd "$bin"
exec mono LORVAVEX.exe "$@"
