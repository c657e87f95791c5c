/*
 * Replacement for the Windows ODBC driver "Microsoft dBASE Driver (*.dbf)", for unixODBC.
 *
 * JalreTra keeps the attributes of its shapefiles in dBASE III tables (.dbf) and reaches them
 * through that Windows driver (ModuleDataExchange.ReadDBase.vb readDBaseUsingDataReader_old,
 * ModuleDataExchange.SaveDBase.vb saveDBaseUsingNonQuery_old). This driver does the same work on Linux:
 * it connects with the program's connection strings (the folder is the Dbq= value), runs the
 * statements the program issues
 *     CREATE TABLE <file> (<name> char(<n>), ...)
 *     INSERT INTO <file> (<name>, ...) VALUES ('<value>', ...)
 *     SELECT * FROM <file>
 * on the dBASE III files in that folder, serves the result set to System.Data.Odbc and reports
 * every failure as an ODBC diagnostic. Text is stored in the file as Windows-1252, one byte per
 * character as the Windows driver stores it; the ODBC side is UTF-16 (the W functions), and
 * unixODBC maps the ANSI calls of other clients onto them.
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <dirent.h>
#include <locale.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>
#include <sql.h>
#include <sqlext.h>
#include <sqlucode.h>

#define MAXF 255

typedef struct { char state[6]; char msg[600]; } Diag;
typedef struct { char name[12]; char type; int len, off; } Field;
typedef struct { int nf, hdrlen, reclen; long nrec; Field f[MAXF]; } Head;

typedef struct { Diag d; } Env;
typedef struct { Diag d; char dir[2048]; char connstr[8192]; } Dbc;
typedef struct {
    Diag d;
    Dbc *dbc;
    char table[256];
    int open;               /* a result set is there */
    Head h;
    unsigned char *rows;    /* h.nrec records of h.reclen bytes */
    long cur;               /* current record, -1 before the first fetch */
    long done[MAXF];        /* bytes (or chars) of each column already passed by SQLGetData */
    SQLLEN rowcount;
} Stmt;

/* ---------- diagnostics ---------- */

static void clear(Diag *d) { d->state[0] = 0; d->msg[0] = 0; }

static SQLRETURN fail(Diag *d, const char *state, const char *fmt, ...)
{
    va_list ap;
    int n;
    strcpy(d->state, state);
    n = snprintf(d->msg, sizeof d->msg, "[odbc-dbase][dBASE Driver (*.dbf)] ");
    va_start(ap, fmt);
    vsnprintf(d->msg + n, sizeof d->msg - n, fmt, ap);
    va_end(ap);
    return SQL_ERROR;
}

static Diag *diag_of(SQLSMALLINT type, SQLHANDLE h)
{
    if (!h) return NULL;
    switch (type) {
    case SQL_HANDLE_ENV: return &((Env *)h)->d;
    case SQL_HANDLE_DBC: return &((Dbc *)h)->d;
    case SQL_HANDLE_STMT: return &((Stmt *)h)->d;
    }
    return NULL;
}

/* ---------- Windows-1252 <-> UTF-16 ---------- */

static const unsigned short cp80[32] = {
    0x20AC, 0x0081, 0x201A, 0x0192, 0x201E, 0x2026, 0x2020, 0x2021, 0x02C6, 0x2030, 0x0160, 0x2039,
    0x0152, 0x008D, 0x017D, 0x008F, 0x0090, 0x2018, 0x2019, 0x201C, 0x201D, 0x2022, 0x2013, 0x2014,
    0x02DC, 0x2122, 0x0161, 0x203A, 0x0153, 0x009D, 0x017E, 0x0178};

static unsigned short to_w(unsigned char c) { return c >= 0x80 && c < 0xA0 ? cp80[c - 0x80] : c; }

static unsigned char to_a(unsigned short w)
{
    int i;
    if (w < 0x80 || (w >= 0xA0 && w < 0x100)) return (unsigned char)w;
    for (i = 0; i < 32; i++)
        if (cp80[i] == w) return (unsigned char)(0x80 + i);
    return '?';
}

