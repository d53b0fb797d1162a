#!/usr/bin/env bash
# Installs and builds, starts the SQL Server stand-in on a fresh data folder and runs all the
# tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
bash install.sh
data=$(mktemp -d)/data
bash stubs/SqlServer/start.sh "$data"
n=90
while [ -e /tmp/.X$n-lock ]; do n=$((n + 1)); done
Xvfb :$n -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
xvfb=$!
trap 'kill "$(cat "$data/server.pid")" $xvfb 2>/dev/null || true' EXIT
export DISPLAY=:$n FONTCONFIG_FILE=$PWD/fonts.conf
for i in $(seq 1 50); do xdpyinfo >/dev/null 2>&1 && break; sleep 0.2; done
dotnet test ImportCustData.slnx --no-build -nologo
