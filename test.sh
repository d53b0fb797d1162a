#!/usr/bin/env bash
# Installs and builds, starts the SQL Server stand-in on a fresh data folder and runs all the
# tests under Xvfb (on a display it picks itself, kept up between clients) in a UTF-8 locale.
set -euo pipefail
cd "$(dirname "$0")"
bash install.sh
data=$(mktemp -d)/data
bash stubs/SqlServer/start.sh "$data"
Xvfb -displayfd 3 -noreset -screen 0 1280x1024x24 -nolisten tcp 3>"$data/display" 2>"$data/xvfb.log" &
xvfb=$!
trap 'kill "$(cat "$data/server.pid")" $xvfb 2>/dev/null || true' EXIT
for i in $(seq 1 50); do [ -s "$data/display" ] && break; sleep 0.2; done
export DISPLAY=:$(cat "$data/display") FONTCONFIG_FILE=$PWD/fonts.conf LC_ALL=C.UTF-8
xdpyinfo >/dev/null || { cat "$data/xvfb.log"; exit 1; }
dotnet test ImportCustData.slnx --no-build -nologo