/* UTF-16 text of len characters (or SQL_NTS) as a new Windows-1252 string */
static char *narrow(const SQLWCHAR *w, SQLINTEGER len)
{
    SQLINTEGER i;
    char *s;
    if (!w) len = 0;
    else if (len == SQL_NTS) for (len = 0; w[len]; len++);
    s = malloc(len + 1);
    for (i = 0; i < len; i++) s[i] = (char)to_a(w[i]);
    s[len] = 0;
    return s;
}

/* Writes s (n bytes) as UTF-16 into out (room for max characters with the terminator); returns
 * SQL_SUCCESS_WITH_INFO when it had to cut. */
static SQLRETURN widen(Diag *d, const char *s, long n, SQLWCHAR *out, long max)
{
    long i, k;
    if (!out || max <= 0) return SQL_SUCCESS;
    k = n < max ? n : max - 1;
    for (i = 0; i < k; i++) out[i] = to_w((unsigned char)s[i]);
    out[k] = 0;
    if (k < n) {
        strcpy(d->state, "01004");
        strcpy(d->msg, "[odbc-dbase][dBASE Driver (*.dbf)] String data, right truncated");
        return SQL_SUCCESS_WITH_INFO;
    }
    return SQL_SUCCESS;
}

/* a string answer of a W function whose length is counted in bytes */
static SQLRETURN wstr_bytes(Diag *d, const char *s, SQLPOINTER out, long bytes, SQLSMALLINT *len)
{
    long n = (long)strlen(s);
    if (len) *len = (SQLSMALLINT)(n * sizeof(SQLWCHAR));
    return widen(d, s, n, out, bytes / (long)sizeof(SQLWCHAR));
}

/* ---------- dBASE files ---------- */

static int read_head(FILE *f, Head *h)
{
    unsigned char b[32];
    int i, off = 1;
    if (fread(b, 1, 32, f) != 32) return 0;
    h->nrec = b[4] | b[5] << 8 | b[6] << 16 | (long)b[7] << 24;
    h->hdrlen = b[8] | b[9] << 8;
    h->reclen = b[10] | b[11] << 8;
    h->nf = 0;
    for (i = 0; 32 + 32 * (i + 1) < h->hdrlen && i < MAXF; i++) {
        Field *fd = &h->f[i];
        if (fread(b, 1, 32, f) != 32) return 0;
        if (b[0] == 0x0D) break;
        memcpy(fd->name, b, 11);
        fd->name[11] = 0;
        fd->type = (char)toupper(b[11]);
        fd->len = b[16];
        fd->off = off;
        off += fd->len;
        h->nf++;
    }
    return h->nf > 0 && off <= h->reclen;
}

static void stamp(unsigned char *b)
{
    time_t t = time(NULL);
    struct tm *tm = localtime(&t);
    b[1] = (unsigned char)tm->tm_year;
    b[2] = (unsigned char)(tm->tm_mon + 1);
    b[3] = (unsigned char)tm->tm_mday;
}

/* the file behind a table name: folder of Dbq, '\' as separator, ".dbf" when it has no
 * extension; a name that differs only in case from an existing file finds that file, as on
 * Windows */
static void table_path(Dbc *c, const char *name, char *out, size_t size)
{
    char n[2000], *base, *p;
    struct stat st;
    DIR *dir;
    struct dirent *e;
    snprintf(n, sizeof n, "%s", name);
    for (p = n; *p; p++) if (*p == '\\') *p = '/';
    base = strrchr(n, '/') ? strrchr(n, '/') + 1 : n;
    if (!strchr(base, '.') && strlen(n) + 4 < sizeof n) strcat(n, ".dbf");
    if (n[0] == '/' || !c->dir[0]) snprintf(out, size, "%s", n);
    else snprintf(out, size, "%s/%s", c->dir, n);
    if (stat(out, &st) == 0) return;
    p = strrchr(out, '/');
    if (!p) return;
    *p = 0;
    dir = opendir(p == out ? "/" : out);
    *p = '/';
    if (!dir) return;
    while ((e = readdir(dir)))
        if (strcasecmp(e->d_name, p + 1) == 0 && strlen(e->d_name) == strlen(p + 1)) {
            strcpy(p + 1, e->d_name);
            break;
        }
    closedir(dir);
}

/* ---------- statements ---------- */

static void skip(const char **p) { while (isspace((unsigned char)**p)) (*p)++; }

