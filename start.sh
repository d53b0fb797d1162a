#!/usr/bin/env bash
# Starts the program: the SQL Server stand-in first (loading the schema and the sample data on
# its first run, data in stubs/SqlServer/data), then the login window, under Xvfb where there is
# no desktop. Run install.sh once before.
set -euo pipefail
cd "$(dirname "$0")"
started=
if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
  bash stubs/SqlServer/start.sh
  started=$(cat stubs/SqlServer/data/server.pid)
fi
trap '[ -z "$started" ] || kill "$started"' EXIT
export FONTCONFIG_FILE=$PWD/fonts.conf MONO_HELP_VIEWER=xchm LANG=${LANG:-C.UTF-8}
cd 002_ImportCustData/src/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then mono ImportCustData.exe; else xvfb-run -a -s "-screen 0 1280x1024x24" mono ImportCustData.exe; fi
