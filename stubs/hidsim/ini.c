/*
 * ini.c -- part of the stand-in libhidsim.so (see README "HID stand-in"): the kernel32 INI-file
 * functions GetPrivateProfileStringA, WritePrivateProfileStringA and GetPrivateProfileIntA,
 * reading and writing a real INI file ([section] lines, key=value lines; names compare without
 * case; '\' in the file name is a path separator as on Windows).
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>
#include <errno.h>

typedef struct { char **line; int n; } ini;

static char *unix_path(const char *f)
{
    char *p = strdup(f);
    for (char *c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

static void ini_load(ini *x, const char *file)
{
    x->line = NULL; x->n = 0;
    char *p = unix_path(file);
    FILE *f = fopen(p, "r");
    free(p);
    if (!f) return;
    char buf[4096];
    while (fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = 0;
        x->line = realloc(x->line, (x->n + 1) * sizeof *x->line);
        x->line[x->n++] = strdup(buf);
    }
    fclose(f);
}

static void ini_free(ini *x)
{
    for (int i = 0; i < x->n; i++) free(x->line[i]);
    free(x->line);
}

static int ini_save(ini *x, const char *file)
{
    char *p = unix_path(file);
    FILE *f = fopen(p, "w");
    free(p);
    if (!f) return 0;
    for (int i = 0; i < x->n; i++) fprintf(f, "%s\r\n", x->line[i]);
    return fclose(f) == 0;
}

/* trimmed copy of s[0..n) */
static void span(const char *s, size_t n, char *out, size_t outlen)
{
    while (n > 0 && isspace((unsigned char)*s)) { s++; n--; }
    while (n > 0 && isspace((unsigned char)s[n - 1])) n--;
    if (n >= outlen) n = outlen - 1;
    memcpy(out, s, n);
    out[n] = 0;
}

/* section name of line i, or NULL */
static int section_of(const char *l, char *name, size_t len)
{
    const char *s = l;
    while (isspace((unsigned char)*s)) s++;
    if (*s != '[') return 0;
    const char *e = strchr(s, ']');
    if (!e) return 0;
    span(s + 1, e - s - 1, name, len);
    return 1;
}

/* key of a key=value line; 0 for other lines */
static int key_of(const char *l, char *key, size_t len)
{
    const char *eq = strchr(l, '=');
    if (!eq || l[0] == ';') return 0;
    span(l, eq - l, key, len);
    return 1;
}

/* index of the section's header line, or -1 */
static int find_section(ini *x, const char *app)
{
    char name[512];
    for (int i = 0; i < x->n; i++)
        if (section_of(x->line[i], name, sizeof name) && strcasecmp(name, app) == 0) return i;
    return -1;
}

static int find_key(ini *x, int sec, const char *key)
{
    char name[512], k[512];
    for (int i = sec + 1; i < x->n && !section_of(x->line[i], name, sizeof name); i++)
        if (key_of(x->line[i], k, sizeof k) && strcasecmp(k, key) == 0) return i;
    return -1;
}

/* copies a list of NUL-terminated names, with a final NUL; Windows' count rules */
static int put_list(char *ret, int size, char **names, int n)
{
    int pos = 0;
    for (int i = 0; i < n; i++) {
        int l = (int)strlen(names[i]);
        if (pos + l + 2 > size) {
            if (size >= 2) { memcpy(ret + pos, names[i], size - 2 - pos > 0 ? size - 2 - pos : 0); ret[size - 2] = 0; ret[size - 1] = 0; }
            return size - 2;
        }
        memcpy(ret + pos, names[i], l + 1);
        pos += l + 1;
    }
    if (size > 0) ret[pos < size ? pos : size - 1] = 0;
    return pos;
}

