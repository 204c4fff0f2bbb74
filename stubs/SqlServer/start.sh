#!/usr/bin/env bash
# Stand-in for SQL Server (see README): builds if needed and starts the TDS-on-SQLite server in the background.
#   stubs/SqlServer/start.sh        start (port from SQLSTANDIN_PORT, default 14330; data in SQLSTANDIN_DATA, default stubs/SqlServer/data)
#   stubs/SqlServer/start.sh stop   stop the server this script started on that port
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
port="${SQLSTANDIN_PORT:-14330}"
data="${SQLSTANDIN_DATA:-$here/data}"
run="${TMPDIR:-/tmp}"
pidfile="$run/sqlstandin-$port.pid"
log="$run/sqlstandin-$port.log"
dll="$here/bin/Debug/net10.0/SqlServer.dll"

listening() { (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; }

if [ "${1:-}" = "stop" ]; then
  if [ -f "$pidfile" ]; then
    pid="$(cat "$pidfile")"
    kill "$pid" 2>/dev/null || true
    for _ in $(seq 1 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
    kill -9 "$pid" 2>/dev/null || true
    rm -f "$pidfile"
    echo "SQL Server stand-in on port $port stopped"
  fi
  exit 0
fi

if listening; then
  echo "SQL Server stand-in: port $port already accepts connections"
  exit 0
fi

if [ ! -f "$dll" ] || [ -n "$(find "$here" -maxdepth 1 \( -name '*.cs' -o -name '*.csproj' \) -newer "$dll" -print -quit)" ]; then
  dotnet build "$here/SqlServer.csproj" -v q -nologo >&2
fi

mkdir -p "$data"
nohup dotnet "$dll" "$port" "$data" >>"$log" 2>&1 &
echo $! >"$pidfile"
for _ in $(seq 1 300); do
  if listening; then echo "SQL Server stand-in listening on 127.0.0.1:$port (data $data, log $log)"; exit 0; fi
  if ! kill -0 "$(cat "$pidfile")" 2>/dev/null; then break; fi
  sleep 0.1
done
echo "SQL Server stand-in did not start; see $log" >&2
cat "$log" >&2 || true
exit 1
