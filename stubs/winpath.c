/* Stand-in for Windows path handling in libgdiplus (System.Drawing under Mono).
   MONO_IOMAP maps "\" to "/" for managed file calls only; libgdiplus opens image files
   natively (fopen; libtiff and giflib, for TIFF and GIF, with open), so Image.FromFile /
   New Bitmap(path) / Bitmap.Save(path) with a backslash path fail. Preloaded
   (LD_PRELOAD=bin/libwinpath.so), this turns "\" into "/" in the path that fopen or open is given. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* A copy of path with "/" for "\", or NULL when path has no "\". */
static char *unix_path(const char *path)
{
    if (path == NULL || strchr(path, '\\') == NULL)
        return NULL;
    char *copy = strdup(path);
    for (char *p = copy; *p; p++)
        if (*p == '\\')
            *p = '/';
    return copy;
}

static FILE *call(const char *name, const char *path, const char *mode)
{
    FILE *(*real)(const char *, const char *) = (FILE *(*)(const char *, const char *))dlsym(RTLD_NEXT, name);
    char *copy = unix_path(path);
    FILE *f = real(copy ? copy : path, mode);
    free(copy);
    return f;
}

FILE *fopen(const char *path, const char *mode) { return call("fopen", path, mode); }
FILE *fopen64(const char *path, const char *mode) { return call("fopen64", path, mode); }

int open(const char *path, int flags, ...)
{
    static int (*real)(const char *, int, ...);
    if (real == NULL)
        real = (int (*)(const char *, int, ...))dlsym(RTLD_NEXT, "open");
    mode_t mode = 0;
    if (flags & (O_CREAT | O_TMPFILE)) {
        va_list ap;
        va_start(ap, flags);
        mode = va_arg(ap, mode_t);
        va_end(ap);
    }
    char *copy = unix_path(path);
    int fd = real(copy ? copy : path, flags, mode);
    free(copy);
    return fd;
}
