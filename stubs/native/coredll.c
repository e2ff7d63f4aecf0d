/* Stand-in for Windows CE's coredll.dll: the window entries that the device programs call,
   done on the X11 top-level windows of the current DISPLAY (Xlib); the sound and process
   entries on this machine's files (a device path \A\B is /A/B). */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>
#include <sys/types.h>
#include <sys/wait.h>

#define WM_CLOSE 0x10

static Display *dpy;

/* A window may go away while it is looked at: that is no error here. */
static int ignore_error(Display *d, XErrorEvent *e)
{
    (void)d; (void)e;
    return 0;
}

static Display *display(void)
{
    if (!dpy) {
        XSetErrorHandler(ignore_error);
        dpy = XOpenDisplay(NULL);
    }
    return dpy;
}

static Window find_title(Display *d, Window w, const char *title)
{
    char *name = NULL;
    Window root, parent, *children = NULL, found = 0;
    unsigned int n, i;

    if (XFetchName(d, w, &name) && name) {
        int same = strcmp(name, title) == 0;
        XFree(name);
        if (same)
            return w;
    }
    if (!XQueryTree(d, w, &root, &parent, &children, &n))
        return 0;
    for (i = 0; i < n && !found; i++)
        found = find_title(d, children[i], title);
    if (children)
        XFree(children);
    return found;
}

/* FindWindow(class, title): the window whose title is exactly title, else 0. */
intptr_t FindWindow(const char *classname, const char *title)
{
    Display *d = display();
    (void)classname;
    if (!d || !title)
        return 0;
    XSync(d, False);
    return (intptr_t)find_title(d, DefaultRootWindow(d), title);
}

intptr_t FindWindowW(const char *classname, const char *title)
{
    return FindWindow(classname, title);
}

/* SendMessage: WM_CLOSE asks the window to close, as the window manager's close button does. */
intptr_t SendMessage(intptr_t hwnd, int msg, int wparam, int lparam)
{
    Display *d = display();
    XEvent ev;
    (void)wparam; (void)lparam;
    if (!d || !hwnd || msg != WM_CLOSE)
        return 0;
    memset(&ev, 0, sizeof ev);
    ev.xclient.type = ClientMessage;
    ev.xclient.window = (Window)hwnd;
    ev.xclient.message_type = XInternAtom(d, "WM_PROTOCOLS", False);
    ev.xclient.format = 32;
    ev.xclient.data.l[0] = XInternAtom(d, "WM_DELETE_WINDOW", False);
    ev.xclient.data.l[1] = CurrentTime;
    XSendEvent(d, (Window)hwnd, False, NoEventMask, &ev);
    XFlush(d);
    return 0;
}

intptr_t SendMessageW(intptr_t hwnd, int msg, int wparam, int lparam)
{
    return SendMessage(hwnd, msg, wparam, lparam);
}

/* The window that holds the mouse capture. Mono takes the capture inside its own X11 event
   handling, out of sight of this library, so the answer is the topmost shown top-level window
   with a title: the program's window that its controls capture for, when it runs alone on its
   display. */
static Window own_window(Display *d)
{
    Window root, parent, *children = NULL, found = 0;
    XWindowAttributes wa;
    unsigned int n, i;
    char *name;

    if (!XQueryTree(d, DefaultRootWindow(d), &root, &parent, &children, &n))
        return 0;
    for (i = n; i > 0 && !found; i--) {
        name = NULL;
        if (XGetWindowAttributes(d, children[i - 1], &wa) && wa.map_state == IsViewable &&
            XFetchName(d, children[i - 1], &name) && name && *name)
            found = children[i - 1];
        if (name)
            XFree(name);
    }
    if (children)
        XFree(children);
    return found;
}

intptr_t GetCapture(void)
{
    Display *d = display();
    if (!d)
        return 0;
    XSync(d, False);
    return (intptr_t)own_window(d);
}

/* SetCapture: Mono keeps the pointer grab itself; the window holding the capture is answered. */
intptr_t SetCapture(intptr_t hwnd)
{
    (void)hwnd;
    return GetCapture();
}

