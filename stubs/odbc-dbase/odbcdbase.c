/*
 * Stands in for the "Microsoft dBase Driver (*.dbf)" ODBC driver that FunctionsVect's connection
 * string names. Debian has no ODBC driver for dBase files, so this small driver is loaded by
 * unixODBC (through Mono's System.Data.Odbc) when odbcinst.ini registers it under that name.
 *
 * It knows only what FunctionsVect asks for, on dBase III files (C and N fields; F read as N):
 *   select * from <table>                           every record not marked deleted
 *   create table <table> (<col> int, <col> text(n)) a new empty file; an existing one is replaced
 *   insert into <table> (<cols>) values (<vals>)    one record appended; values are numbers,
 *                                                   'quoted text' ('' for a quote) or null
 * DBQ in the connection string is the folder; <table> is the file <table>.dbf there (the name
 * is also matched without regard to case). Text is stored in Windows-1252, as the Windows driver
 * does. A blank field reads as NULL. C fields are reported as SQL_VARCHAR, N fields as SQL_DOUBLE.
 * Only the ODBC calls that unixODBC and System.Data.Odbc make for these statements are exported.
 */
#include <sql.h>
#include <sqlext.h>
#include <sqlucode.h>
#include <ctype.h>
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <time.h>

#define EXPORT __attribute__((visibility("default")))

typedef struct {
  char state[6];
  char msg[512];
} Diag;

typedef struct {
  char name[11];
  char type;
  int len;
  int dec;
} Field;

typedef struct {
  Diag diag;
} Env;

typedef struct {
  Diag diag;
  char dir[4096];
} Dbc;

typedef struct {
  Diag diag;
  Dbc *dbc;
  int ncols;
  Field *cols;
  char **vals;      /* nrows * ncols values in UTF-8, NULL for a blank field */
  long nrows;
  long cur;         /* current row, -1 before the first fetch */
  SQLLEN rowcount;
  int gdcol;        /* column and offset (UTF-16 units) of a SQLGetData read in parts */
  size_t gdoff;
  int gddone;
} Stmt;

/* Windows-1252 code points of bytes 0x80-0x9F; the rest equal their Latin-1 code points. */
static const unsigned short cp1252[32] = {
  0x20AC, 0x81, 0x201A, 0x0192, 0x201E, 0x2026, 0x2020, 0x2021, 0x02C6, 0x2030, 0x0160, 0x2039,
  0x0152, 0x8D, 0x017D, 0x8F, 0x90, 0x2018, 0x2019, 0x201C, 0x201D, 0x2022, 0x2013, 0x2014,
  0x02DC, 0x2122, 0x0161, 0x203A, 0x0153, 0x9D, 0x017E, 0x0178};

static SQLRETURN fail(Diag *d, const char *state, const char *msg, const char *arg) {
  snprintf(d->state, sizeof d->state, "%s", state);
  snprintf(d->msg, sizeof d->msg, "[dBase] %s%s", msg, arg ? arg : "");
  return SQL_ERROR;
}

/* Every handle starts with its Diag; a call clears the record of the call before. */
static void clear(void *h) { ((Diag *)h)->state[0] = 0; }

/* ---- text conversions ---- */

static unsigned cp_to_ucs(unsigned char c) { return c >= 0x80 && c < 0xA0 ? cp1252[c - 0x80] : c; }

static unsigned char ucs_to_cp(unsigned u) {
  int i;
  if (u < 0x80 || (u >= 0xA0 && u < 0x100)) return (unsigned char)u;
  for (i = 0; i < 32; i++)
    if (cp1252[i] == u) return (unsigned char)(0x80 + i);
  return '?';
}

static size_t put_utf8(char *o, unsigned u) {
  if (u < 0x80) { o[0] = (char)u; return 1; }
  if (u < 0x800) { o[0] = (char)(0xC0 | u >> 6); o[1] = (char)(0x80 | (u & 0x3F)); return 2; }
  if (u < 0x10000) {
    o[0] = (char)(0xE0 | u >> 12); o[1] = (char)(0x80 | ((u >> 6) & 0x3F));
    o[2] = (char)(0x80 | (u & 0x3F)); return 3;
  }
  o[0] = (char)(0xF0 | u >> 18); o[1] = (char)(0x80 | ((u >> 12) & 0x3F));
  o[2] = (char)(0x80 | ((u >> 6) & 0x3F)); o[3] = (char)(0x80 | (u & 0x3F)); return 4;
}

