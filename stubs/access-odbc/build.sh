#!/usr/bin/env bash
# Builds the Access ODBC driver stand-in and registers it with unixODBC under the Access driver's
# name (needs gcc, unixodbc-dev and libsqliteodbc).
set -e
here=$(cd "$(dirname "$0")" && pwd)
drv=/usr/lib/$(gcc -print-multiarch)/odbc
name="Microsoft Access Driver (*.mdb)"
gcc -shared -fPIC -o "$here/libaccessodbc.so" "$here/access_odbc.c" -DSQLITE_DRIVER="\"$drv/libsqlite3odbc.so\"" -Wl,--no-as-needed -L"$drv" -l:libsqlite3odbc.so -Wl,-rpath,"$drv" -ldl
if ! odbcinst -q -d -n "$name" 2>/dev/null | grep -q "^Driver=$here/libaccessodbc.so"; then
  for _ in 1 2 3 4 5 6 7 8 9; do odbcinst -q -d -n "$name" >/dev/null 2>&1 && odbcinst -u -d -n "$name" >/dev/null 2>&1; done
  printf '[%s]\nDescription=Access driver stand-in over SQLite\nDriver=%s\n' "$name" "$here/libaccessodbc.so" > "$here/odbcinst.ini.part"
  odbcinst -i -d -f "$here/odbcinst.ini.part" >/dev/null
  rm -f "$here/odbcinst.ini.part"
fi