static int word(const char **p, const char *w)
{
    size_t n = strlen(w);
    skip(p);
    if (strncasecmp(*p, w, n) || isalnum((unsigned char)(*p)[n]) || (*p)[n] == '_') return 0;
    *p += n;
    return 1;
}

static int sym(const char **p, char c)
{
    skip(p);
    if (**p != c) return 0;
    (*p)++;
    return 1;
}

/* a name: the text up to one of the stop characters, without trailing blanks (table names
 * may hold spaces and path separators) */
static int name(const char **p, char *out, size_t size, const char *stop)
{
    const char *s;
    size_t n;
    skip(p);
    s = *p;
    while (**p && !strchr(stop, **p)) (*p)++;
    n = (size_t)(*p - s);
    while (n && isspace((unsigned char)s[n - 1])) n--;
    if (!n || n >= size) return 0;
    memcpy(out, s, n);
    out[n] = 0;
    return 1;
}

static int at_end(const char **p)
{
    sym(p, ';');
    skip(p);
    return !**p;
}

static void close_result(Stmt *s)
{
    free(s->rows);
    s->rows = NULL;
    s->open = 0;
}

static SQLRETURN syntax(Stmt *s, const char *sql)
{
    return fail(&s->d, "42000", "Syntax error in statement '%.400s'", sql);
}

static SQLRETURN do_create(Stmt *s, const char *sql, const char *p)
{
    Head h;
    char path[4096];
    unsigned char b[32];
    int i, j;
    FILE *f;
    struct stat st;
    if (!name(&p, s->table, sizeof s->table, "(") || !sym(&p, '(')) return syntax(s, sql);
    memset(&h, 0, sizeof h);
    h.reclen = 1;
    do {
        Field *fd = &h.f[h.nf];
        char n[64];
        if (h.nf == MAXF || !name(&p, n, sizeof n, " \t\r\n(),")) return syntax(s, sql);
        if (strlen(n) > 10) return fail(&s->d, "42000", "Field name '%s' is longer than 10 characters", n);
        for (j = 0; j < h.nf; j++)
            if (!strcasecmp(h.f[j].name, n)) return fail(&s->d, "42S21", "Field '%s' is defined more than once", n);
        strcpy(fd->name, n);
        if (!word(&p, "char") || !sym(&p, '(')) return syntax(s, sql);
        skip(&p);
        fd->len = (int)strtol(p, (char **)&p, 10);
        if (!sym(&p, ')')) return syntax(s, sql);
        if (fd->len < 1 || fd->len > 254) return fail(&s->d, "HY104", "Invalid field size %d for field '%s'", fd->len, n);
        fd->type = 'C';
        h.reclen += fd->len;
        h.nf++;
    } while (sym(&p, ','));
    if (!sym(&p, ')') || !at_end(&p)) return syntax(s, sql);
    table_path(s->dbc, s->table, path, sizeof path);
    if (stat(path, &st) == 0) return fail(&s->d, "42S01", "Table '%s' already exists", s->table);
    if (!(f = fopen(path, "wb"))) return fail(&s->d, "HY000", "Cannot create '%s'", path);
    h.hdrlen = 32 + 32 * h.nf + 1;
    memset(b, 0, 32);
    b[0] = 0x03;
    stamp(b);
    b[8] = (unsigned char)h.hdrlen, b[9] = (unsigned char)(h.hdrlen >> 8);
    b[10] = (unsigned char)h.reclen, b[11] = (unsigned char)(h.reclen >> 8);
    b[29] = 0x57; /* language driver: Windows ANSI 1252 */
    fwrite(b, 1, 32, f);
    for (i = 0; i < h.nf; i++) {
        memset(b, 0, 32);
        memcpy(b, h.f[i].name, strlen(h.f[i].name));
        b[11] = 'C';
        b[16] = (unsigned char)h.f[i].len;
        fwrite(b, 1, 32, f);
    }
    fputc(0x0D, f);
    fputc(0x1A, f);
    if (fclose(f)) return fail(&s->d, "HY000", "Cannot write '%s'", path);
    s->rowcount = 0;
    return SQL_SUCCESS;
}