/* Next code point of a UTF-8 string; advances *p. */
static unsigned get_utf8(const char **p) {
  const unsigned char *s = (const unsigned char *)*p;
  unsigned u;
  int n, i;
  if (s[0] < 0x80) { *p += 1; return s[0]; }
  n = s[0] >= 0xF0 ? 3 : s[0] >= 0xE0 ? 2 : 1;
  u = s[0] & (0x3F >> n);
  for (i = 1; i <= n && (s[i] & 0xC0) == 0x80; i++) u = u << 6 | (s[i] & 0x3F);
  *p += i;
  return u;
}

/* UTF-16 text of length n (SQL_NTS: up to a 0) to a new UTF-8 string. */
static char *wide_to_utf8(const SQLWCHAR *w, SQLINTEGER n) {
  SQLINTEGER i, len = 0;
  char *s, *o;
  if (!w) return strdup("");
  if (n == SQL_NTS) while (w[len]) len++; else len = n;
  s = o = malloc((size_t)len * 3 + 1);
  for (i = 0; i < len; i++) {
    unsigned u = w[i];
    if (u >= 0xD800 && u < 0xDC00 && i + 1 < len && w[i + 1] >= 0xDC00 && w[i + 1] < 0xE000)
      u = 0x10000 + ((u - 0xD800) << 10) + (w[++i] - 0xDC00);
    o += put_utf8(o, u);
  }
  *o = 0;
  return s;
}

/* UTF-8 to UTF-16 code units; returns their count (out may be NULL to count only). */
static size_t utf8_to_wide(const char *s, SQLWCHAR *out) {
  size_t n = 0;
  while (*s) {
    unsigned u = get_utf8(&s);
    if (u >= 0x10000) {
      if (out) { out[n] = (SQLWCHAR)(0xD800 + ((u - 0x10000) >> 10)); out[n + 1] = (SQLWCHAR)(0xDC00 + (u & 0x3FF)); }
      n += 2;
    } else {
      if (out) out[n] = (SQLWCHAR)u;
      n++;
    }
  }
  return n;
}

/* Copies a UTF-8 string into a UTF-16 buffer of cap bytes as ODBC does (truncated, 0-ended). */
static SQLRETURN put_wide(Diag *d, const char *s, SQLPOINTER buf, SQLLEN cap, SQLLEN *lenBytes) {
  size_t n = utf8_to_wide(s, NULL);
  SQLWCHAR *w = malloc((n + 1) * sizeof(SQLWCHAR));
  SQLRETURN rc = SQL_SUCCESS;
  utf8_to_wide(s, w);
  if (lenBytes) *lenBytes = (SQLLEN)(n * sizeof(SQLWCHAR));
  if (buf && cap >= (SQLLEN)sizeof(SQLWCHAR)) {
    size_t room = (size_t)cap / sizeof(SQLWCHAR) - 1;
    if (room < n) {
      rc = SQL_SUCCESS_WITH_INFO;
      if (d) fail(d, "01004", "String data, right truncated", NULL);
    } else room = n;
    memcpy(buf, w, room * sizeof(SQLWCHAR));
    ((SQLWCHAR *)buf)[room] = 0;
  } else if (buf && n) rc = SQL_SUCCESS_WITH_INFO;
  free(w);
  return rc;
}

/* ---- dBase files ---- */

/* Path of <table>.dbf in the connection's folder; an existing file is matched without case. */
static void table_path(Dbc *c, const char *table, char *path, size_t cap) {
  struct stat st;
  DIR *dir;
  struct dirent *e;
  char want[1024];
  snprintf(path, cap, "%s/%s.dbf", c->dir, table);
  if (stat(path, &st) == 0) return;
  snprintf(want, sizeof want, "%s.dbf", table);
  if (!(dir = opendir(c->dir))) return;
  while ((e = readdir(dir)))
    if (strcasecmp(e->d_name, want) == 0) {
      snprintf(path, cap, "%s/%s", c->dir, e->d_name);
      break;
    }
  closedir(dir);
}

