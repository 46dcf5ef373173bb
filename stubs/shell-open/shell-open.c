/* Stand-in for the desktop's "open this address" that Mono 6.8's Process.Start lacks on Linux: its
   shell-execute gives up before it tries xdg-open. Preloaded (LD_PRELOAD) into the program, it makes
   a path that ends in an http(s) address look like an executable file, and runs xdg-open with that
   address when Mono executes it. Other paths go to the C library untouched. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

static const char *address_in(const char *path)
{
    const char *at = path ? strstr(path, "/http://") : NULL;
    if (!at && path)
        at = strstr(path, "/https://");
    return at ? at + 1 : NULL;
}

int access(const char *path, int mode)
{
    static int (*real)(const char *, int);
    if (address_in(path))
        return 0;
    if (!real)
        real = dlsym(RTLD_NEXT, "access");
    return real(path, mode);
}

int stat(const char *path, struct stat *buf)
{
    static int (*real)(const char *, struct stat *);
    if (address_in(path)) {
        memset(buf, 0, sizeof *buf);
        buf->st_mode = S_IFREG | 0755;
        return 0;
    }
    if (!real)
        real = dlsym(RTLD_NEXT, "stat");
    return real(path, buf);
}

int execve(const char *path, char *const argv[], char *const envp[])
{
    static int (*real)(const char *, char *const[], char *const[]);
    const char *address = address_in(path);
    if (!real)
        real = dlsym(RTLD_NEXT, "execve");
    if (address) {
        char *const open[] = { "xdg-open", (char *)address, NULL };
        return real("/usr/bin/xdg-open", open, envp);
    }
    return real(path, argv, envp);
}
