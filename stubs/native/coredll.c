/* Stand-in for Windows CE's coredll.dll: the window entries that the device programs call,
   done on the X11 top-level windows of the current DISPLAY (Xlib). */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <stdint.h>
#include <string.h>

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
