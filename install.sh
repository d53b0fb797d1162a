#!/usr/bin/env bash
# Installs what this machine lacks (Debian packages; needs root) and builds everything.
set -euo pipefail
cd "$(dirname "$0")"
pkgs="mono-complete xvfb xauth x11-utils xdotool fonts-arphic-uming fonts-urw-base35 fp-utils xchm"
missing=$(for p in $pkgs; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi
dotnet build ImportCustData.slnx -nologo -v q