static unsigned le16(const unsigned char *b) { return b[0] | b[1] << 8; }
static unsigned long le32(const unsigned char *b) { return b[0] | b[1] << 8 | b[2] << 16 | (unsigned long)b[3] << 24; }

/* Reads the header and field descriptors; returns the field count or -1. */
static int read_header(FILE *f, unsigned char *hdr, Field **fields) {
  unsigned char fd[32];
  int n = 0;
  unsigned hlen;
  *fields = NULL;
  if (fread(hdr, 1, 32, f) != 32) return -1;
  hlen = le16(hdr + 8);
  while (32 + 32 * (unsigned)(n + 1) < hlen + 1 && fread(fd, 1, 1, f) == 1 && fd[0] != 0x0D) {
    if (fread(fd + 1, 1, 31, f) != 31) { free(*fields); return -1; }
    *fields = realloc(*fields, sizeof(Field) * (n + 1));
    memcpy((*fields)[n].name, fd, 10);
    (*fields)[n].name[10] = 0;
    (*fields)[n].type = (char)toupper(fd[11]);
    (*fields)[n].len = fd[16];
    (*fields)[n].dec = fd[17];
    n++;
  }
  return n;
}

static SQLRETURN do_select(Stmt *s, const char *table) {
  char path[8192];
  unsigned char hdr[32], *rec;
  FILE *f;
  unsigned long count, r;
  unsigned reclen;
  int i;
  table_path(s->dbc, table, path, sizeof path);
  if (!(f = fopen(path, "rb"))) return fail(&s->diag, "42S02", "Table not found: ", table);
  s->ncols = read_header(f, hdr, &s->cols);
  if (s->ncols < 0) { fclose(f); s->ncols = 0; return fail(&s->diag, "HY000", "Not a dBase file: ", path); }
  count = le32(hdr + 4);
  reclen = le16(hdr + 10);
  rec = malloc(reclen);
  fseek(f, le16(hdr + 8), SEEK_SET);
  for (r = 0; r < count && fread(rec, 1, reclen, f) == reclen && rec[0] != 0x1A; r++) {
    int pos = 1;
    if (rec[0] == '*') continue;
    s->vals = realloc(s->vals, sizeof(char *) * (size_t)(s->nrows + 1) * s->ncols);
    for (i = 0; i < s->ncols; i++) {
      Field *fl = &s->cols[i];
      int a = pos, b = pos + fl->len, k;
      char *v, *o;
      pos = b;
      if (b > (int)reclen) b = a;
      while (b > a && (rec[b - 1] == ' ' || rec[b - 1] == 0)) b--;
      if (fl->type == 'N' || fl->type == 'F') while (a < b && rec[a] == ' ') a++;
      if (a == b) { s->vals[s->nrows * s->ncols + i] = NULL; continue; }
      v = o = malloc((size_t)(b - a) * 3 + 1);
      for (k = a; k < b; k++) o += put_utf8(o, cp_to_ucs(rec[k]));
      *o = 0;
      s->vals[s->nrows * s->ncols + i] = v;
    }
    s->nrows++;
  }
  free(rec);
  fclose(f);
  s->rowcount = -1;
  return SQL_SUCCESS;
}

static void skip_ws(const char **p) { while (isspace((unsigned char)**p)) (*p)++; }

static int keyword(const char **p, const char *kw) {
  size_t n = strlen(kw);
  skip_ws(p);
  if (strncasecmp(*p, kw, n) || isalnum((unsigned char)(*p)[n]) || (*p)[n] == '_') return 0;
  *p += n;
  return 1;
}

