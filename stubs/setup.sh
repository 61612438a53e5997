#!/usr/bin/env bash
# Sets up the stand-in for the Access ODBC driver (stubs/access_odbc.c) in stubs/build: builds
# the driver against Debian's SQLite ODBC driver, registers it in an odbcinst.ini for
# ODBCSYSINI=stubs/build, and makes the example database example.mdb from stubs/schema.sql
# where there is none yet.
set -euo pipefail
stubs="$(cd "$(dirname "$0")" && pwd)"
build="$stubs/build"
sqlite_odbc="/usr/lib/$(gcc -print-multiarch)/odbc/libsqlite3odbc.so"
mkdir -p "$build"
gcc -shared -fPIC -o "$build/libaccessodbc.so" "$stubs/access_odbc.c" -DSQLITE_ODBC="\"$sqlite_odbc\"" \
    -Wl,--no-as-needed,-rpath,"$(dirname "$sqlite_odbc")" "$sqlite_odbc" -ldl
printf '[Microsoft Access Driver (*.mdb)]\nDriver=%s\n' "$build/libaccessodbc.so" > "$build/odbcinst.ini"
[ -e "$build/example.mdb" ] && exit 0
sqlite3 "$build/example.mdb" < "$stubs/schema.sql"
sqlite3 "$build/example.mdb" "INSERT INTO mw_Project (UnitsNo) VALUES (5);
    INSERT INTO m_CFGVersion (Major_Version, Minor_Version, Release, Build) VALUES (2008, 1, 0, 123);"
