#!/usr/bin/env bash
# Installs and builds, starts the SQL Server stand-in on a fresh data folder and runs all the
# tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
bash install.sh
data=$(mktemp -d)/data
bash stubs/SqlServer/start.sh "$data"
trap 'kill "$(cat "$data/server.pid")" 2>/dev/null || true' EXIT
export FONTCONFIG_FILE=$PWD/fonts.conf
xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test ImportCustData.slnx --no-build -nologo
