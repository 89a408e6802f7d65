/* Stand-in for the Microsoft Text Driver (*.txt; *.csv), the Windows ODBC driver that
 * BulkUserUpload.aspx.vb opens with "Driver={Microsoft Text Driver (*.txt; *.csv)};Dbq=<folder>".
 * A unixODBC driver (Unicode entry points, as Mono's System.Data.Odbc calls them) that runs
 * "select * from [<file>]" by reading <folder>/<file> as CSV: the first line holds the column names,
 * fields may be quoted ("" is a quote, commas and line breaks inside quotes are data), an empty
 * field is NULL. Only the calls OdbcDataAdapter.Fill makes are here. Built by build.sh. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sql.h>
#include <sqlext.h>

typedef struct { char state[6], msg[300]; } Diag;
typedef struct { Diag d; } Env;
typedef struct { Diag d; char dir[4096]; } Dbc;
typedef struct {
    Diag d; Dbc *dbc;
    char *buf, **names, **cells;   /* cells: nrow * ncol, NULL for an empty field */
    int ncol, nrow, cur, col;
    long off;                      /* UTF-16 units of column col already given; -1 when all given */
} Stmt;

static SQLRETURN fail(Diag *d, const char *state, const char *msg, const char *arg)
{
    strcpy(d->state, state);
    snprintf(d->msg, sizeof d->msg, "[TextOdbc]%s%s", msg, arg ? arg : "");
    return SQL_ERROR;
}

/* UTF-16 (SQL_NTS or a length in units) to a malloc'd UTF-8 string */
static char *utf8(const SQLWCHAR *s, long n)
{
    if (n == SQL_NTS) for (n = 0; s[n]; n++) ;
    char *r = malloc(n * 3 + 1), *o = r;
    for (long i = 0; i < n; i++) {
        unsigned c = s[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n) c = 0x10000 + ((c - 0xD800) << 10) + (s[++i] - 0xDC00);
        if (c < 0x80) *o++ = c;
        else if (c < 0x800) { *o++ = 0xC0 | c >> 6; *o++ = 0x80 | (c & 63); }
        else if (c < 0x10000) { *o++ = 0xE0 | c >> 12; *o++ = 0x80 | (c >> 6 & 63); *o++ = 0x80 | (c & 63); }
        else { *o++ = 0xF0 | c >> 18; *o++ = 0x80 | (c >> 12 & 63); *o++ = 0x80 | (c >> 6 & 63); *o++ = 0x80 | (c & 63); }
    }
    *o = 0;
    return r;
}

/* UTF-8 to UTF-16 (a byte that is not UTF-8 is taken as Latin-1); writes at most max units, returns the count */
static long utf16(const char *s, SQLWCHAR *d, long max)
{
    const unsigned char *p = (const unsigned char *)s;
    long n = 0;
    while (*p) {
        unsigned c = *p, k = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0, i;
        for (i = 1; i <= k && (p[i] & 0xC0) == 0x80; i++) ;
        if (k && i > k) { c &= 0x3F >> k; for (i = 1; i <= k; i++) c = c << 6 | (p[i] & 63); p += k + 1; }
        else p++;
        if (c >= 0x10000) { if (n < max) d[n] = 0xD800 + ((c - 0x10000) >> 10); n++; c = 0xDC00 + (c & 0x3FF); }
        if (n < max) d[n] = c;
        n++;
    }
    return n;
}

