/*
 * Stand-in for the Windows DLL shell32.dll, for running the program under Mono on Linux.
 * Written only from the callers' needs (src/NativeMethods.vb, src/IconExtractor.vb):
 * SHGetFileInfoW and ExtractIconExW. There are no icons here: every handle given back is 0.
 */
#include <stdint.h>
#include <stddef.h>

void *SHGetFileInfoW(const uint16_t *path, unsigned int attributes, void *psfi,
                     unsigned int cb, unsigned int flags)
{
    (void)path; (void)attributes; (void)flags;
    if (psfi && cb >= sizeof(void *))
        *(void **)psfi = NULL;           /* SHFILEINFO.hIcon */
    return NULL;
}

unsigned int ExtractIconExW(const uint16_t *file, int index, void **large, void **small,
                            unsigned int n)
{
    (void)file; (void)index; (void)n;
    if (large) *large = NULL;
    if (small) *small = NULL;
    return 0;
}
