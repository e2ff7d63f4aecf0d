/* Stand-in for Windows CE's aygshell.dll: SHFullScreen on the X11 windows of the current
   DISPLAY. An X11 screen here has no taskbar to hide or show, so a request for a real window
   succeeds and changes nothing; the caller sizes the window itself. */
#include <X11/Xlib.h>
#include <stdint.h>

static int ignore_error(Display *d, XErrorEvent *e)
{
    (void)d; (void)e;
    return 0;
}

int SHFullScreen(intptr_t hwnd, int state)
{
    static Display *dpy;
    XWindowAttributes wa;
    (void)state;
    if (!dpy) {
        XSetErrorHandler(ignore_error);
        dpy = XOpenDisplay(NULL);
    }
    return dpy && hwnd && XGetWindowAttributes(dpy, (Window)hwnd, &wa);
}
