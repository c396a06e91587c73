/*
 * Stand-in for the Windows DLL kernel32.dll, for running the program under Mono on Linux.
 * Written only from the callers' needs (src/NativeMethods.vb): ExpandEnvironmentStringsW.
 * Strings are UTF-16 (2-byte units), as Mono marshals CharSet.Unicode.
 */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

extern char **environ;

/* UTF-16 units [s, s+n) -> new NUL-terminated UTF-8 string (malloc'd). */
static char *utf16_to_utf8(const uint16_t *s, int n)
{
    char *out = malloc((size_t)n * 3 + 1), *p = out;
    int i;
    if (!out) return NULL;
    for (i = 0; i < n; i++) {
        uint32_t c = s[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000) {
            c = 0x10000 + ((c - 0xD800) << 10) + (s[i + 1] - 0xDC00);
            i++;
        }
        if (c < 0x80) {
            *p++ = (char)c;
        } else if (c < 0x800) {
            *p++ = (char)(0xC0 | (c >> 6));
            *p++ = (char)(0x80 | (c & 0x3F));
        } else if (c < 0x10000) {
            *p++ = (char)(0xE0 | (c >> 12));
            *p++ = (char)(0x80 | ((c >> 6) & 0x3F));
            *p++ = (char)(0x80 | (c & 0x3F));
        } else {
            *p++ = (char)(0xF0 | (c >> 18));
            *p++ = (char)(0x80 | ((c >> 12) & 0x3F));
            *p++ = (char)(0x80 | ((c >> 6) & 0x3F));
            *p++ = (char)(0x80 | (c & 0x3F));
        }
    }
    *p = 0;
    return out;
}

/* Appends UTF-8 text as UTF-16 units to out (when non-NULL); returns the number of units.
 * Invalid bytes become U+FFFD. */
static int utf8_to_utf16(const char *s, uint16_t *out)
{
    const unsigned char *p = (const unsigned char *)s;
    int n = 0;
    while (*p) {
        uint32_t c;
        int more, k;
        if (*p < 0x80) { c = *p; more = 0; }
        else if ((*p & 0xE0) == 0xC0) { c = *p & 0x1F; more = 1; }
        else if ((*p & 0xF0) == 0xE0) { c = *p & 0x0F; more = 2; }
        else if ((*p & 0xF8) == 0xF0) { c = *p & 0x07; more = 3; }
        else { c = 0xFFFD; more = -1; }
        p++;
        for (k = 0; k < more; k++) {
            if ((*p & 0xC0) != 0x80) { c = 0xFFFD; break; }
            c = (c << 6) | (*p++ & 0x3F);
        }
        if (c >= 0x110000 || (c >= 0xD800 && c < 0xE000)) c = 0xFFFD;
        if (c >= 0x10000) {
            c -= 0x10000;
            if (out) { out[n] = (uint16_t)(0xD800 + (c >> 10)); out[n + 1] = (uint16_t)(0xDC00 + (c & 0x3FF)); }
            n += 2;
        } else {
            if (out) out[n] = (uint16_t)c;
            n++;
        }
    }
    return n;
}

/* getenv, falling back to a case-insensitive match as Windows names are case-insensitive. */
static const char *find_env(const char *name)
{
    const char *v = getenv(name);
    size_t len = strlen(name);
    char **e;
    if (v) return v;
    for (e = environ; e && *e; e++)
        if (strncasecmp(*e, name, len) == 0 && (*e)[len] == '=')
            return *e + len + 1;
    return NULL;
}

int ExpandEnvironmentStringsW(const uint16_t *src, uint16_t *dst, int nSize)
{
    uint16_t *buf;
    size_t cap = 64, n = 0;
    int i = 0, need;

    if (!src) return 0;
    buf = malloc(cap * sizeof(uint16_t));
    if (!buf) return 0;

    while (src[i]) {
        const uint16_t *lit = &src[i];
        int litlen = 1, vlen = 0;
        const char *val = NULL;

        if (src[i] == '%') {
            int j = i + 1;
            while (src[j] && src[j] != '%') j++;
            if (src[j] == '%' && j > i + 1) {
                char *name = utf16_to_utf8(&src[i + 1], j - i - 1);
                if (name) val = find_env(name);
                free(name);
                litlen = j - i + 1;          /* "%NAME%", kept as it is when unknown */
            }
        }
        if (val) vlen = utf8_to_utf16(val, NULL);
        if (n + (size_t)(val ? vlen : litlen) + 1 > cap) {
            uint16_t *nb;
            while (n + (size_t)(val ? vlen : litlen) + 1 > cap) cap *= 2;
            nb = realloc(buf, cap * sizeof(uint16_t));
            if (!nb) { free(buf); return 0; }
            buf = nb;
        }
        if (val) {
            utf8_to_utf16(val, buf + n);
            n += (size_t)vlen;
        } else {
            memcpy(buf + n, lit, (size_t)litlen * sizeof(uint16_t));
            n += (size_t)litlen;
        }
        i += litlen;
    }
    buf[n] = 0;
    need = (int)n + 1;
    if (dst && nSize >= need)
        memcpy(dst, buf, (size_t)need * sizeof(uint16_t));
    free(buf);
    return need;
}
