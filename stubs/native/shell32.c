/* Stand-in for the desktop's shell32.dll: ShellExecuteA opens the target (a URL such as mailto:,
   a file or a folder) with the desktop's opener, xdg-open, started detached. Like Windows it
   returns a value above 32 on success, 2 for a missing file and 31 (SE_ERR_NOASSOC) when
   nothing can open it. */
#define _GNU_SOURCE
#include <ctype.h>
#include <errno.h>
#include <fcntl.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/types.h>
#include <sys/wait.h>
#include <unistd.h>

#define ERROR_FILE_NOT_FOUND 2
#define SE_ERR_NOASSOC 31
#define SUCCESS 42

/* The opener's full path from PATH, or 0 when there is none. */
static int find_opener(char *out, size_t size)
{
    const char *path = getenv("PATH");
    char *copy, *dir, *save = NULL;
    int found = 0;
    if (!path)
        return 0;
    copy = strdup(path);
    for (dir = strtok_r(copy, ":", &save); dir && !found; dir = strtok_r(NULL, ":", &save)) {
        snprintf(out, size, "%s/xdg-open", dir);
        found = access(out, X_OK) == 0;
    }
    free(copy);
    return found;
}

/* "scheme:..." with a scheme longer than one letter (so C:\ is a path, not a URL). */
static int is_url(const char *s)
{
    const char *p = s;
    while (isalpha((unsigned char)*p) || *p == '+' || *p == '-' || *p == '.')
        p++;
    return *p == ':' && p - s > 1;
}

int ShellExecuteA(int hwnd, const char *operation, const char *file, const char *parameters,
                  const char *directory, int showCmd)
{
    char opener[4096], *target, *q;
    int fd[2], err, null;
    pid_t child, pid;
    (void)hwnd; (void)parameters; (void)showCmd; /* parameters only matter for programs */

    if (!file || !*file)
        return ERROR_FILE_NOT_FOUND;
    if (operation && *operation && strcasecmp(operation, "open") && strcasecmp(operation, "explore"))
        return SE_ERR_NOASSOC;
    target = strdup(file);
    if (!is_url(file)) {
        for (q = target; *q; q++)
            if (*q == '\\') *q = '/';
        if (directory && *directory && target[0] != '/') {
            q = malloc(strlen(directory) + strlen(target) + 2);
            sprintf(q, "%s/%s", directory, target);
            free(target);
            target = q;
            for (q = target; *q; q++)
                if (*q == '\\') *q = '/';
        }
        if (access(target, F_OK) != 0) {
            free(target);
            return ERROR_FILE_NOT_FOUND;
        }
    }
    if (!find_opener(opener, sizeof opener) || pipe2(fd, O_CLOEXEC) != 0) {
        free(target);
        return SE_ERR_NOASSOC;
    }
    child = fork();
    if (child == 0) {
        close(fd[0]);
        setsid();
        pid = fork();
        if (pid == 0) {
            null = open("/dev/null", O_RDWR);
            dup2(null, 0); dup2(null, 1); dup2(null, 2);
            execl(opener, "xdg-open", target, (char *)NULL);
            err = errno;
            write(fd[1], &err, sizeof err);
            _exit(127);
        }
        _exit(pid > 0 ? 0 : 1);
    }
    close(fd[1]);
    err = 0;
    if (child < 0)
        err = 1;
    else {
        waitpid(child, NULL, 0);
        if (read(fd[0], &err, sizeof err) != sizeof err)
            err = 0; /* the opener started */
    }
    close(fd[0]);
    free(target);
    return err ? SE_ERR_NOASSOC : SUCCESS;
}
