#!/usr/bin/env bash
# Installs what is missing (Mono, Xvfb, MariaDB), starts MariaDB on 127.0.0.1 and makes the
# database user of src/App.config (erp/erp, owner of database erp).
set -euo pipefail
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v mariadbd >/dev/null; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth mariadb-server >/dev/null
fi
mysqladmin ping --silent 2>/dev/null || service mariadb start
mysql -uroot -e "CREATE USER IF NOT EXISTS 'erp'@'localhost' IDENTIFIED BY 'erp';
  CREATE USER IF NOT EXISTS 'erp'@'127.0.0.1' IDENTIFIED BY 'erp';
  GRANT ALL ON erp.* TO 'erp'@'localhost'; GRANT ALL ON erp.* TO 'erp'@'127.0.0.1';"
