#!/usr/bin/env bash
# Configures this host for the suite (as root): the ODBC driver name 007 writes, MariaDB with
# lower_case_table_names=1 (before the obsanor database exists), the suite's locale de_DE.UTF-8
# (programs and tests run with LANG=de_DE.UTF-8; generated, the C library and X take it too).
set -euo pipefail
grep -q '^\[MySQL ODBC 5.3 ANSI Driver\]' /etc/odbcinst.ini 2>/dev/null || cat >> /etc/odbcinst.ini <<'INI'

[MySQL ODBC 5.3 ANSI Driver]
Description=MariaDB Connector/ODBC under the name the suite writes
Driver=libmaodbc.so
INI
mkdir -p /etc/mysql/mariadb.conf.d
printf '[mysqld]\nlower_case_table_names=1\n' > /etc/mysql/mariadb.conf.d/99-obsanor.cnf
sed -i 's/^# *de_DE.UTF-8 UTF-8/de_DE.UTF-8 UTF-8/' /etc/locale.gen
locale-gen >/dev/null
