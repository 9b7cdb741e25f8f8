/* Stand-in for the Windows kernel32 profile functions (GetPrivateProfileString,
 * WritePrivateProfileString) that 003 IniHelper declares. Mono loads this library for "kernel32".
 * It reads and writes the real ini file; the path may come with backslashes. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *unix_path(const char *p)
{
    char *s = strdup(p), *c;
    for (c = s; *c; c++)
        if (*c == '\\') *c = '/';
    return s;
}

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* The section name of a "[name]" line, or NULL. */
static char *section_of(char *line)
{
    char *s = trim(line), *e;
    if (*s != '[' || !(e = strchr(s, ']'))) return NULL;
    *e = 0;
    return trim(s + 1);
}

static char *read_all(const char *path, long *len)
{
    FILE *f = fopen(path, "rb");
    char *buf;
    if (!f) { *len = 0; return NULL; }
    fseek(f, 0, SEEK_END);
    *len = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc(*len + 1);
    *len = (long)fread(buf, 1, *len, f);
    buf[*len] = 0;
    fclose(f);
    return buf;
}

int GetPrivateProfileString(const char *app, const char *key, const char *def,
                            char *ret, int size, const char *file)
{
    char *path = unix_path(file), line[4096], *value = NULL;
    int in_section = 0;
    FILE *f = fopen(path, "r");
    free(path);
    if (f) {
        while (!value && fgets(line, sizeof line, f)) {
            char copy[4096], *name, *eq;
            strcpy(copy, line);
            if ((name = section_of(copy))) { in_section = strcasecmp(name, app) == 0; continue; }
            if (!in_section || !(eq = strchr(line, '='))) continue;
            *eq = 0;
            if (strcasecmp(trim(line), key) == 0) value = strdup(trim(eq + 1));
        }
        fclose(f);
    }
    if (size <= 0) { free(value); return 0; }
    snprintf(ret, size, "%s", value ? value : (def ? def : ""));
    free(value);
    return (int)strlen(ret);
}

int WritePrivateProfileString(const char *app, const char *key, const char *val, const char *file)
{
    char *path = unix_path(file), *buf, *p, *next, *cur_section = NULL;
    long len;
    int in_section = 0, done = 0;
    FILE *out;
    buf = read_all(path, &len);
    out = fopen(path, "w");
    free(path);
    if (!out) { free(buf); return 0; }
    for (p = buf; p && *p; p = next) {
        char line[4096], copy[4096], *name, *eq;
        size_t n;
        next = strchr(p, '\n');
        next = next ? next + 1 : p + strlen(p);
        n = (size_t)(next - p) < sizeof line - 1 ? (size_t)(next - p) : sizeof line - 1;
        memcpy(line, p, n);
        line[n] = 0;
        strcpy(copy, line);
        if ((name = section_of(copy))) {
            if (in_section && !done && key && val) { fprintf(out, "%s=%s\n", key, val); done = 1; }
            in_section = strcasecmp(name, app) == 0;
            if (in_section) cur_section = p;
            if (in_section && !key) { done = 1; continue; }
        } else if (in_section && (eq = strchr(copy, '='))) {
            *eq = 0;
            if (!key) continue;
            if (strcasecmp(trim(copy), key) == 0) {
                if (val && !done) fprintf(out, "%s=%s\n", key, val);
                done = 1;
                continue;
            }
        } else if (in_section && !key) continue;
        fputs(line, out);
        if (line[0] && line[strlen(line) - 1] != '\n' && *next == 0) fputc('\n', out);
    }
    if (!done && key && val) {
        if (!cur_section) fprintf(out, "[%s]\n", app);
        fprintf(out, "%s=%s\n", key, val);
    }
    fclose(out);
    free(buf);
    return 1;
}
