#!/usr/bin/env bash
# Installs what is needed on a Debian machine (as root), starts MariaDB, loads the database,
# builds everything and runs the tests under Xvfb. The tests use a database of their own, s04test.
set -euo pipefail
cd "$(dirname "$0")"
bash ./install.sh
bash ./start-db.sh
S04_DB=s04test bash src/db/load.sh
dotnet build tests/S04BanHang.Tests -c Release -nologo -v q
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/S04BanHang.Tests -c Release --no-build -nologo