/* A table name: [name], "name", `name`, or the text up to '(' or the end, trimmed. */
static char *table_name(const char **p) {
  const char *a, *b;
  char *t;
  skip_ws(p);
  if (**p == '[' || **p == '"' || **p == '`') {
    char close = **p == '[' ? ']' : **p;
    a = ++*p;
    while (**p && **p != close) (*p)++;
    b = *p;
    if (**p) (*p)++;
  } else {
    a = *p;
    while (**p && **p != '(' && **p != ';') (*p)++;
    b = *p;
    while (b > a && isspace((unsigned char)b[-1])) b--;
  }
  t = strndup(a, (size_t)(b - a));
  return t;
}

/* A column name: letters, digits and '_' (or bracketed); copied into out (at most 10 chars). */
static int column_name(const char **p, char *out) {
  size_t n = 0;
  int br;
  skip_ws(p);
  br = **p == '[';
  if (br) (*p)++;
  while (**p && (isalnum((unsigned char)**p) || **p == '_' || (br && **p != ']'))) {
    if (n < 10) out[n++] = **p;
    (*p)++;
  }
  if (br && **p == ']') (*p)++;
  out[n] = 0;
  return n > 0;
}

static int expect(const char **p, char c) {
  skip_ws(p);
  if (**p != c) return 0;
  (*p)++;
  return 1;
}

static SQLRETURN do_create(Stmt *s, const char *table, const char *p) {
  Field fl[255];
  int n = 0, i;
  char path[8192], type[32];
  unsigned char hdr[32] = {0}, fd[32];
  time_t now = time(NULL);
  struct tm *tm = localtime(&now);
  unsigned reclen = 1, hlen;
  FILE *f;
  if (!expect(&p, '(')) return fail(&s->diag, "42000", "Syntax error in CREATE TABLE", NULL);
  do {
    memset(&fl[n], 0, sizeof fl[n]);
    if (n == 255 || !column_name(&p, fl[n].name) || !column_name(&p, type))
      return fail(&s->diag, "42000", "Syntax error in field definition", NULL);
    if (!strcasecmp(type, "int") || !strcasecmp(type, "integer")) {
      fl[n].type = 'N';
      fl[n].len = 11;
    } else if (!strcasecmp(type, "text") || !strcasecmp(type, "char") || !strcasecmp(type, "varchar")) {
      fl[n].type = 'C';
      fl[n].len = 255;
      if (expect(&p, '(')) {
        fl[n].len = (int)strtol(p, (char **)&p, 10);
        if (!expect(&p, ')') || fl[n].len < 1 || fl[n].len > 254)
          return fail(&s->diag, "42000", "Syntax error in field size", NULL);
      }
    } else return fail(&s->diag, "HYC00", "Field type not supported: ", type);
    reclen += fl[n].len;
    n++;
  } while (expect(&p, ','));
  if (!expect(&p, ')')) return fail(&s->diag, "42000", "Syntax error in CREATE TABLE", NULL);
  snprintf(path, sizeof path, "%s/%s.dbf", s->dbc->dir, table);
  if (!(f = fopen(path, "wb"))) return fail(&s->diag, "HY000", "Cannot create file: ", path);
  hlen = 32 + 32 * n + 1;
  hdr[0] = 0x03;
  hdr[1] = (unsigned char)tm->tm_year; hdr[2] = (unsigned char)(tm->tm_mon + 1); hdr[3] = (unsigned char)tm->tm_mday;
  hdr[8] = hlen & 0xFF; hdr[9] = hlen >> 8;
  hdr[10] = reclen & 0xFF; hdr[11] = reclen >> 8;
  hdr[29] = 0x57; /* language driver: ANSI (Windows-1252) */
  fwrite(hdr, 1, 32, f);
  for (i = 0; i < n; i++) {
    memset(fd, 0, sizeof fd);
    memcpy(fd, fl[i].name, strlen(fl[i].name));
    fd[11] = (unsigned char)fl[i].type;
    fd[16] = (unsigned char)fl[i].len;
    fd[17] = (unsigned char)fl[i].dec;
    fwrite(fd, 1, 32, f);
  }
  fputc(0x0D, f);
  fputc(0x1A, f);
  fclose(f);
  s->rowcount = 0;
  return SQL_SUCCESS;
}