/* a string attribute in a buffer of cb bytes; *len gets its length in bytes */
static SQLRETURN wstr(Diag *d, const char *s, SQLPOINTER buf, long cb, void *len, int lenIsInt)
{
    long n = utf16(s, NULL, 0), k = cb / 2 - 1;
    if (buf && k >= 0) { utf16(s, buf, k); ((SQLWCHAR *)buf)[n < k ? n : k] = 0; }
    if (len) { if (lenIsInt) *(SQLINTEGER *)len = n * 2; else *(SQLSMALLINT *)len = n * 2; }
    if (buf && n > k) { strcpy(d->state, "01004"); strcpy(d->msg, "[TextOdbc]String data, right truncated"); return SQL_SUCCESS_WITH_INFO; }
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLAllocHandle(SQLSMALLINT type, SQLHANDLE in, SQLHANDLE *out)
{
    size_t size = type == SQL_HANDLE_ENV ? sizeof(Env) : type == SQL_HANDLE_DBC ? sizeof(Dbc) : sizeof(Stmt);
    if (type != SQL_HANDLE_ENV && type != SQL_HANDLE_DBC && type != SQL_HANDLE_STMT) return SQL_ERROR;
    *out = calloc(1, size);
    if (type == SQL_HANDLE_STMT) ((Stmt *)*out)->dbc = in;
    return SQL_SUCCESS;
}

static void closeResult(Stmt *s)
{
    for (int i = 0; i < s->ncol; i++) free(s->names[i]);
    free(s->names); free(s->cells); free(s->buf);
    s->names = s->cells = NULL; s->buf = NULL;
    s->ncol = s->nrow = 0;
}

SQLRETURN SQL_API SQLFreeHandle(SQLSMALLINT type, SQLHANDLE h)
{
    if (type == SQL_HANDLE_STMT) closeResult(h);
    free(h);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLFreeStmt(SQLHSTMT h, SQLUSMALLINT option)
{
    if (option == SQL_DROP) return SQLFreeHandle(SQL_HANDLE_STMT, h);
    if (option == SQL_CLOSE) closeResult(h);
    return SQL_SUCCESS;
}

/* login timeout and the like: there is no server to log in to */
SQLRETURN SQL_API SQLSetConnectAttrW(SQLHDBC h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len) { return SQL_SUCCESS; }

/* the query timeout: reading a file is not cancelled */
SQLRETURN SQL_API SQLSetStmtAttrW(SQLHSTMT h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len) { return SQL_SUCCESS; }

SQLRETURN SQL_API SQLDriverConnectW(SQLHDBC h, SQLHWND wnd, SQLWCHAR *in, SQLSMALLINT inLen, SQLWCHAR *out,
                                    SQLSMALLINT outMax, SQLSMALLINT *outLen, SQLUSMALLINT completion)
{
    Dbc *c = h;
    char *cs = utf8(in, inLen), *p = cs;
    strcpy(c->dir, ".");
    while (*p) {   /* key=value; pairs, a value may be in braces */
        char *key = p, *val, *end;
        while (*p && *p != '=' && *p != ';') p++;
        if (*p != '=') { p += *p == ';'; continue; }
        *p++ = 0;
        if (*p == '{') { val = ++p; end = strchr(p, '}'); if (!end) end = p + strlen(p); p = end + (*end != 0); }
        else { val = p; end = p + strcspn(p, ";"); p = end; }
        if (*p == ';') p++;
        *end = 0;
        while (*key == ' ') key++;
        if (!strcasecmp(key, "Dbq") || !strcasecmp(key, "DefaultDir")) snprintf(c->dir, sizeof c->dir, "%s", val);
    }
    free(cs);
    if (out || outLen) {
        long n = inLen == SQL_NTS ? -1 : inLen, k = outMax - 1;
        if (n < 0) for (n = 0; in[n]; n++) ;
        if (out && k >= 0) { memcpy(out, in, (n < k ? n : k) * sizeof(SQLWCHAR)); out[n < k ? n : k] = 0; }
        if (outLen) *outLen = n;
    }
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLDisconnect(SQLHDBC h) { return SQL_SUCCESS; }

/* one CSV field, unquoted in place; *eor is set at the end of a record */
static char *field(char **pp, char *end, int *eor)
{
    char *p = *pp, *start = p, *o = p;
    int q = 0;
    *eor = 1;
    if (p < end && *p == '"') { q = 1; p++; }
    while (p < end) {
        if (q) {
            if (*p != '"') *o++ = *p++;
            else if (p + 1 < end && p[1] == '"') { *o++ = '"'; p += 2; }
            else { q = 0; p++; }
        } else if (*p == ',') { p++; *eor = 0; break; }
        else if (*p == '\r' || *p == '\n') { p += (*p == '\r' && p + 1 < end && p[1] == '\n') ? 2 : 1; break; }
        else *o++ = *p++;
    }
    *o = 0;
    *pp = p;
    return start;
}

static SQLRETURN execute(Stmt *s, char *sql)
{
    char *a = strchr(sql, '['), *b = a ? strchr(a, ']') : NULL, path[8192];
    closeResult(s);
    if (strncasecmp(sql, "select * from ", 14) || !b) return fail(&s->d, "42000", "Only select * from [file] is supported: ", sql);
    *b = 0;
    snprintf(path, sizeof path, "%s/%s", s->dbc->dir, a + 1);
    FILE *f = fopen(path, "rb");
    if (!f) return fail(&s->d, "42S02", "Cannot open the file ", path);
    long size = 0, cap = 1 << 16, rows = 0, cells = 64;
    s->buf = malloc(cap + 1);
    for (size_t r; (r = fread(s->buf + size, 1, cap - size, f)) > 0; )
        if ((size += r) == cap) s->buf = realloc(s->buf, (cap *= 2) + 1);
    fclose(f);
    char *p = s->buf, *end = s->buf + size;
    if (size >= 3 && !memcmp(p, "\xEF\xBB\xBF", 3)) p += 3;
    s->cells = malloc(cells * sizeof(char *));
    while (p < end) {
        int eor = 0, n = 0;
        if (*p == '\n' || *p == '\r') { p++; continue; }   /* blank line */
        while (!eor) {
            char *v = field(&p, end, &eor);
            if (!s->names) { /* header */
                if (n == cells) s->cells = realloc(s->cells, (cells *= 2) * sizeof(char *));
                s->cells[n] = v;
            } else if (n < s->ncol) s->cells[rows * s->ncol + n] = *v ? v : NULL;
            n++;
        }
        if (!s->names) {   /* an empty heading is named F<position> */
            s->ncol = n;
            s->names = malloc(n * sizeof(char *));
            for (int i = 0; i < n; i++)
                if (*s->cells[i]) s->names[i] = strdup(s->cells[i]);
                else { s->names[i] = malloc(16); sprintf(s->names[i], "F%d", i + 1); }
        } else {
            while (n < s->ncol) s->cells[rows * s->ncol + n++] = NULL;
            rows++;
        }
        if ((rows + 1) * s->ncol > cells) s->cells = realloc(s->cells, (cells = (rows + 1) * s->ncol * 2) * sizeof(char *));
    }
    s->nrow = rows;
    s->cur = -1;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLExecDirectW(SQLHSTMT h, SQLWCHAR *text, SQLINTEGER len)
{
    char *sql = utf8(text, len);
    SQLRETURN r = execute(h, sql);
    free(sql);
    return r;
}

SQLRETURN SQL_API SQLNumResultCols(SQLHSTMT h, SQLSMALLINT *n) { *n = ((Stmt *)h)->ncol; return SQL_SUCCESS; }

SQLRETURN SQL_API SQLRowCount(SQLHSTMT h, SQLLEN *n) { *n = -1; return SQL_SUCCESS; }

SQLRETURN SQL_API SQLMoreResults(SQLHSTMT h) { return SQL_NO_DATA; }

SQLRETURN SQL_API SQLColAttributeW(SQLHSTMT h, SQLUSMALLINT col, SQLUSMALLINT field, SQLPOINTER buf,
                                   SQLSMALLINT cb, SQLSMALLINT *len, SQLLEN *num)
{
    Stmt *s = h;
    if (col < 1 || col > s->ncol) return fail(&s->d, "07009", "Invalid descriptor index", NULL);
    switch (field) {
    case SQL_DESC_NAME: case SQL_DESC_LABEL: case SQL_COLUMN_NAME: case SQL_DESC_BASE_COLUMN_NAME:
        return wstr(&s->d, s->names[col - 1], buf, cb, len, 0);
    case SQL_DESC_CONCISE_TYPE: case SQL_DESC_TYPE: *num = SQL_VARCHAR; return SQL_SUCCESS;
    case SQL_DESC_LENGTH: case SQL_DESC_OCTET_LENGTH: case SQL_COLUMN_LENGTH: case SQL_DESC_DISPLAY_SIZE: *num = 255; return SQL_SUCCESS;
    case SQL_DESC_UNSIGNED: *num = SQL_TRUE; return SQL_SUCCESS;
    case SQL_DESC_NULLABLE: *num = SQL_NULLABLE; return SQL_SUCCESS;
    }
    return fail(&s->d, "HY091", "Invalid descriptor field identifier", NULL);
}

SQLRETURN SQL_API SQLFetch(SQLHSTMT h)
{
    Stmt *s = h;
    if (!s->names) return fail(&s->d, "24000", "Invalid cursor state", NULL);
    if (s->cur + 1 >= s->nrow) { s->cur = s->nrow; return SQL_NO_DATA; }
    s->cur++;
    s->col = 0;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLGetData(SQLHSTMT h, SQLUSMALLINT col, SQLSMALLINT type, SQLPOINTER buf, SQLLEN cb, SQLLEN *ind)
{
    Stmt *s = h;
    if (s->cur < 0 || s->cur >= s->nrow) return fail(&s->d, "24000", "Invalid cursor state", NULL);
    if (col < 1 || col > s->ncol) return fail(&s->d, "07009", "Invalid descriptor index", NULL);
    if (type != SQL_C_WCHAR) return fail(&s->d, "HYC00", "Only SQL_C_WCHAR is supported", NULL);
    if (col != s->col) { s->col = col; s->off = 0; }
    if (s->off < 0) return SQL_NO_DATA;
    char *v = s->cells[s->cur * s->ncol + col - 1];
    if (!v) { *ind = SQL_NULL_DATA; s->off = -1; return SQL_SUCCESS; }
    long n = utf16(v, NULL, 0), left = n - s->off, k = cb / 2 - 1;
    SQLWCHAR *w = malloc((n + 1) * sizeof(SQLWCHAR));
    utf16(v, w, n);
    if (k > left) k = left;
    if (buf && k >= 0) { memcpy(buf, w + s->off, k * sizeof(SQLWCHAR)); ((SQLWCHAR *)buf)[k] = 0; }
    free(w);
    if (ind) *ind = left * sizeof(SQLWCHAR);
    if (k < left) { s->off += k < 0 ? 0 : k; strcpy(s->d.state, "01004"); strcpy(s->d.msg, "[TextOdbc]String data, right truncated"); return SQL_SUCCESS_WITH_INFO; }
    s->off = -1;
    return SQL_SUCCESS;
}

/* the DM reads a driver's errors through this as soon as a call fails; each error is given once */
SQLRETURN SQL_API SQLErrorW(SQLHENV env, SQLHDBC dbc, SQLHSTMT stmt, SQLWCHAR *state, SQLINTEGER *native,
                            SQLWCHAR *msg, SQLSMALLINT cb, SQLSMALLINT *len)
{
    Diag *d = stmt ? stmt : dbc ? dbc : env, tmp;   /* every handle starts with its Diag */
    if (!d || !d->state[0]) return SQL_NO_DATA;
    if (state) { utf16(d->state, state, 5); state[5] = 0; }
    if (native) *native = 0;
    SQLRETURN r = wstr(&tmp, d->msg, msg, cb * 2L, len, 0);
    if (len) *len /= 2;
    d->state[0] = 0;
    return r;
}
