#!/usr/bin/env bash
# Creates the database s04banhang (or $S04_DB) and its user s04 on this machine's MariaDB (which must be running),
# then loads every .sql file of this folder in name order. Run as root (socket authentication).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
db=${S04_DB:-s04banhang}
mysql -uroot <<SQL
DROP DATABASE IF EXISTS $db;
CREATE DATABASE $db CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci;
CREATE USER IF NOT EXISTS 's04'@'localhost' IDENTIFIED BY 's04';
CREATE USER IF NOT EXISTS 's04'@'127.0.0.1' IDENTIFIED BY 's04';
GRANT ALL PRIVILEGES ON $db.* TO 's04'@'localhost';
GRANT ALL PRIVILEGES ON $db.* TO 's04'@'127.0.0.1';
GRANT SELECT ON mysql.proc TO 's04'@'localhost';
GRANT SELECT ON mysql.proc TO 's04'@'127.0.0.1';
FLUSH PRIVILEGES;
SQL
for f in "$here"/*.sql; do
  [ -e "$f" ] || continue
  mysql -uroot --default-character-set=utf8mb4 "$db" < "$f"
done
