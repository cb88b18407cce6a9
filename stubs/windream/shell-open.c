/* Stand-in for Windows' shell opening a document with the program of its type, which Mono 6.8 can't
 * do: its Process.Start of a document that is not executable fails with "Access denied" and never
 * reaches its own xdg-open fallback. Preloaded into Mono (LD_PRELOAD), this lets a document pass
 * Mono's executable check and turns its exec into `xdg-open document`, so that windream's stand-in
 * (xdg-open beside this file, first on PATH) gets the search file. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdlib.h>
#include <sys/stat.h>
#include <unistd.h>

static int is_document(const char *path)
{
    struct stat st;
    return path && stat(path, &st) == 0 && S_ISREG(st.st_mode) && !(st.st_mode & 0111);
}

int access(const char *path, int mode)
{
    static int (*real_access)(const char *, int);
    if (!real_access) real_access = dlsym(RTLD_NEXT, "access");
    if ((mode & X_OK) && is_document(path)) mode = (mode & ~X_OK) | R_OK;
    return real_access(path, mode);
}

int execve(const char *path, char *const argv[], char *const envp[])
{
    static int (*real_execve)(const char *, char *const[], char *const[]);
    if (!real_execve) real_execve = dlsym(RTLD_NEXT, "execve");
    if (is_document(path)) {
        char *open_argv[] = { "xdg-open", (char *)path, NULL };
        unsetenv("LD_PRELOAD");
        return execvp("xdg-open", open_argv);
    }
    return real_execve(path, argv, envp);
}