/* A value literal: 'text' ('' is a quote), null, or a number; returns malloc'd UTF-8 or NULL. */
static int value_literal(const char **p, char **out) {
  skip_ws(p);
  *out = NULL;
  if (**p == '\'') {
    char *o = *out = malloc(strlen(*p) + 1);
    for ((*p)++; **p; (*p)++) {
      if (**p == '\'') {
        if ((*p)[1] != '\'') break;
        (*p)++;
      }
      *o++ = **p;
    }
    *o = 0;
    return expect(p, '\'');
  }
  if (keyword(p, "null")) return 1;
  if (**p == '-' || **p == '+' || **p == '.' || isdigit((unsigned char)**p)) {
    char *end;
    strtod(*p, &end);
    if (end == *p) return 0;
    *out = strndup(*p, (size_t)(end - *p));
    *p = end;
    return 1;
  }
  return 0;
}

static SQLRETURN do_insert(Stmt *s, const char *table, const char *p) {
  char path[8192], names[255][11], *vals[255];
  int nn = 0, nv = 0, i, j, ncols;
  unsigned char hdr[32], *rec;
  Field *cols;
  FILE *f;
  unsigned long count;
  unsigned reclen;
  time_t now = time(NULL);
  struct tm *tm = localtime(&now);
  SQLRETURN rc = SQL_SUCCESS;
  if (expect(&p, '(')) {
    do {
      if (nn == 255 || !column_name(&p, names[nn++])) return fail(&s->diag, "42000", "Syntax error in INSERT INTO", NULL);
    } while (expect(&p, ','));
    if (!expect(&p, ')')) return fail(&s->diag, "42000", "Syntax error in INSERT INTO", NULL);
  }
  if (!keyword(&p, "values") || !expect(&p, '(')) return fail(&s->diag, "42000", "Syntax error in INSERT INTO", NULL);
  do {
    if (nv == 255 || !value_literal(&p, &vals[nv++])) { rc = fail(&s->diag, "42000", "Syntax error in VALUES", NULL); goto out; }
  } while (expect(&p, ','));
  if (!expect(&p, ')')) { rc = fail(&s->diag, "42000", "Syntax error in VALUES", NULL); goto out; }
  table_path(s->dbc, table, path, sizeof path);
  if (!(f = fopen(path, "r+b"))) { rc = fail(&s->diag, "42S02", "Table not found: ", table); goto out; }
  ncols = read_header(f, hdr, &cols);
  if (ncols < 0) { fclose(f); rc = fail(&s->diag, "HY000", "Not a dBase file: ", path); goto out; }
  if (nn == 0) for (nn = 0; nn < ncols && nn < 255; nn++) strcpy(names[nn], cols[nn].name);
  if (nn != nv) { free(cols); fclose(f); rc = fail(&s->diag, "21S01", "Number of values does not match the columns", NULL); goto out; }
  count = le32(hdr + 4);
  reclen = le16(hdr + 10);
  rec = malloc(reclen + 1);
  memset(rec, ' ', reclen);
  for (i = 0; i < nn && rc == SQL_SUCCESS; i++) {
    int pos = 1;
    for (j = 0; j < ncols && strcasecmp(cols[j].name, names[i]); j++) pos += cols[j].len;
    if (j == ncols) { rc = fail(&s->diag, "42S22", "Column not found: ", names[i]); break; }
    if (!vals[i]) continue;
    if (cols[j].type == 'C') {
      const char *v = vals[i];
      int k;
      for (k = 0; *v && k < cols[j].len; k++) rec[pos + k] = ucs_to_cp(get_utf8(&v));
    } else {
      char num[300];
      int len = snprintf(num, sizeof num, "%*.*f", cols[j].len, cols[j].dec, strtod(vals[i], NULL));
      if (len > cols[j].len) rc = fail(&s->diag, "22003", "Numeric value out of range: ", vals[i]);
      else memcpy(rec + pos, num, (size_t)len);
    }
  }
  if (rc == SQL_SUCCESS) {
    fseek(f, (long)(le16(hdr + 8) + count * reclen), SEEK_SET);
    rec[reclen] = 0x1A;
    fwrite(rec, 1, reclen + 1, f);
    count++;
    hdr[1] = (unsigned char)tm->tm_year; hdr[2] = (unsigned char)(tm->tm_mon + 1); hdr[3] = (unsigned char)tm->tm_mday;
    hdr[4] = count & 0xFF; hdr[5] = (count >> 8) & 0xFF; hdr[6] = (count >> 16) & 0xFF; hdr[7] = (count >> 24) & 0xFF;
    fseek(f, 0, SEEK_SET);
    fwrite(hdr, 1, 8, f);
    s->rowcount = 1;
  }
  free(rec);
  free(cols);
  fclose(f);
out:
  for (i = 0; i < nv; i++) free(vals[i]);
  return rc;
}

