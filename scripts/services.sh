#!/usr/bin/env bash
# Starts the services the suite needs: MariaDB (with the database user obsanor/obsanor) and
# Xvfb on display :99.
set -euo pipefail
service mariadb restart >/dev/null
mysql -e "CREATE USER IF NOT EXISTS 'obsanor'@'localhost' IDENTIFIED BY 'obsanor';
          GRANT ALL PRIVILEGES ON *.* TO 'obsanor'@'localhost' WITH GRANT OPTION;
          CREATE USER IF NOT EXISTS 'obsanor'@'127.0.0.1' IDENTIFIED BY 'obsanor';
          GRANT ALL PRIVILEGES ON *.* TO 'obsanor'@'127.0.0.1' WITH GRANT OPTION;"
if ! pgrep -x Xvfb >/dev/null; then
    (Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &)
    sleep 2
fi
