#!/usr/bin/env bash
# Installs from Debian what the program needs and this machine lacks (as root): Mono, Xvfb,
# MariaDB, and fonts-liberation2, whose Arial-compatible font has the Vietnamese letters.
set -euo pipefail
need=""
for p in mono-complete xvfb xauth mariadb-server fonts-liberation2; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi
