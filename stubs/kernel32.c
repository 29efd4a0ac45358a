/*
 * Stand-in for the two Windows profile functions of kernel32.dll that the programs call
 * (IniFile.cs, Mdl_Ini.vb): GetPrivateProfileStringA/WritePrivateProfileStringA behaviour,
 * built as libkernel32.so for Mono. Section and key names compare case-insensitively, values are
 * trimmed, a missing file, section or key gives the default, writing creates the file, section
 * and key or replaces the value, and backslashes in the path are taken as '/'.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *p)
{
    char *s = strdup(p ? p : "");
    for (char *c = s; *c; c++)
        if (*c == '\\') *c = '/';
    return s;
}

static char *read_all(const char *path, long *len)
{
    char *u = unix_path(path);
    FILE *f = fopen(u, "rb");
    free(u);
    *len = 0;
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *buf = malloc(n + 1);
    *len = (long)fread(buf, 1, n, f);
    buf[*len] = 0;
    fclose(f);
    return buf;
}

/* trims [*b, *e) of blanks and line ends */
static void trim(const char **b, const char **e)
{
    while (*b < *e && isspace((unsigned char)**b)) (*b)++;
    while (*e > *b && isspace((unsigned char)(*e)[-1])) (*e)--;
}

static int same(const char *b, const char *e, const char *name)
{
    size_t n = strlen(name);
    return (size_t)(e - b) == n && strncasecmp(b, name, n) == 0;
}

/* finds the line of key in section; sets value span, or the end of the section */
static int find(const char *buf, const char *sec, const char *key,
                const char **lb, const char **le, const char **vb, const char **ve, const char **send)
{
    int in = 0;
    const char *p = buf;
    *send = NULL;
    while (p && *p) {
        const char *nl = strchr(p, '\n');
        const char *end = nl ? nl : p + strlen(p);
        const char *b = p, *e = end;
        trim(&b, &e);
        if (b < e && *b == '[') {
            const char *c = memchr(b, ']', e - b);
            if (in) return 0;
            if (c) {
                const char *nb = b + 1, *ne = c;
                trim(&nb, &ne);
                in = same(nb, ne, sec);
                if (in) *send = nl ? nl + 1 : end;
            }
        } else if (in && b < e && *b != ';') {
            const char *eq = memchr(b, '=', e - b);
            if (eq) {
                const char *kb = b, *ke = eq;
                trim(&kb, &ke);
                if (same(kb, ke, key)) {
                    *lb = p;
                    *le = nl ? nl + 1 : end;
                    *vb = eq + 1;
                    *ve = e;
                    trim(vb, ve);
                    return 1;
                }
            }
            *send = nl ? nl + 1 : end;
        }
        p = nl ? nl + 1 : NULL;
    }
    return 0;
}

int GetPrivateProfileString(const char *sec, const char *key, const char *def,
                            char *out, int size, const char *file)
{
    long len;
    char *buf = read_all(file, &len);
    const char *lb, *le, *vb = NULL, *ve = NULL, *send;
    if (size <= 0) { free(buf); return 0; }
    if (buf && sec && key && find(buf, sec, key, &lb, &le, &vb, &ve, &send)) {
        if (ve - vb >= 2 && (*vb == '"' || *vb == '\'') && ve[-1] == *vb) { vb++; ve--; }
    } else {
        vb = def ? def : "";
        ve = vb + strlen(vb);
    }
    int n = (int)(ve - vb);
    if (n > size - 1) {
        n = size - 1;
        while (n > 0 && ((unsigned char)vb[n] & 0xC0) == 0x80) n--;   /* whole UTF-8 characters */
    }
    memcpy(out, vb, n);
    out[n] = 0;
    free(buf);
    return n;
}

int WritePrivateProfileString(const char *sec, const char *key, const char *val, const char *file)
{
    long len;
    char *buf = read_all(file, &len);
    const char *lb, *le, *vb, *ve, *send;
    if (!sec || !key) { free(buf); return 0; }
    if (!buf) buf = calloc(1, 1);
    char *u = unix_path(file);
    FILE *f = fopen(u, "wb");
    free(u);
    if (!f) { free(buf); return 0; }
    if (find(buf, sec, key, &lb, &le, &vb, &ve, &send)) {
        fwrite(buf, 1, lb - buf, f);
        fprintf(f, "%s=%s\r\n", key, val ? val : "");
        fputs(le, f);
    } else if (send) {
        fwrite(buf, 1, send - buf, f);
        if (send > buf && send[-1] != '\n') fputs("\r\n", f);
        fprintf(f, "%s=%s\r\n", key, val ? val : "");
        fputs(send, f);
    } else {
        fputs(buf, f);
        if (len > 0 && buf[len - 1] != '\n') fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", sec, key, val ? val : "");
    }
    fclose(f);
    free(buf);
    return 1;
}
