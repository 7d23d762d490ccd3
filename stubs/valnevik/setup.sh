#!/bin/sh
# Stand-in for the VALNEVIK company file and ODBC driver: the setup.
# The VALNEVIK accounting program and its ODBC driver cannot run here. This registers Debian's SQLite
# ODBC driver (package libsqliteodbc) with unixODBC under the VALNEVIK driver name, names a DSN for a
# company file, and makes that company file (a SQLite database) from company-schema.sql when it
# does not exist yet, loading any further SQL files given after it.
#
#   setup.sh CONFIG_DIR COMPANY_FILE [SQL_FILE...]
#
# writes CONFIG_DIR/odbcinst.ini and CONFIG_DIR/odbc.ini. The caller then exports
#   ODBCSYSINI=CONFIG_DIR  ODBCINI=CONFIG_DIR/odbc.ini
# and sets the program's VALNEVIK connection to Direct with the company file COMPANY_FILE,
# or to DSN with the DSN name ValnevikCompany.
set -e

DRIVER_NAME="VALNEVIK ODBC Driver"
DSN_NAME="ValnevikCompany"

if [ $# -lt 2 ]; then
    echo "usage: $0 CONFIG_DIR COMPANY_FILE [SQL_FILE...]" >&2
    exit 2
fi

STUB_DIR=$(cd "$(dirname "$0")" && pwd)
mkdir -p "$1"
CONFIG_DIR=$(cd "$1" && pwd)
mkdir -p "$(dirname "$2")"
COMPANY_FILE=$(cd "$(dirname "$2")" && pwd)/$(basename "$2")
shift 2

# The driver library's folder depends on the machine (x86_64-linux-gnu, aarch64-linux-gnu, ...).
DRIVER_LIB=$(ls /usr/lib/*/odbc/libsqlite3odbc.so /usr/lib/odbc/libsqlite3odbc.so 2>/dev/null | head -n 1)
if [ -z "$DRIVER_LIB" ]; then
    echo "libsqlite3odbc.so not found: install the Debian package libsqliteodbc" >&2
    exit 1
fi

cat > "$CONFIG_DIR/odbcinst.ini" <<INI
[$DRIVER_NAME]
Description=Stand-in for VALNEVIK's ODBC driver (SQLite ODBC driver)
Driver=$DRIVER_LIB
Setup=$DRIVER_LIB
INI

cat > "$CONFIG_DIR/odbc.ini" <<INI
[$DSN_NAME]
Description=Stand-in for a VALNEVIK company file
Driver=$DRIVER_NAME
Database=$COMPANY_FILE
INI

export ODBCSYSINI="$CONFIG_DIR"
export ODBCINI="$CONFIG_DIR/odbc.ini"

if [ ! -f "$COMPANY_FILE" ]; then
    # isql (unixODBC) runs each file through the driver itself. Its line mode ends a statement at
    # a blank line, so comment and blank lines are left out.
    for SQL_FILE in "$STUB_DIR/company-schema.sql" "$@"; do
        ISQL_OUT=$(sed -e '/^[[:space:]]*--/d' -e '/^[[:space:]]*$/d' "$SQL_FILE" | isql -b -n "$DSN_NAME" 2>&1)
        if echo "$ISQL_OUT" | grep -q "ERROR"; then
            echo "$ISQL_OUT" >&2
            rm -f "$COMPANY_FILE"
            exit 1
        fi
    done
    echo "Created company file $COMPANY_FILE"
fi

echo "export ODBCSYSINI=$CONFIG_DIR ODBCINI=$CONFIG_DIR/odbc.ini"
