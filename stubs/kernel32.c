/* Stand-in for the two Windows kernel32 profile calls that modINI declares, for use off
   Windows: Mono passes their strings as UTF-8. Built as libkernel32.so. */
#include <stdio.h>
#include <string.h>
#include <strings.h>

static char buf[1 << 20];

static size_t load(const char *file)
{
    FILE *f = fopen(file, "r");
    size_t n = f ? fread(buf, 1, sizeof buf - 1, f) : 0;
    if (f) fclose(f);
    buf[n] = 0;
    return n;
}

static int is(const char *l, const char *name, char end)
{
    size_t n = strlen(name);
    return strncasecmp(l, name, n) == 0 && l[n] == end;
}

int WritePrivateProfileStringW(char *app, char *key, char *val, char *file)
{
    size_t n = load(file);
    FILE *f = fopen(file, "w");
    int in = 0, done = 0;
    if (!f) return 0;
    for (char *l = buf, *e; *l; l = e) {
        e = strchr(l, '\n');
        e = e ? e + 1 : l + strlen(l);
        if (*l == '[') {
            if (in && !done) done = fprintf(f, "%s=%s\n", key, val);
            in = is(l + 1, app, ']');
        } else if (in && is(l, key, '=')) {
            if (!done) done = fprintf(f, "%s=%s\n", key, val);
            continue;
        }
        fwrite(l, 1, e - l, f);
    }
    if (n && buf[n - 1] != '\n') fputc('\n', f);
    if (!done && !in) fprintf(f, "[%s]\n", app);
    if (!done) fprintf(f, "%s=%s\n", key, val);
    return fclose(f) == 0;
}

int GetPrivateProfileStringW(char *app, char *key, char *def, char *out, int size, char *file)
{
    char *v = def;
    int in = 0, c;
    load(file);
    for (char *l = strtok(buf, "\r\n"); l; l = strtok(NULL, "\r\n")) {
        if (*l == '[') in = is(l + 1, app, ']');
        else if (in && is(l, key, '=')) { v = l + strlen(key) + 1; break; }
    }
    c = strlen(v) < (size_t)size ? strlen(v) : size - 1;
    memcpy(out, v, c);
    out[c] = 0;
    return c;
}
