#!/bin/sh
# Starts the MariaDB server of this machine (Debian's mariadb-server) if it is not running, and
# makes the user that the connection tests log in with.
service mariadb status >/dev/null 2>&1 || service mariadb start >/dev/null
mysql -e "CREATE USER IF NOT EXISTS 'rails'@'localhost' IDENTIFIED BY 'railspw'; CREATE USER IF NOT EXISTS 'rails'@'127.0.0.1' IDENTIFIED BY 'railspw';"
