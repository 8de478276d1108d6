#!/usr/bin/env bash
# Installs what is needed on a Debian machine (as root), starts MariaDB, loads the database,
# builds everything and runs the tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
bash ./install.sh
bash ./start-db.sh
bash src/db/load.sh
dotnet build tests/S04BanHang.Tests -c Release -nologo -v q
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/S04BanHang.Tests -c Release --no-build -nologo
