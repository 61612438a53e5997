/* Stand-in for the "Microsoft Access Driver (*.mdb)" ODBC driver and the Access database engine
 * behind it, which cannot be had here. It hands all the work on to Debian's SQLite ODBC driver
 * (libsqliteodbc): this library is linked against it, so unixODBC finds every ODBC function that
 * is not defined here in that library. Only three are defined, to bridge what Access understands
 * and SQLite does not:
 *   SQLDriverConnect  the file is named by Dbq= (Access), by Database= for SQLite;
 *   SQLExecDirect,
 *   SQLPrepare        Access joins strings with &; outside quoted text it becomes || for SQLite.
 * Each calls the SQLite driver's own function of the same name. */
#include <dlfcn.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sql.h>
#include <sqlext.h>

/* The SQLite driver's own function NAME (SQLITE_ODBC is its path, set by stubs/setup.sh). */
static void *sqlite_function(const char *name)
{
    static void *library;
    if (!library)
        library = dlopen(SQLITE_ODBC, RTLD_LAZY);
    return dlsym(library, name);
}

/* A copy of TEXT (LENGTH bytes, or up to the null where it is SQL_NTS) with & outside quotes
 * turned into ||. */
static SQLCHAR *access_to_sqlite(const SQLCHAR *text, SQLINTEGER length)
{
    size_t n = length == SQL_NTS ? strlen((const char *)text) : (size_t)length;
    SQLCHAR *out = malloc(2 * n + 1), *o = out;
    int quoted = 0;
    for (size_t i = 0; i < n; i++) {
        if (text[i] == '\'')
            quoted = !quoted;
        if (text[i] == '&' && !quoted) {
            *o++ = '|';
            *o++ = '|';
        } else {
            *o++ = text[i];
        }
    }
    *o = 0;
    return out;
}

/* Hands a statement on to the SQLite driver's function NAME, with & turned into ||. */
static SQLRETURN hand_on_statement(const char *name, SQLHSTMT stmt, SQLCHAR *text, SQLINTEGER length)
{
    SQLRETURN (*function)(SQLHSTMT, SQLCHAR *, SQLINTEGER) = sqlite_function(name);
    SQLCHAR *sql = access_to_sqlite(text, length);
    SQLRETURN result = function(stmt, sql, SQL_NTS);
    free(sql);
    return result;
}

SQLRETURN SQL_API SQLExecDirect(SQLHSTMT stmt, SQLCHAR *text, SQLINTEGER length)
{
    return hand_on_statement("SQLExecDirect", stmt, text, length);
}

SQLRETURN SQL_API SQLPrepare(SQLHSTMT stmt, SQLCHAR *text, SQLINTEGER length)
{
    return hand_on_statement("SQLPrepare", stmt, text, length);
}

SQLRETURN SQL_API SQLDriverConnect(SQLHDBC dbc, SQLHWND window, SQLCHAR *in, SQLSMALLINT in_length,
                                   SQLCHAR *out, SQLSMALLINT out_max, SQLSMALLINT *out_length,
                                   SQLUSMALLINT completion)
{
    SQLRETURN (*driver_connect)(SQLHDBC, SQLHWND, SQLCHAR *, SQLSMALLINT, SQLCHAR *, SQLSMALLINT,
                                SQLSMALLINT *, SQLUSMALLINT) = sqlite_function("SQLDriverConnect");
    size_t n = in_length == SQL_NTS ? strlen((const char *)in) : (size_t)in_length;
    char *connect = malloc(3 * n + 1), *c = connect;
    for (size_t i = 0; i < n; i++) {
        if ((i == 0 || in[i - 1] == ';') && strncasecmp((const char *)in + i, "Dbq=", 4) == 0) {
            c = stpcpy(c, "Database=");
            i += 3;
        } else {
            *c++ = in[i];
        }
    }
    *c = 0;
    SQLRETURN result = driver_connect(dbc, window, (SQLCHAR *)connect, SQL_NTS, out, out_max,
                                      out_length, completion);
    free(connect);
    return result;
}
