#!/usr/bin/env bash
# Creates the database (default "servicios") and its user, then loads the schema and start rows.
# Usage: sudo bash db/setup.sh [database]   (run as a MariaDB administrator, e.g. root)
set -euo pipefail
db=${1:-servicios}
here=$(cd "$(dirname "$0")" && pwd)
mysql -uroot <<SQL
DROP DATABASE IF EXISTS \`$db\`;
CREATE DATABASE \`$db\` CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
CREATE USER IF NOT EXISTS 'servicios'@'localhost' IDENTIFIED BY 'servicios';
CREATE USER IF NOT EXISTS 'servicios'@'127.0.0.1' IDENTIFIED BY 'servicios';
GRANT ALL PRIVILEGES ON \`$db\`.* TO 'servicios'@'localhost';
GRANT ALL PRIVILEGES ON \`$db\`.* TO 'servicios'@'127.0.0.1';
SQL
cat "$here"/schema/*.sql "$here"/datos.sql | mysql -uroot "$db"
echo "database $db ready"
