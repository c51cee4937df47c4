#!/bin/bash
# Builds ConsultaReniec and runs its tests under Mono against a local MariaDB: installs the
# packages, registers the ODBC driver that BaseDatos names, starts MariaDB and loads the schema.
set -e
cd "$(dirname "$0")/.."
PAQUETES="mono-complete unixodbc odbc-mariadb mariadb-server mariadb-client"
dpkg -s $PAQUETES >/dev/null 2>&1 || { apt-get update && apt-get install -y $PAQUETES; }

# The connection string in BaseDatos asks for "MySQL ODBC 3.51 Driver": MariaDB's connector.
printf '[MySQL ODBC 3.51 Driver]\nDriver=%s\n' "$(dpkg -L odbc-mariadb | grep '/libmaodbc\.so$')" |
    odbcinst -i -d -r >/dev/null

# SERVER.txt points at the default socket; the connection string logs in as root/YOUR_PASSWORD.
mariadb-admin ping >/dev/null 2>&1 || service mariadb start
mariadb -e "ALTER USER root@localhost IDENTIFIED VIA unix_socket OR mysql_native_password USING PASSWORD('YOUR_PASSWORD')"
mariadb < src/dbeccom.sql

dotnet build tests/ConsultaReniec.Tests.vbproj
cd tests/bin/Debug/net48
MONO_IOMAP=all mono xunit.console.exe ConsultaReniec.Tests.dll
