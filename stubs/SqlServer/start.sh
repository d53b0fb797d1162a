#!/bin/bash
# Stand-in for SQL Server, used because no SQL Server can be had on this machine.
# Starts it in the background on 127.0.0.1 (port $SQLSERVER_PORT, default 1433) and waits until
# the port accepts. Usage: start.sh [dataDir]   (default: stubs/SqlServer/data)
# On the first run (dataDir missing) it loads the program's schema and the sample data first.
# Needs a built stand-in (dotnet build stubs/SqlServer/SqlServer.vbproj).
# The server's pid is printed and written to <dataDir>/server.pid; stop it with kill.
set -e
here=$(cd "$(dirname "$0")" && pwd)
data=${1:-$here/data}
port=${SQLSERVER_PORT:-1433}
dll=$(ls -t "$here"/bin/*/net10.0/SqlServer.dll 2>/dev/null | head -n 1)
if [ -z "$dll" ]; then echo "start.sh: build the stand-in first: dotnet build $here/SqlServer.vbproj" >&2; exit 1; fi

if (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
  echo "start.sh: something already listens on 127.0.0.1:$port (stop it first, e.g. kill \$(cat $data/server.pid))" >&2; exit 1
fi

if [ ! -d "$data" ]; then
  tmp="$data.loading"
  rm -rf "$tmp"; mkdir -p "$tmp"
  timeout 120 dotnet "$dll" load "$tmp" CustData "$here/../../002_ImportCustData/src/Database/ImportCustData.sql"
  timeout 120 dotnet "$dll" load "$tmp" CustData "$here/sample/CustData.sql"
  timeout 120 dotnet "$dll" load "$tmp" SampleSource "$here/sample/SampleSource.sql"
  mv "$tmp" "$data"
fi

nohup dotnet "$dll" serve "$data" "$port" > "$data/server.log" 2>&1 < /dev/null &
pid=$!
echo "$pid" > "$data/server.pid"
for i in $(seq 1 150); do
  if ! kill -0 "$pid" 2>/dev/null; then
    echo "start.sh: the stand-in stopped; see $data/server.log:" >&2; cat "$data/server.log" >&2; exit 1
  fi
  if (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
    echo "SQL Server stand-in pid $pid on 127.0.0.1:$port (data: $data)"
    exit 0
  fi
  sleep 0.2
done
echo "start.sh: port $port not accepting after 30 s; stopping pid $pid" >&2
kill "$pid" 2>/dev/null || true
exit 1