/* a text literal '...', with '' standing for a quote */
static int literal(const char **p, char *out, size_t size)
{
    size_t n = 0;
    if (!sym(p, '\'')) return 0;
    for (;; (*p)++) {
        if (!**p) return 0;
        if (**p == '\'') {
            if ((*p)[1] != '\'') break;
            (*p)++;
        }
        if (n + 1 < size) out[n++] = **p;
    }
    (*p)++;
    out[n] = 0;
    return 1;
}

static SQLRETURN do_insert(Stmt *s, const char *sql, const char *p)
{
    static char cols[MAXF][64], vals[MAXF][1024];
    char path[4096];
    unsigned char b[32], *rec;
    int ncol = 0, nval = 0, i, k;
    Head h;
    FILE *f;
    SQLRETURN r = SQL_SUCCESS;
    if (!name(&p, s->table, sizeof s->table, "(") || !sym(&p, '(')) return syntax(s, sql);
    do {
        if (ncol == MAXF || !name(&p, cols[ncol++], 64, " \t\r\n,)")) return syntax(s, sql);
    } while (sym(&p, ','));
    if (!sym(&p, ')') || !word(&p, "VALUES") || !sym(&p, '(')) return syntax(s, sql);
    do {
        if (nval == MAXF || !literal(&p, vals[nval++], 1024)) return syntax(s, sql);
    } while (sym(&p, ','));
    if (!sym(&p, ')') || !at_end(&p)) return syntax(s, sql);
    if (nval != ncol) return fail(&s->d, "21S01", "Number of values does not match the number of fields");
    table_path(s->dbc, s->table, path, sizeof path);
    if (!(f = fopen(path, "r+b"))) return fail(&s->d, "42S02", "Table '%s' not found", s->table);
    if (!read_head(f, &h)) {
        fclose(f);
        return fail(&s->d, "HY000", "'%s' is not a dBASE file", path);
    }
    rec = malloc(h.reclen);
    memset(rec, ' ', h.reclen);
    for (i = 0; i < ncol && !r; i++) {
        Field *fd = NULL;
        for (k = 0; k < h.nf; k++)
            if (!strcasecmp(h.f[k].name, cols[i])) fd = &h.f[k];
        if (!fd) r = fail(&s->d, "42S22", "Unknown field '%s'", cols[i]);
        else if ((int)strlen(vals[i]) > fd->len)
            r = fail(&s->d, "22001", "Value '%.100s' is too long for field '%s' (%d)", vals[i], fd->name, fd->len);
        else memcpy(rec + fd->off, vals[i], strlen(vals[i]));
    }
    if (!r) {
        /* the record replaces the end-of-file mark, which follows it again */
        fseek(f, h.hdrlen + h.nrec * h.reclen, SEEK_SET);
        fwrite(rec, 1, h.reclen, f);
        fputc(0x1A, f);
        h.nrec++;
        fseek(f, 0, SEEK_SET);
        if (fread(b, 1, 32, f) == 32) {
            stamp(b);
            for (i = 0; i < 4; i++) b[4 + i] = (unsigned char)(h.nrec >> (8 * i));
            fseek(f, 0, SEEK_SET);
            fwrite(b, 1, 32, f);
        }
        s->rowcount = 1;
    }
    free(rec);
    if (fclose(f) && !r) r = fail(&s->d, "HY000", "Cannot write '%s'", path);
    return r;
}

static SQLRETURN do_select(Stmt *s, const char *sql, const char *p)
{
    char path[4096];
    FILE *f;
    long got;
    if (!sym(&p, '*') || !word(&p, "FROM") || !name(&p, s->table, sizeof s->table, ";")
        || !at_end(&p))
        return syntax(s, sql);
    table_path(s->dbc, s->table, path, sizeof path);
    if (!(f = fopen(path, "rb"))) return fail(&s->d, "42S02", "Table '%s' not found", s->table);
    if (!read_head(f, &s->h)) {
        fclose(f);
        return fail(&s->d, "HY000", "'%s' is not a dBASE file", path);
    }
    s->rows = malloc(s->h.nrec * s->h.reclen + 1);
    fseek(f, s->h.hdrlen, SEEK_SET);
    got = (long)fread(s->rows, 1, s->h.nrec * s->h.reclen, f);
    fclose(f);
    s->h.nrec = got / s->h.reclen; /* a file cut short keeps its whole records */
    s->open = 1;
    s->cur = -1;
    s->rowcount = -1;
    return SQL_SUCCESS;
}

