#!/usr/bin/env bash
# Stand-in for the ERP's SQL Server: MariaDB from Debian's packages, started on this machine
# (127.0.0.1), with the database dorlatec, the user dorlatec (password dorlatec) and the tables of
# src/Esquema.sql, loaded when the database has none. Run as root.
set -euo pipefail
cd "$(dirname "$0")/.."
if ! command -v mariadbd > /dev/null; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mariadb-server
fi
# The program's SQL writes table names in any case, as SQL Server takes them.
printf '[mysqld]\nlower_case_table_names = 1\nbind-address = 127.0.0.1\n' > /etc/mysql/mariadb.conf.d/99-dorlatec.cnf
if [ "$(mariadb -N -e 'SELECT @@lower_case_table_names' 2> /dev/null)" != 1 ]; then
    service mariadb restart
fi
mariadb -e "CREATE DATABASE IF NOT EXISTS dorlatec;
            CREATE USER IF NOT EXISTS 'dorlatec'@'%' IDENTIFIED BY 'dorlatec';
            GRANT ALL ON dorlatec.* TO 'dorlatec'@'%';"
if [ "$(mariadb -N -e "SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = 'dorlatec'")" = 0 ]; then
    mariadb dorlatec < src/Esquema.sql
fi