static int put_string(char *ret, int size, const char *s)
{
    if (size <= 0) return 0;
    int l = (int)strlen(s);
    if (l > size - 1) l = size - 1;
    memcpy(ret, s, l);
    ret[l] = 0;
    return l;
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *ret, int size, const char *file)
{
    ini x;
    ini_load(&x, file ? file : "");
    int result;
    char name[512];
    if (!app) {                                     /* all section names */
        char *names[1024]; int n = 0;
        char buf[1024][64];
        for (int i = 0; i < x.n && n < 1024; i++)
            if (section_of(x.line[i], buf[n], sizeof buf[n])) { names[n] = buf[n]; n++; }
        result = put_list(ret, size, names, n);
    } else {
        int sec = find_section(&x, app);
        if (!key) {                                 /* all keys of the section */
            char *names[1024]; int n = 0;
            static char buf[1024][128];
            for (int i = sec + 1; sec >= 0 && i < x.n && !section_of(x.line[i], name, sizeof name) && n < 1024; i++)
                if (key_of(x.line[i], buf[n], sizeof buf[n])) { names[n] = buf[n]; n++; }
            result = put_list(ret, size, names, n);
        } else {
            int k = sec >= 0 ? find_key(&x, sec, key) : -1;
            char val[4096];
            if (k >= 0) {
                span(strchr(x.line[k], '=') + 1, strlen(strchr(x.line[k], '=') + 1), val, sizeof val);
                size_t l = strlen(val);
                if (l >= 2 && ((val[0] == '"' && val[l - 1] == '"') || (val[0] == '\'' && val[l - 1] == '\''))) {
                    memmove(val, val + 1, l - 2); val[l - 2] = 0;
                }
            } else {
                span(def ? def : "", strlen(def ? def : ""), val, sizeof val);
            }
            result = put_string(ret, size, val);
            errno = k >= 0 ? 0 : 2;
        }
    }
    ini_free(&x);
    return result;
}

int GetPrivateProfileIntA(const char *app, const char *key, int def, const char *file)
{
    char buf[64];
    GetPrivateProfileStringA(app, key, "", buf, sizeof buf, file);
    if (!buf[0]) return def;
    return (int)strtol(buf, NULL, 10);
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *str, const char *file)
{
    if (!app) { errno = 0; return 0; }              /* flush the cache: nothing is cached */
    if (!file) { errno = 87; return 0; }
    ini x;
    ini_load(&x, file);
    int sec = find_section(&x, app);
    char name[512];
    if (!key) {                                     /* delete the section */
        if (sec >= 0) {
            int end = sec + 1;
            while (end < x.n && !section_of(x.line[end], name, sizeof name)) end++;
            for (int i = sec; i < end; i++) free(x.line[i]);
            memmove(x.line + sec, x.line + end, (x.n - end) * sizeof *x.line);
            x.n -= end - sec;
        }
    } else {
        int k = sec >= 0 ? find_key(&x, sec, key) : -1;
        if (!str) {                                 /* delete the key */
            if (k >= 0) {
                free(x.line[k]);
                memmove(x.line + k, x.line + k + 1, (x.n - k - 1) * sizeof *x.line);
                x.n--;
            }
        } else {
            char *l = malloc(strlen(key) + strlen(str) + 2);
            sprintf(l, "%s=%s", key, str);
            if (k >= 0) { free(x.line[k]); x.line[k] = l; }
            else {
                x.line = realloc(x.line, (x.n + 2) * sizeof *x.line);
                if (sec < 0) {
                    char *h = malloc(strlen(app) + 3);
                    sprintf(h, "[%s]", app);
                    x.line[x.n++] = h;
                    x.line[x.n++] = l;
                } else {
                    int end = sec + 1;              /* after the section's last key line */
                    while (end < x.n && !section_of(x.line[end], name, sizeof name)) end++;
                    while (end > sec + 1 && x.line[end - 1][0] == 0) end--;
                    memmove(x.line + end + 1, x.line + end, (x.n - end) * sizeof *x.line);
                    x.line[end] = l;
                    x.n++;
                }
            }
        }
    }
    int ok = ini_save(&x, file);
    ini_free(&x);
    errno = ok ? 0 : errno;
    return ok;
}
