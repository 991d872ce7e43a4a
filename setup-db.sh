#!/bin/bash
# Creates the MariaDB database of S01 Kho on this machine: the database s01kho and the user
# s01kho@127.0.0.1, the catalogue stand-in tables (stubs/Database) and the module's schema
# (src/Database). Run as root with MariaDB started; it drops and recreates the database.
set -e
cd "$(dirname "$0")"
mariadb -e "DROP DATABASE IF EXISTS s01kho; CREATE DATABASE s01kho CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci;
  CREATE USER IF NOT EXISTS 's01kho'@'127.0.0.1' IDENTIFIED BY 's01kho'; GRANT ALL ON s01kho.* TO 's01kho'@'127.0.0.1';"
mariadb s01kho < stubs/Database/catalogue.sql
mariadb s01kho < src/Database/S01Kho.sql
