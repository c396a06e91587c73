/*
 * Stand-in for the Windows DLL shlwapi.dll, for running the program under Mono on Linux.
 * Written only from the callers' needs (src/NativeMethods.vb): PathCompactPathExW.
 * Strings are UTF-16 (2-byte units), as Mono marshals CharSet.Unicode.
 */
#include <stdint.h>
#include <string.h>

static int len16(const uint16_t *s)
{
    int n = 0;
    while (s[n]) n++;
    return n;
}

/* Shortens src to fit in cchMax units (with the terminating 0): the start of the path,
 * "...", then the last component; or, when that component alone is too long, its start
 * followed by "...". Returns 1 (TRUE), or 0 for a missing buffer. */
int PathCompactPathExW(uint16_t *out, const uint16_t *src, unsigned int cchMax, int flags)
{
    int len, avail, name, i, n = 0;
    (void)flags;

    if (!out || cchMax == 0) return 0;
    if (!src) { out[0] = 0; return 1; }

    len = len16(src);
    avail = (int)cchMax - 1;
    if (len <= avail) {
        memcpy(out, src, ((size_t)len + 1) * sizeof(uint16_t));
        return 1;
    }

    /* name = index of the last separator, or -1 when there is none */
    for (name = -1, i = 0; i < len; i++)
        if (src[i] == '\\' || src[i] == '/') name = i;

    if (name >= 0 && 3 + (len - name) <= avail) {
        /* start + "..." + "\name" */
        int keep = avail - 3 - (len - name);
        memcpy(out, src, (size_t)keep * sizeof(uint16_t));
        n = keep;
        out[n++] = '.'; out[n++] = '.'; out[n++] = '.';
        memcpy(out + n, src + name, (size_t)(len - name) * sizeof(uint16_t));
        n += len - name;
    } else {
        const uint16_t *file = src + name + 1;
        int flen = len - name - 1;
        if (flen <= avail) {
            memcpy(out, file, (size_t)flen * sizeof(uint16_t));
            n = flen;
        } else {
            int keep = avail > 3 ? avail - 3 : 0;
            memcpy(out, file, (size_t)keep * sizeof(uint16_t));
            n = keep;
            while (n < avail) out[n++] = '.';
        }
    }
    out[n] = 0;
    return 1;
}
