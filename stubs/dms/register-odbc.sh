#!/bin/bash
# Stands in for the IBM DB2 ODBC driver: registers Debian's psqlODBC (odbc-postgresql, unixODBC)
# in odbcinst.ini under the driver name that SIPS's DMS connection string asks for.
set -e
name="IBM DB2 ODBC DRIVER"
lib=$(dpkg -L odbc-postgresql | grep '/psqlodbcw\.so$')
if ! odbcinst -q -d -n "$name" >/dev/null 2>&1; then
    printf '[%s]\nDescription=PostgreSQL (psqlODBC) standing in for DB2\nDriver=%s\n' "$name" "$lib" | odbcinst -i -d -r >/dev/null
fi
