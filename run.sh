#!/usr/bin/env bash
# Starts the program on this machine (Debian, as root): installs what is missing, builds the
# program when a source is newer than the exe, starts MariaDB, loads the database only when it has
# no tables yet (a database with data is kept) and runs the exe under Mono, under xvfb-run when
# there is no display.
set -euo pipefail
cd "$(dirname "$0")"
bash ./install.sh
out=src/bin/Release/net48
if [ ! -f "$out/S04BanHang.exe" ] || [ -n "$(find src stubs -path '*/bin' -prune -o -path '*/obj' -prune -o -type f -newer "$out/S04BanHang.exe" -print -quit)" ]; then
  dotnet build src/S04BanHang.vbproj -c Release -nologo -v q
fi
bash ./start-db.sh
db=$(sed -n 's/.*Database=\([^;"]*\).*/\1/p' "$out/S04BanHang.exe.config")
if [ -z "$(mysql -uroot -N -e "select 1 from information_schema.TABLES where TABLE_SCHEMA = '$db' limit 1")" ]; then
  S04_DB=$db bash src/db/load.sh
fi
cd "$out"
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono S04BanHang.exe
fi
exec mono S04BanHang.exe
