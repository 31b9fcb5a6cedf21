/* Stand-in for Windows path handling in libgdiplus (System.Drawing under Mono).
   MONO_IOMAP maps "\" to "/" for managed file calls only; libgdiplus opens image files
   natively (fopen; libtiff and giflib, for TIFF and GIF, with open), so Image.FromFile /
   New Bitmap(path) / Bitmap.Save(path) with a backslash path fail. Preloaded
   (LD_PRELOAD=bin/libwinpath.so), this turns "\" into "/" in the path that fopen or open is given.
   Mono starts a managed exe (Process.Start, Shell) by running itself as "<mono> <exe path> <args>",
   and the started program takes its folder from the exe path's last "/": in that exe path, too,
   "\" becomes "/" (the preload is inherited by the started program). */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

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

/* Mono running itself (its own binary) to start the managed exe argv[1]: argv[1] with "/" for "\".
   Runs between fork and exec, so it copies on the stack only. */
int execve(const char *path, char *const argv[], char *const envp[])
{
    int (*real)(const char *, char *const[], char *const[]) = (int (*)(const char *, char *const[], char *const[]))dlsym(RTLD_NEXT, "execve");
    char self[4096], target[4096];
    ssize_t n = readlink("/proc/self/exe", self, sizeof self - 1);
    if (n <= 0 || argv[0] == NULL || argv[1] == NULL || strchr(argv[1], '\\') == NULL
        || realpath(path, target) == NULL || (self[n] = 0, strcmp(self, target) != 0))
        return real(path, argv, envp);
    int count = 0;
    while (argv[count] != NULL)
        count++;
    char *args[count + 1], exe[strlen(argv[1]) + 1];
    memcpy(args, argv, (count + 1) * sizeof *args);
    strcpy(exe, argv[1]);
    for (char *p = exe; *p; p++)
        if (*p == '\\')
            *p = '/';
    args[1] = exe;
    return real(path, args, envp);
}