static void close_cursor(Stmt *s) {
  long i;
  for (i = 0; i < s->nrows * s->ncols; i++) free(s->vals[i]);
  free(s->vals);
  free(s->cols);
  s->vals = NULL;
  s->cols = NULL;
  s->ncols = 0;
  s->nrows = 0;
  s->cur = -1;
  s->gdcol = 0;
}

static SQLRETURN execute(Stmt *s, const char *sql) {
  const char *p = sql;
  char *table;
  SQLRETURN rc;
  clear(s);
  close_cursor(s);
  s->rowcount = -1;
  if (keyword(&p, "select")) {
    if (!expect(&p, '*') || !keyword(&p, "from")) return fail(&s->diag, "42000", "Only SELECT * FROM <table> is supported", NULL);
    table = table_name(&p);
    rc = do_select(s, table);
  } else if (keyword(&p, "create")) {
    if (!keyword(&p, "table")) return fail(&s->diag, "42000", "Only CREATE TABLE is supported", NULL);
    table = table_name(&p);
    rc = do_create(s, table, p);
  } else if (keyword(&p, "insert")) {
    if (!keyword(&p, "into")) return fail(&s->diag, "42000", "Syntax error in INSERT INTO", NULL);
    table = table_name(&p);
    rc = do_insert(s, table, p);
  } else return fail(&s->diag, "42000", "Statement not supported: ", sql);
  free(table);
  return rc;
}

/* ---- ODBC entry points ---- */