static SQLRETURN execute(Stmt *s, const char *sql)
{
    const char *p = sql;
    close_result(s);
    s->rowcount = -1;
    if (word(&p, "SELECT")) return do_select(s, sql, p);
    if (word(&p, "CREATE") && word(&p, "TABLE")) return do_create(s, sql, p);
    p = sql;
    if (word(&p, "INSERT") && word(&p, "INTO")) return do_insert(s, sql, p);
    return syntax(s, sql);
}

/* ---------- columns ---------- */

static int is_num(Field *f) { return f->type == 'N' || f->type == 'F'; }

/* the column's text in the current record without the padding, or NULL for an empty number
 * (blank, or filled with '*' as dBASE writes a null or a value that does not fit) */
static const char *cell(Stmt *s, int col, long *n)
{
    Field *f = &s->h.f[col];
    const char *v = (const char *)s->rows + s->cur * s->h.reclen + f->off;
    long k = f->len;
    if (is_num(f)) while (k && *v == ' ') v++, k--;
    while (k && (v[k - 1] == ' ' || v[k - 1] == 0)) k--;
    *n = k;
    return is_num(f) && (!k || *v == '*') ? NULL : v;
}

static double number(const char *v, long n)
{
    static locale_t c;
    char buf[64];
    if (!c) c = newlocale(LC_NUMERIC_MASK, "C", (locale_t)0);
    snprintf(buf, sizeof buf, "%.*s", (int)n, v);
    return strtod_l(buf, NULL, c);
}

static SQLRETURN check_col(Stmt *s, SQLUSMALLINT col)
{
    if (!s->open) return fail(&s->d, "07005", "The statement has no result set");
    if (col < 1 || col > s->h.nf) return fail(&s->d, "07009", "Invalid column number %d", col);
    return SQL_SUCCESS;
}

/* ---------- ODBC: handles, connection ---------- */

SQLRETURN SQL_API SQLAllocHandle(SQLSMALLINT type, SQLHANDLE in, SQLHANDLE *out)
{
    switch (type) {
    case SQL_HANDLE_ENV: *out = calloc(1, sizeof(Env)); return SQL_SUCCESS;
    case SQL_HANDLE_DBC: *out = calloc(1, sizeof(Dbc)); return SQL_SUCCESS;
    case SQL_HANDLE_STMT: {
        Stmt *s = calloc(1, sizeof(Stmt));
        s->dbc = in;
        s->rowcount = -1;
        *out = s;
        return SQL_SUCCESS;
    }
    }
    *out = SQL_NULL_HANDLE;
    return SQL_ERROR;
}

