/* Stands in for the Windows path handling the program expects of its host (an LD_PRELOAD library):
 * "\" in a path becomes "/", and a path component that is not found as written is looked up
 * regardless of case, as Windows does. Built with: gcc -shared -fPIC -o winpath.so winpath.c -ldl */
#define _GNU_SOURCE
#include <dirent.h>
#include <dlfcn.h>
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <sys/statfs.h>
#include <sys/statvfs.h>
#include <sys/time.h>
#include <utime.h>

#define REAL(name) static __typeof__(name) *real; if (!real) real = dlsym(RTLD_NEXT, #name)

static int exists(const char *p)
{
    static int (*real_lstat)(const char *, struct stat *);
    struct stat st;
    if (!real_lstat) real_lstat = dlsym(RTLD_NEXT, "lstat");
    return real_lstat(p, &st) == 0;
}

/* Writes the host form of path into out (4096 bytes) and returns it. */
static const char *map(const char *path, char *out)
{
    static DIR *(*real_opendir)(const char *);
    char *p, *next;
    size_t len;
    if (!path || strlen(path) >= 4096) return path;
    strcpy(out, path);
    for (p = out; *p; p++) if (*p == '\\') *p = '/';
    if (exists(out)) return out;
    if (!real_opendir) real_opendir = dlsym(RTLD_NEXT, "opendir");
    /* Walk the components; a missing one is replaced by an entry of its folder that differs only in case. */
    p = out;
    while (*p == '/') p++;
    while (*p) {
        next = strchr(p, '/');
        len = next ? (size_t)(next - p) : strlen(p);
        char save = p[len];
        p[len] = 0;
        if (!exists(out)) {
            char dir[4096];
            DIR *d;
            struct dirent *e;
            if (p == out) strcpy(dir, ".");
            else { memcpy(dir, out, p - out); dir[p - out] = 0; }
            if ((d = real_opendir(dir))) {
                while ((e = readdir(d)))
                    if (strlen(e->d_name) == len && strcasecmp(e->d_name, p) == 0) { memcpy(p, e->d_name, len); break; }
                closedir(d);
            }
        }
        p[len] = save;
        if (!next) break;
        p = next;
        while (*p == '/') p++;
    }
    return out;
}

#define PATH1(name, ...) REAL(name); char buf[4096]; return real(map(path, buf), ##__VA_ARGS__)

int open(const char *path, int flags, ...) { va_list ap; va_start(ap, flags); mode_t m = va_arg(ap, mode_t); va_end(ap); PATH1(open, flags, m); }
int open64(const char *path, int flags, ...) { va_list ap; va_start(ap, flags); mode_t m = va_arg(ap, mode_t); va_end(ap); PATH1(open64, flags, m); }
int creat(const char *path, mode_t m) { PATH1(creat, m); }
FILE *fopen(const char *path, const char *mode) { PATH1(fopen, mode); }
FILE *fopen64(const char *path, const char *mode) { PATH1(fopen64, mode); }
int stat(const char *path, struct stat *st) { PATH1(stat, st); }
int lstat(const char *path, struct stat *st) { PATH1(lstat, st); }
int access(const char *path, int m) { PATH1(access, m); }
int chdir(const char *path) { PATH1(chdir); }
int chmod(const char *path, mode_t m) { PATH1(chmod, m); }
int mkdir(const char *path, mode_t m) { PATH1(mkdir, m); }
int rmdir(const char *path) { PATH1(rmdir); }
int unlink(const char *path) { PATH1(unlink); }
int truncate(const char *path, off_t l) { PATH1(truncate, l); }
DIR *opendir(const char *path) { PATH1(opendir); }
int statfs(const char *path, struct statfs *s) { PATH1(statfs, s); }
int statvfs(const char *path, struct statvfs *s) { PATH1(statvfs, s); }
int utime(const char *path, const struct utimbuf *t) { PATH1(utime, t); }
int utimes(const char *path, const struct timeval t[2]) { PATH1(utimes, t); }
ssize_t readlink(const char *path, char *b, size_t n) { PATH1(readlink, b, n); }
char *realpath(const char *path, char *r) { PATH1(realpath, r); }
int execv(const char *path, char *const a[]) { PATH1(execv, a); }
int execve(const char *path, char *const a[], char *const e[]) { PATH1(execve, a, e); }
int execvp(const char *path, char *const a[]) { PATH1(execvp, a); }
int fstatat(int fd, const char *path, struct stat *st, int f) { REAL(fstatat); char buf[4096]; return real(fd, map(path, buf), st, f); }
int utimensat(int fd, const char *path, const struct timespec t[2], int f) { REAL(utimensat); char buf[4096]; return real(fd, map(path, buf), t, f); }
int rename(const char *a, const char *b) { REAL(rename); char x[4096], y[4096]; return real(map(a, x), map(b, y)); }
int link(const char *a, const char *b) { REAL(link); char x[4096], y[4096]; return real(map(a, x), map(b, y)); }
int symlink(const char *a, const char *b) { REAL(symlink); char x[4096], y[4096]; return real(map(a, x), map(b, y)); }