EXPORT SQLRETURN SQL_API SQLAllocHandle(SQLSMALLINT type, SQLHANDLE in, SQLHANDLE *out) {
  if (type == SQL_HANDLE_ENV) *out = calloc(1, sizeof(Env));
  else if (type == SQL_HANDLE_DBC) *out = calloc(1, sizeof(Dbc));
  else if (type == SQL_HANDLE_STMT) {
    Stmt *s = calloc(1, sizeof(Stmt));
    s->dbc = in;
    s->cur = -1;
    *out = s;
  } else return SQL_ERROR;
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLFreeHandle(SQLSMALLINT type, SQLHANDLE h) {
  if (type == SQL_HANDLE_STMT) close_cursor(h);
  free(h);
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLSetEnvAttr(SQLHENV h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len) {
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLSetConnectAttrW(SQLHDBC h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len) {
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLDriverConnectW(SQLHDBC h, SQLHWND wnd, SQLWCHAR *in, SQLSMALLINT inLen,
                                           SQLWCHAR *out, SQLSMALLINT outCap, SQLSMALLINT *outLen, SQLUSMALLINT completion) {
  Dbc *c = h;
  char *cs = wide_to_utf8(in, inLen), *p = cs;
  struct stat st;
  SQLLEN n;
  clear(h);
  c->dir[0] = 0;
  while (*p) {
    char *end = strchr(p, ';');
    if (!end) end = p + strlen(p);
    while (isspace((unsigned char)*p)) p++;
    if (!strncasecmp(p, "DBQ=", 4)) snprintf(c->dir, sizeof c->dir, "%.*s", (int)(end - p - 4), p + 4);
    p = *end ? end + 1 : end;
  }
  if (!c->dir[0] || stat(c->dir, &st) || !S_ISDIR(st.st_mode)) {
    fail(&c->diag, "08001", "DBQ is not a folder: ", c->dir);
    free(cs);
    return SQL_ERROR;
  }
  put_wide(&c->diag, cs, out, outCap * (SQLLEN)sizeof(SQLWCHAR), &n);
  if (outLen) *outLen = (SQLSMALLINT)(n / sizeof(SQLWCHAR));
  free(cs);
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLGetConnectAttrW(SQLHDBC h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER cap, SQLINTEGER *len) {
  clear(h);
  if (attr != SQL_ATTR_CONNECTION_DEAD) return fail(h, "HY092", "Attribute not supported", NULL);
  *(SQLUINTEGER *)v = SQL_CD_FALSE;
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLDisconnect(SQLHDBC h) { return SQL_SUCCESS; }

EXPORT SQLRETURN SQL_API SQLGetInfoW(SQLHDBC h, SQLUSMALLINT type, SQLPOINTER v, SQLSMALLINT cap, SQLSMALLINT *len) {
  Dbc *c = h;
  const char *str = NULL;
  SQLLEN n;
  SQLRETURN rc;
  clear(h);
  switch (type) {
    case SQL_DRIVER_ODBC_VER: str = "03.00"; break;
    case SQL_DRIVER_NAME: str = "libodbcdbase.so"; break;
    default: return fail(&c->diag, "HY096", "Information type not supported", NULL);
  }
  rc = put_wide(&c->diag, str, v, cap, &n);
  if (len) *len = (SQLSMALLINT)n;
  return rc;
}

EXPORT SQLRETURN SQL_API SQLSetStmtAttrW(SQLHSTMT h, SQLINTEGER attr, SQLPOINTER v, SQLINTEGER len) {
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLExecDirectW(SQLHSTMT h, SQLWCHAR *sql, SQLINTEGER len) {
  char *text = wide_to_utf8(sql, len);
  SQLRETURN rc = execute(h, text);
  free(text);
  return rc;
}

EXPORT SQLRETURN SQL_API SQLNumResultCols(SQLHSTMT h, SQLSMALLINT *n) {
  *n = (SQLSMALLINT)((Stmt *)h)->ncols;
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLRowCount(SQLHSTMT h, SQLLEN *n) {
  *n = ((Stmt *)h)->rowcount;
  return SQL_SUCCESS;
}

static SQLSMALLINT sql_type(const Field *f) { return f->type == 'N' || f->type == 'F' ? SQL_DOUBLE : SQL_VARCHAR; }

EXPORT SQLRETURN SQL_API SQLColAttributeW(SQLHSTMT h, SQLUSMALLINT col, SQLUSMALLINT field, SQLPOINTER str, SQLSMALLINT cap,
                                          SQLSMALLINT *strLen, SQLLEN *num) {
  Stmt *s = h;
  Field *f;
  SQLLEN n, value;
  SQLRETURN rc;
  clear(h);
  if (col < 1 || col > s->ncols) return fail(&s->diag, "07009", "Invalid column number", NULL);
  f = &s->cols[col - 1];
  switch (field) {
    case SQL_DESC_NAME:
      rc = put_wide(&s->diag, f->name, str, cap, &n);
      if (strLen) *strLen = (SQLSMALLINT)n;
      return rc;
    case SQL_DESC_CONCISE_TYPE: value = sql_type(f); break;
    default: return fail(&s->diag, "HY091", "Descriptor field not supported", NULL);
  }
  if (num) *num = value;
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLFetch(SQLHSTMT h) {
  Stmt *s = h;
  s->gdcol = 0;
  if (s->cur + 1 >= s->nrows) {
    s->cur = s->nrows;
    return SQL_NO_DATA;
  }
  s->cur++;
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLGetData(SQLHSTMT h, SQLUSMALLINT col, SQLSMALLINT ctype, SQLPOINTER buf, SQLLEN cap, SQLLEN *ind) {
  Stmt *s = h;
  const char *v;
  clear(h);
  if (s->cur < 0 || s->cur >= s->nrows) return fail(&s->diag, "24000", "Invalid cursor state", NULL);
  if (col < 1 || col > s->ncols) return fail(&s->diag, "07009", "Invalid column number", NULL);
  if (s->gdcol != col) {
    s->gdcol = col;
    s->gdoff = 0;
    s->gddone = 0;
  }
  if (s->gddone) return SQL_NO_DATA;
  v = s->vals[s->cur * s->ncols + col - 1];
  if (!v) {
    s->gddone = 1;
    if (!ind) return fail(&s->diag, "22002", "Indicator variable required but not supplied", NULL);
    *ind = SQL_NULL_DATA;
    return SQL_SUCCESS;
  }
  switch (ctype) {
    case SQL_C_DOUBLE:
      *(double *)buf = strtod(v, NULL);
      if (ind) *ind = sizeof(double);
      s->gddone = 1;
      return SQL_SUCCESS;
    case SQL_C_WCHAR: {
      /* UTF-16, read in parts when the buffer is short; gdoff counts code units */
      size_t total = utf8_to_wide(v, NULL), left = total - s->gdoff;
      size_t room = cap >= (SQLLEN)sizeof(SQLWCHAR) ? (size_t)cap / sizeof(SQLWCHAR) - 1 : 0;
      SQLWCHAR *w = malloc((total + 1) * sizeof(SQLWCHAR));
      utf8_to_wide(v, w);
      if (ind) *ind = (SQLLEN)(left * sizeof(SQLWCHAR));
      if (room > left) room = left;
      if (buf && cap >= (SQLLEN)sizeof(SQLWCHAR)) {
        memcpy(buf, w + s->gdoff, room * sizeof(SQLWCHAR));
        ((SQLWCHAR *)buf)[room] = 0;
      }
      free(w);
      s->gdoff += room;
      if (s->gdoff < total) {
        fail(&s->diag, "01004", "String data, right truncated", NULL);
        return SQL_SUCCESS_WITH_INFO;
      }
      s->gddone = 1;
      return SQL_SUCCESS;
    }
  }
  return fail(&s->diag, "HYC00", "Conversion not supported", NULL);
}

EXPORT SQLRETURN SQL_API SQLMoreResults(SQLHSTMT h) { return SQL_NO_DATA; }

EXPORT SQLRETURN SQL_API SQLFreeStmt(SQLHSTMT h, SQLUSMALLINT option) {
  if (option == SQL_CLOSE) close_cursor(h);
  return SQL_SUCCESS;
}

EXPORT SQLRETURN SQL_API SQLGetDiagRecW(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT rec, SQLWCHAR *state, SQLINTEGER *native,
                                        SQLWCHAR *msg, SQLSMALLINT cap, SQLSMALLINT *msgLen) {
  Diag *d = h; /* every handle starts with its Diag */
  SQLLEN n;
  SQLRETURN rc;
  if (rec != 1 || !d->state[0]) return SQL_NO_DATA;
  if (state) put_wide(NULL, d->state, state, 6 * sizeof(SQLWCHAR), NULL);
  if (native) *native = 0;
  rc = put_wide(NULL, d->msg, msg, cap * (SQLLEN)sizeof(SQLWCHAR), &n);
  if (msgLen) *msgLen = (SQLSMALLINT)(n / sizeof(SQLWCHAR));
  return rc;
}

EXPORT SQLRETURN SQL_API SQLGetDiagFieldW(SQLSMALLINT type, SQLHANDLE h, SQLSMALLINT rec, SQLSMALLINT field, SQLPOINTER v,
                                          SQLSMALLINT cap, SQLSMALLINT *len) {
  Diag *d = h;
  SQLLEN n;
  SQLRETURN rc;
  if (rec == 0 && field == SQL_DIAG_NUMBER) {
    *(SQLINTEGER *)v = d->state[0] ? 1 : 0;
    return SQL_SUCCESS;
  }
  if (rec != 1 || !d->state[0]) return SQL_NO_DATA;
  switch (field) {
    case SQL_DIAG_SQLSTATE: rc = put_wide(NULL, d->state, v, cap, &n); break;
    case SQL_DIAG_MESSAGE_TEXT: rc = put_wide(NULL, d->msg, v, cap, &n); break;
    case SQL_DIAG_NATIVE: *(SQLINTEGER *)v = 0; return SQL_SUCCESS;
    default: return SQL_ERROR;
  }
  if (len) *len = (SQLSMALLINT)n;
  return rc;
}