SQLRETURN SQL_API SQLFreeHandle(SQLSMALLINT type, SQLHANDLE h)
{
    if (type == SQL_HANDLE_STMT) close_result(h);
    free(h);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLSetEnvAttr(SQLHENV h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len)
{
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLDriverConnectW(SQLHDBC h, SQLHWND wnd, SQLWCHAR *in, SQLSMALLINT inlen,
                                    SQLWCHAR *out, SQLSMALLINT outmax, SQLSMALLINT *outlen,
                                    SQLUSMALLINT completion)
{
    Dbc *c = h;
    char *cs = narrow(in, inlen), *p = cs;
    struct stat st;
    clear(&c->d);
    snprintf(c->connstr, sizeof c->connstr, "%s", cs);
    c->dir[0] = 0;
    while (*p) {
        char *key = p, *val, *end;
        while (*p && *p != '=' && *p != ';') p++;
        if (*p != '=') {
            if (*p) p++;
            continue;
        }
        *p++ = 0;
        while (isspace((unsigned char)*key)) key++;
        if (*p == '{') {
            val = ++p;
            while (*p && *p != '}') p++;
        } else {
            val = p;
            while (*p && *p != ';') p++;
        }
        end = p;
        if (*p) p++;
        if (*p == ';') p++;
        *end = 0;
        if (!strcasecmp(key, "DBQ")) snprintf(c->dir, sizeof c->dir, "%s", val);
    }
    free(cs);
    for (p = c->dir; *p; p++) if (*p == '\\') *p = '/';
    if (c->dir[0] && (stat(c->dir, &st) || !S_ISDIR(st.st_mode)))
        return fail(&c->d, "08001", "'%s' is not a valid path", c->dir);
    if (outlen) *outlen = (SQLSMALLINT)strlen(c->connstr);
    return widen(&c->d, c->connstr, (long)strlen(c->connstr), out, outmax);
}

SQLRETURN SQL_API SQLDisconnect(SQLHDBC h) { return SQL_SUCCESS; }

SQLRETURN SQL_API SQLSetConnectAttrW(SQLHDBC h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len)
{
    return SQL_SUCCESS;
}

/* System.Data.Odbc asks whether the connection is dead (SQL_ATTR_CONNECTION_DEAD) after an
 * error: a folder never is */
SQLRETURN SQL_API SQLGetConnectAttrW(SQLHDBC h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER max, SQLINTEGER *len)
{
    if (attr != SQL_ATTR_CONNECTION_DEAD) return fail(&((Dbc *)h)->d, "HY092", "Invalid attribute %d", (int)attr);
    if (v) *(SQLUINTEGER *)v = SQL_CD_FALSE;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLGetInfoW(SQLHDBC h, SQLUSMALLINT type, SQLPOINTER v, SQLSMALLINT max, SQLSMALLINT *len)
{
    Dbc *c = h;
    clear(&c->d);
    switch (type) {
    case SQL_DRIVER_ODBC_VER: return wstr_bytes(&c->d, "03.00", v, max, len);
    case SQL_DRIVER_NAME: return wstr_bytes(&c->d, "libodbc-dbase.so", v, max, len);
    case SQL_DBMS_NAME: return wstr_bytes(&c->d, "DBASE", v, max, len);
    }
    return fail(&c->d, "HY096", "Information type %d out of range", type);
}

/* ---------- ODBC: statements ---------- */

SQLRETURN SQL_API SQLSetStmtAttrW(SQLHSTMT h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len)
{
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLExecDirectW(SQLHSTMT h, SQLWCHAR *text, SQLINTEGER len)
{
    Stmt *s = h;
    char *sql = narrow(text, len);
    SQLRETURN r;
    clear(&s->d);
    r = execute(s, sql);
    free(sql);
    return r;
}

SQLRETURN SQL_API SQLNumResultCols(SQLHSTMT h, SQLSMALLINT *n)
{
    Stmt *s = h;
    clear(&s->d);
    if (n) *n = (SQLSMALLINT)(s->open ? s->h.nf : 0);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLRowCount(SQLHSTMT h, SQLLEN *n)
{
    if (n) *n = ((Stmt *)h)->rowcount;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLColAttributeW(SQLHSTMT h, SQLUSMALLINT col, SQLUSMALLINT id, SQLPOINTER cv,
                                   SQLSMALLINT max, SQLSMALLINT *len, SQLLEN *nv)
{
    Stmt *s = h;
    Field *f;
    SQLRETURN r;
    clear(&s->d);
    if ((r = check_col(s, col))) return r;
    f = &s->h.f[col - 1];
    switch (id) {
    case SQL_DESC_NAME:
        return wstr_bytes(&s->d, f->name, cv, max, len);
    case SQL_DESC_CONCISE_TYPE:
        if (nv) *nv = is_num(f) ? SQL_DOUBLE : SQL_VARCHAR;
        return SQL_SUCCESS;
    }
    return fail(&s->d, "HY091", "Invalid descriptor field identifier %d", id);
}

SQLRETURN SQL_API SQLFetch(SQLHSTMT h)
{
    Stmt *s = h;
    clear(&s->d);
    if (!s->open) return fail(&s->d, "24000", "Invalid cursor state");
    memset(s->done, 0, sizeof s->done);
    while (++s->cur < s->h.nrec)
        if (s->rows[s->cur * s->h.reclen] != '*') return SQL_SUCCESS; /* '*' marks a deleted record */
    s->cur = s->h.nrec;
    return SQL_NO_DATA;
}

SQLRETURN SQL_API SQLGetData(SQLHSTMT h, SQLUSMALLINT col, SQLSMALLINT ctype, SQLPOINTER out,
                             SQLLEN max, SQLLEN *ind)
{
    Stmt *s = h;
    const char *v;
    long n;
    SQLRETURN r;
    clear(&s->d);
    if ((r = check_col(s, col))) return r;
    if (s->cur < 0 || s->cur >= s->h.nrec) return fail(&s->d, "24000", "Invalid cursor state");
    v = cell(s, col - 1, &n);
    if (s->done[col - 1] < 0) return SQL_NO_DATA;
    if (!v) {
        s->done[col - 1] = -1;
        if (!ind) return fail(&s->d, "22002", "Indicator variable required but not supplied");
        *ind = SQL_NULL_DATA;
        return SQL_SUCCESS;
    }
    if (ctype == SQL_C_CHAR || ctype == SQL_C_WCHAR) {
        long size = ctype == SQL_C_WCHAR ? (long)sizeof(SQLWCHAR) : 1;
        long left = n - s->done[col - 1], room, k;
        room = max / size - 1;
        if (room < 0) room = 0;
        k = left < room ? left : room;
        if (ind) *ind = left * size;
        if (out && ctype == SQL_C_WCHAR) {
            long i;
            for (i = 0; i < k; i++) ((SQLWCHAR *)out)[i] = to_w((unsigned char)v[s->done[col - 1] + i]);
            if (max >= size) ((SQLWCHAR *)out)[k] = 0;
        } else if (out) {
            memcpy(out, v + s->done[col - 1], k);
            if (max > 0) ((char *)out)[k] = 0;
        }
        s->done[col - 1] += k;
        if (k < left) {
            strcpy(s->d.state, "01004");
            strcpy(s->d.msg, "[odbc-dbase][dBASE Driver (*.dbf)] String data, right truncated");
            return SQL_SUCCESS_WITH_INFO;
        }
        s->done[col - 1] = -1;
        return SQL_SUCCESS;
    }
    if (ctype != SQL_C_DOUBLE)
        return fail(&s->d, "07006", "Restricted data type attribute violation (C type %d)", ctype);
    *(SQLDOUBLE *)out = number(v, n);
    if (ind) *ind = sizeof(SQLDOUBLE);
    s->done[col - 1] = -1;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLMoreResults(SQLHSTMT h) { return SQL_NO_DATA; }

SQLRETURN SQL_API SQLFreeStmt(SQLHSTMT h, SQLUSMALLINT option)
{
    if (option == SQL_DROP) return SQLFreeHandle(SQL_HANDLE_STMT, h);
    if (option == SQL_CLOSE) close_result(h);
    return SQL_SUCCESS;
}

/* ---------- ODBC: diagnostics ---------- */

SQLRETURN SQL_API SQLGetDiagRecW(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT rec, SQLWCHAR *state,
                                 SQLINTEGER *native, SQLWCHAR *msg, SQLSMALLINT max, SQLSMALLINT *len)
{
    Diag *d = diag_of(type, h), scratch;
    if (!d) return SQL_INVALID_HANDLE;
    if (rec != 1 || !d->state[0]) return SQL_NO_DATA;
    if (state) widen(&scratch, d->state, 5, state, 6);
    if (native) *native = 0;
    if (len) *len = (SQLSMALLINT)strlen(d->msg);
    return widen(&scratch, d->msg, (long)strlen(d->msg), msg, max);
}

/* unixODBC reads the driver's diagnostics with this and SQLGetDiagRecW */
SQLRETURN SQL_API SQLGetDiagFieldW(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT rec, SQLSMALLINT id,
                                   SQLPOINTER v, SQLSMALLINT max, SQLSMALLINT *len)
{
    Diag *d = diag_of(type, h), scratch;
    if (!d) return SQL_INVALID_HANDLE;
    if (rec == 0 && id == SQL_DIAG_NUMBER) {
        if (v) *(SQLINTEGER *)v = d->state[0] ? 1 : 0;
        return SQL_SUCCESS;
    }
    if (rec != 1 || !d->state[0]) return SQL_NO_DATA;
    switch (id) {
    case SQL_DIAG_SQLSTATE: return wstr_bytes(&scratch, d->state, v, max, len);
    case SQL_DIAG_MESSAGE_TEXT: return wstr_bytes(&scratch, d->msg, v, max, len);
    case SQL_DIAG_NATIVE: if (v) *(SQLINTEGER *)v = 0; return SQL_SUCCESS;
    }
    return SQL_ERROR;
}