typedef struct { int32_t left, top, right, bottom; } RECT;

int GetWindowRect(intptr_t hwnd, RECT *r)
{
    Display *d = display();
    XWindowAttributes wa;
    Window child;
    int x, y;
    if (!d || !hwnd || !XGetWindowAttributes(d, (Window)hwnd, &wa))
        return 0;
    XTranslateCoordinates(d, (Window)hwnd, wa.root, 0, 0, &x, &y, &child);
    r->left = x;
    r->top = y;
    r->right = x + wa.width;
    r->bottom = y + wa.height;
    return 1;
}

#define SWP_NOSIZE 1
#define SWP_NOMOVE 2

int SetWindowPos(intptr_t hwnd, intptr_t after, int x, int y, int cx, int cy, unsigned flags)
{
    Display *d = display();
    XWindowAttributes wa;
    (void)after;
    if (!d || !hwnd || !XGetWindowAttributes(d, (Window)hwnd, &wa))
        return 0;
    if (!(flags & SWP_NOMOVE))
        XMoveWindow(d, (Window)hwnd, x, y);
    if (!(flags & SWP_NOSIZE) && cx > 0 && cy > 0)
        XResizeWindow(d, (Window)hwnd, cx, cy);
    XFlush(d);
    return 1;
}

static char *local_path(const char *path)
{
    char *s = strdup(path), *c;
    for (c = s; *c; c++)
        if (*c == '\\')
            *c = '/';
    return s;
}

/* sndPlaySound: there is no sound device here; a readable sound file counts as played. */
int sndPlaySound(const char *name, unsigned flags)
{
    char *p;
    int ok;
    (void)flags;
    if (!name)
        return 1;
    p = local_path(name);
    ok = access(p, R_OK) == 0;
    free(p);
    return ok;
}

typedef struct { intptr_t hProcess, hThread; int32_t dwProcessId, dwThreadId; } PROCESS_INFORMATION;

/* CreateProcess: starts the mapped file detached, a .NET .exe under mono, with the command line
   split at spaces as its arguments; a missing file fails (0) as on the device. */
int CreateProcess(const char *image, const char *cmdline, void *pa, void *ta, int inherit, int flags,
                  void *env, void *dir, void *si, PROCESS_INFORMATION *pi)
{
    char *path, *line, *argv[64], *tok;
    int argc = 0, fd[2];
    size_t len;
    pid_t child, pid = 0;
    (void)pa; (void)ta; (void)inherit; (void)flags; (void)env; (void)dir; (void)si;
    if (!image)
        return 0;
    path = local_path(image);
    if (access(path, R_OK) != 0 || pipe(fd) != 0) {
        free(path);
        return 0;
    }
    len = strlen(path);
    if (len > 4 && strcasecmp(path + len - 4, ".exe") == 0)
        argv[argc++] = "mono";
    argv[argc++] = path;
    line = strdup(cmdline ? cmdline : "");
    for (tok = strtok(line, " "); tok && argc < 63; tok = strtok(NULL, " "))
        argv[argc++] = tok;
    argv[argc] = NULL;
    child = fork();
    if (child == 0) {
        setsid();
        pid = fork();
        if (pid == 0) {
            int i;
            for (i = 3; i < 1024; i++)
                close(i);
            execvp(argv[0], argv);
            _exit(127);
        }
        if (write(fd[1], &pid, sizeof pid) != sizeof pid)
            _exit(1);
        _exit(0);
    }
    close(fd[1]);
    if (child > 0) {
        if (read(fd[0], &pid, sizeof pid) != sizeof pid)
            pid = 0;
        waitpid(child, NULL, 0);
    }
    close(fd[0]);
    free(line);
    free(path);
    if (pid <= 0)
        return 0;
    if (pi) {
        pi->hProcess = pi->hThread = pid;
        pi->dwProcessId = pi->dwThreadId = pid;
    }
    return 1;
}

/* CloseHandle: the handles above are process ids; nothing is held for them. */
int CloseHandle(intptr_t handle)
{
    return handle != 0;
}
