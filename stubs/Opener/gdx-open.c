/* STAND-IN hook that lets Mono's shell-execute reach the desktop's opener (xdg-open).
 * Process.Start of a URL or a document goes through Mono 6.8's shell-execute, which tries the
 * target itself as a program and, here, never reaches its own xdg-open fallback: a URL fails with
 * "Cannot find the specified file" and a document with "Access denied". Preloaded into mono
 * (LD_PRELOAD=gdx-open.so), this lets such a target pass Mono's program checks and, when Mono
 * executes it, runs "xdg-open target" instead. Real programs are left alone.
 * Build: gcc -shared -fPIC -o gdx-open.so gdx-open.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

/* Mono looks a URL up as a file name under the current folder and each PATH folder, so the URL
 * comes back as ".../http://host/path": the part from the scheme on. */
static const char *url_in(const char *path)
{
    const char *colon = strstr(path, "://");
    const char *start = colon;
    if (colon == NULL)
        return NULL;
    while (start > path && start[-1] != '/')
        start--;
    return start < colon ? start : NULL;
}

static int real_stat(const char *path, struct stat *st)
{
    static int (*next)(const char *, struct stat *);
    if (!next)
        next = (int (*)(const char *, struct stat *))dlsym(RTLD_NEXT, "stat");
    return next(path, st);
}

/* A document: an existing regular file that is not executable. */
static int is_document(const char *path)
{
    struct stat st;
    return real_stat(path, &st) == 0 && S_ISREG(st.st_mode) && !(st.st_mode & 0111);
}

int stat(const char *path, struct stat *st)
{
    if (url_in(path)) {
        memset(st, 0, sizeof *st);
        st->st_mode = S_IFREG | 0755;
        return 0;
    }
    return real_stat(path, st);
}

int access(const char *path, int mode)
{
    static int (*next)(const char *, int);
    if (!next)
        next = (int (*)(const char *, int))dlsym(RTLD_NEXT, "access");
    if (url_in(path) || ((mode & X_OK) && is_document(path)))
        return 0;
    return next(path, mode);
}

int execve(const char *path, char *const argv[], char *const envp[])
{
    static int (*next)(const char *, char *const[], char *const[]);
    if (!next)
        next = (int (*)(const char *, char *const[], char *const[]))dlsym(RTLD_NEXT, "execve");
    if (url_in(path) || is_document(path)) {
        const char *target = url_in(path) ? url_in(path) : path;
        char *const opener[] = { "env", "xdg-open", (char *)target, NULL };
        return next("/usr/bin/env", opener, envp);
    }
    return next(path, argv, envp);
}

int execv(const char *path, char *const argv[])
{
    return execve(path, argv, environ);
}
