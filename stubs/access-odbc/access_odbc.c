/* Stand-in for the Microsoft Access ODBC driver, which can't be had here. It is a shim over
   Debian's SQLite ODBC driver: SQLDriverConnect rewrites the Access "DBQ=<file>" into SQLite's
   "Database=<file>" (backslashes in the file name become slashes) and hands the call on. Every
   other ODBC function is the SQLite driver's own, found through the link to it. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <string.h>
#include <sql.h>
#include <sqlext.h>

/* SQLITE_DRIVER, the SQLite driver's full path, is handed in by build.sh. */

typedef SQLRETURN (*connect_fn)(SQLHDBC, SQLHWND, SQLCHAR *, SQLSMALLINT, SQLCHAR *, SQLSMALLINT, SQLSMALLINT *, SQLUSMALLINT);

SQLRETURN SQL_API SQLDriverConnect(SQLHDBC dbc, SQLHWND hwnd, SQLCHAR *in, SQLSMALLINT inLen, SQLCHAR *out, SQLSMALLINT outMax, SQLSMALLINT *outLen, SQLUSMALLINT completion)
{
    char conn[4096] = "";
    size_t n = (inLen == SQL_NTS) ? strlen((char *)in) : (size_t)inLen;
    char *p, *end;
    if (n >= sizeof(conn) - 16) n = sizeof(conn) - 17;
    memcpy(conn, in, n);
    conn[n] = '\0';
    if ((p = strcasestr(conn, "DBQ=")) != NULL) {
        memmove(p + 9, p + 4, strlen(p + 4) + 1);
        memcpy(p, "Database=", 9);
        end = strchr(p, ';');
        for (p += 9; *p && (end == NULL || p < end); p++)
            if (*p == '\\') *p = '/';
    }
    connect_fn real = (connect_fn)dlsym(dlopen(SQLITE_DRIVER, RTLD_NOW), "SQLDriverConnect");
    return real(dbc, hwnd, (SQLCHAR *)conn, SQL_NTS, out, outMax, outLen, completion);
}
