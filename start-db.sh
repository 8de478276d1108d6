#!/usr/bin/env bash
# Starts this machine's MariaDB if it isn't running.
set -euo pipefail
if ! mysqladmin -uroot status >/dev/null 2>&1; then
  service mariadb start >/dev/null 2>&1 || service mysql start >/dev/null
fi
