/* Stand-in for the desktop's rapi.dll (remote API to the connected device): CeRapiInit,
   CeRapiUninit, CeCreateProcess and CeCloseHandle. The device is the folder named by DEVICE_ROOT (device path
   \A\B is $DEVICE_ROOT/A/B); CeCreateProcess starts the mapped .NET exe under mono with
   MONO_IOMAP=all, detached, in its own folder. The callers declare the entries Unicode, but
   Mono passes a VB Declare's strings as UTF-8; UTF-16 text is taken too. */
#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <sys/types.h>
#include <sys/wait.h>
#include <unistd.h>

#define S_OK 0
#define E_FAIL ((int)0x80004005)

typedef struct {
    intptr_t hProcess, hThread, dwProcessId, dwThreadId;
} PROCESS_INFORMATION;

static const char *device_root(void)
{
    const char *root = getenv("DEVICE_ROOT");
    return (root && *root) ? root : NULL;
}

int CeRapiInit(void)
{
    return device_root() ? S_OK : E_FAIL;
}

int CeRapiUninit(void)
{
    return S_OK;
}

/* A new UTF-8 copy of the UTF-8 or UTF-16 text (NULL for NULL). */
static char *utf8(const void *text)
{
    const uint16_t *w = text;
    const unsigned char *b = text;
    size_t n = 0, i, o = 0;
    char *s;
    if (!text)
        return NULL;
    if (!(b[0] && !b[1]))
        return strdup(text);
    while (w[n])
        n++;
    s = malloc(n * 3 + 1);
    for (i = 0; i < n; i++) {
        uint32_t c = w[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n && w[i + 1] >= 0xDC00 && w[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (w[++i] - 0xDC00);
        if (c < 0x80) s[o++] = (char)c;
        else if (c < 0x800) { s[o++] = 0xC0 | (c >> 6); s[o++] = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { s[o++] = 0xE0 | (c >> 12); s[o++] = 0x80 | ((c >> 6) & 0x3F); s[o++] = 0x80 | (c & 0x3F); }
        else { s[o++] = 0xF0 | (c >> 18); s[o++] = 0x80 | ((c >> 12) & 0x3F); s[o++] = 0x80 | ((c >> 6) & 0x3F); s[o++] = 0x80 | (c & 0x3F); }
    }
    s[o] = 0;
    return s;
}

/* Starts "mono path args" detached in path's folder; returns its pid, or 0 when it can't start. */
static pid_t spawn_mono(const char *path, char *args)
{
    int fd[2], null;
    pid_t pid = 0, child;
    char *argv[64], *dir, *slash, *tok;
    int argc = 0, err;

    if (pipe2(fd, O_CLOEXEC) != 0)
        return 0;
    child = fork();
    if (child < 0) {
        close(fd[0]); close(fd[1]);
        return 0;
    }
    if (child == 0) {
        close(fd[0]);
        setsid();
        pid = fork();
        if (pid == 0) {
            dir = strdup(path);
            slash = strrchr(dir, '/');
            if (slash && slash != dir) *slash = 0;
            if (chdir(dir) != 0) { err = errno; write(fd[1], &err, sizeof err); _exit(127); }
            null = open("/dev/null", O_RDWR);
            dup2(null, 0); dup2(null, 1); dup2(null, 2);
            setenv("MONO_IOMAP", "all", 1);
            argv[argc++] = "mono";
            argv[argc++] = (char *)path;
            for (tok = args ? strtok(args, " ") : NULL; tok && argc < 63; tok = strtok(NULL, " "))
                argv[argc++] = tok;
            argv[argc] = NULL;
            execvp("mono", argv);
            err = errno;
            write(fd[1], &err, sizeof err);
            _exit(127);
        }
        write(fd[1], &pid, sizeof pid);
        _exit(0);
    }
    close(fd[1]);
    waitpid(child, NULL, 0);
    if (read(fd[0], &pid, sizeof pid) != sizeof pid || pid <= 0)
        pid = 0;
    else if (read(fd[0], &err, sizeof err) == sizeof err)
        pid = 0; /* the exec failed */
    close(fd[0]);
    return pid;
}

int CeCreateProcess(const void *appName, const void *cmdLine, int procAttr, int threadAttr,
                    int inherit, int flags, int env, const void *curDir, int si,
                    PROCESS_INFORMATION *pi)
{
    const char *root = device_root();
    char *name, *args, *path, *p;
    pid_t pid = 0;
    (void)procAttr; (void)threadAttr; (void)inherit; (void)flags; (void)env; (void)curDir; (void)si;

    if (!root || !appName)
        return 0;
    name = utf8(appName);
    args = utf8(cmdLine);
    for (p = name; *p; p++)
        if (*p == '\\') *p = '/';
    path = malloc(strlen(root) + strlen(name) + 2);
    strcpy(path, root);
    if (name[0] != '/') strcat(path, "/");
    strcat(path, name);
    if (access(path, R_OK) == 0)
        pid = spawn_mono(path, args);
    free(name); free(args); free(path);
    if (!pid)
        return 0;
    if (pi)
        pi->hProcess = pi->hThread = pi->dwProcessId = pi->dwThreadId = pid;
    return 1;
}

/* The handles CeCreateProcess gives are the process id, so no handle is held to release. */
int CeCloseHandle(intptr_t handle)
{
    return handle != 0;
}
