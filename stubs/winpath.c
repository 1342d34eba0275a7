/* Stand-in for the Windows host's file naming. WinMB joins paths with "\" and names one file
   with different cases ("ThumB0.bmp" written, "ThumB0.BMP" read), as NTFS allows. Mono maps "\"
   for its own opens (MONO_IOMAP=all) but not for existence checks, nor does libgdiplus, which
   opens images natively. Preloaded (LD_PRELOAD), this library turns "\" into "/" and finds an
   existing name without regard to case before a file is looked at, opened, moved or deleted. */
#define _GNU_SOURCE
#include <dirent.h>
#include <dlfcn.h>
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <unistd.h>

#define MAX_PATH_LEN 4096

static const char *resolve(const char *path, char *out)
{
    if (!path || strlen(path) >= MAX_PATH_LEN)
        return path;
    strcpy(out, path);
    for (char *c = out; *c; c++)
        if (*c == '\\') *c = '/';
    if (access(out, F_OK) == 0)
        return out;
    /* Walk the path and replace each missing part by an entry of another case. */
    char *part = out[0] == '/' ? out + 1 : out;
    while (*part) {
        char *end = strchr(part, '/');
        if (end) *end = '\0';
        if (access(out, F_OK) != 0) {
            char saved = *part;
            *part = '\0';
            DIR *dir = opendir(part == out ? "." : out);
            *part = saved;
            if (dir) {
                struct dirent *entry;
                while ((entry = readdir(dir)) != NULL)
                    if (strlen(entry->d_name) == strlen(part) && strcasecmp(entry->d_name, part) == 0) {
                        memcpy(part, entry->d_name, strlen(part));
                        break;
                    }
                closedir(dir);
            }
        }
        if (!end) break;
        *end = '/';
        part = end + 1;
    }
    return out;
}

#define REAL(name) static __typeof__(name) *real; if (!real) real = dlsym(RTLD_NEXT, #name)

FILE *fopen(const char *path, const char *mode) { char b[MAX_PATH_LEN]; REAL(fopen); return real(resolve(path, b), mode); }
FILE *fopen64(const char *path, const char *mode) { char b[MAX_PATH_LEN]; REAL(fopen64); return real(resolve(path, b), mode); }
int stat(const char *path, struct stat *st) { char b[MAX_PATH_LEN]; REAL(stat); return real(resolve(path, b), st); }
int stat64(const char *path, struct stat64 *st) { char b[MAX_PATH_LEN]; REAL(stat64); return real(resolve(path, b), st); }
int lstat(const char *path, struct stat *st) { char b[MAX_PATH_LEN]; REAL(lstat); return real(resolve(path, b), st); }
int lstat64(const char *path, struct stat64 *st) { char b[MAX_PATH_LEN]; REAL(lstat64); return real(resolve(path, b), st); }

int open(const char *path, int flags, ...)
{
    char b[MAX_PATH_LEN];
    va_list ap; va_start(ap, flags); mode_t mode = va_arg(ap, mode_t); va_end(ap);
    REAL(open);
    return real(resolve(path, b), flags, mode);
}

int open64(const char *path, int flags, ...)
{
    char b[MAX_PATH_LEN];
    va_list ap; va_start(ap, flags); mode_t mode = va_arg(ap, mode_t); va_end(ap);
    REAL(open64);
    return real(resolve(path, b), flags, mode);
}

int link(const char *from, const char *to) { char a[MAX_PATH_LEN], b[MAX_PATH_LEN]; REAL(link); return real(resolve(from, a), resolve(to, b)); }
int rename(const char *from, const char *to) { char a[MAX_PATH_LEN], b[MAX_PATH_LEN]; REAL(rename); return real(resolve(from, a), resolve(to, b)); }
int unlink(const char *path) { char b[MAX_PATH_LEN]; REAL(unlink); return real(resolve(path, b)); }
