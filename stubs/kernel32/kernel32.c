/* Stand-in for the three kernel32 functions GALLETO declares (README): INI files read and written
 * for real, and GetTickCount. Mono hands VB's ByVal String arguments over as UTF-8 char* and copies
 * back what is written into the return buffer, so every string here is UTF-8 and nSize counts bytes. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>
#include <time.h>

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

static char *read_all(const char *file, long *len)
{
    FILE *f = fopen(file, "rb");
    char *buf;
    if (!f) { *len = 0; return calloc(1, 1); }
    fseek(f, 0, SEEK_END);
    *len = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc(*len + 1);
    *len = (long)fread(buf, 1, *len, f);
    buf[*len] = 0;
    fclose(f);
    return buf;
}

/* Finds key in section; returns a malloc'd copy of its value, or NULL. */
static char *find_value(const char *file, const char *app, const char *key)
{
    long len;
    char *buf = read_all(file, &len), *line, *save = NULL, *result = NULL;
    int in_section = 0;
    for (line = strtok_r(buf, "\n", &save); line && !result; line = strtok_r(NULL, "\n", &save)) {
        char *t = trim(line), *eq;
        if (*t == '[') {
            char *end = strchr(t, ']');
            if (end) *end = 0;
            in_section = strcasecmp(trim(t + 1), app) == 0;
        } else if (in_section && (eq = strchr(t, '=')) != NULL) {
            *eq = 0;
            if (strcasecmp(trim(t), key) == 0) result = strdup(trim(eq + 1));
        }
    }
    free(buf);
    return result;
}

uint32_t GetPrivateProfileStringW(const char *app, const char *key, const char *def, char *ret, uint32_t size, const char *file)
{
    char *value;
    const char *src;
    size_t n;
    if (!ret || size == 0) return 0;
    value = (app && key && file) ? find_value(file, app, key) : NULL;
    src = value ? value : (def ? def : "");
    n = strlen(src);
    if (n > size - 1) n = size - 1;
    memcpy(ret, src, n);
    ret[n] = 0;
    free(value);
    return (uint32_t)n;
}

/* Replaces or adds key=value in section, creating the section and the file as needed. */
int WritePrivateProfileStringW(const char *app, const char *key, const char *str, const char *file)
{
    long len;
    char *buf, *p, *out;
    size_t cap, used = 0;
    int in_section = 0, section_seen = 0, done = 0;
    FILE *f;
    if (!app || !key || !file) return 0;
    if (!str) str = "";
    buf = read_all(file, &len);
    cap = len + strlen(app) + strlen(key) + strlen(str) + 16;
    out = malloc(cap);
#define EMIT(s) do { size_t l_ = strlen(s); memcpy(out + used, s, l_); used += l_; } while (0)
#define EMIT_PAIR() do { EMIT(key); EMIT("="); EMIT(str); EMIT("\n"); done = 1; } while (0)
    for (p = buf; *p;) {
        char *nl = strchr(p, '\n'), *copy, *t;
        size_t l = nl ? (size_t)(nl - p) : strlen(p);
        copy = strndup(p, l);
        t = trim(copy);
        if (*t == '[') {
            char *end = strchr(t, ']');
            if (in_section && !done) EMIT_PAIR();
            if (end) *end = 0;
            in_section = strcasecmp(trim(t + 1), app) == 0;
            section_seen |= in_section;
        } else if (in_section && !done && strchr(t, '=')) {
            *strchr(t, '=') = 0;
            if (strcasecmp(trim(t), key) == 0) {
                EMIT_PAIR();
                free(copy);
                p += l + (nl ? 1 : 0);
                continue;
            }
        }
        memcpy(out + used, p, l);
        used += l;
        EMIT("\n");
        free(copy);
        p += l + (nl ? 1 : 0);
    }
    if (!done) {
        if (!section_seen) { EMIT("["); EMIT(app); EMIT("]\n"); }
        EMIT_PAIR();
    }
    free(buf);
    f = fopen(file, "wb");
    if (!f) { free(out); return 0; }
    fwrite(out, 1, used, f);
    fclose(f);
    free(out);
    return 1;
}

uint32_t GetTickCount(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (uint32_t)(ts.tv_sec * 1000u + ts.tv_nsec / 1000000u);
}
