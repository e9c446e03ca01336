/*
 * Stand-in for the two calls Quick_Join makes into Windows' user32.dll, for Mono on X11.
 * FindWindowA finds a top-level X window by its WM_CLASS class (and WM_NAME when a title is
 * given); SetForegroundWindow raises and focuses it. Built into libuser32.so with
 * gcc -shared -fPIC user32.c -lX11; src/App.config maps "user32" to it.
 */
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xutil.h>

long FindWindowA(const char *class_name, const char *title)
{
    Display *d = XOpenDisplay(NULL);
    Window root, parent, *kids = NULL;
    unsigned int n, i;
    long found = 0;
    if (d == NULL)
        return 0;
    if (XQueryTree(d, DefaultRootWindow(d), &root, &parent, &kids, &n)) {
        for (i = 0; i < n && found == 0; i++) {
            XClassHint hint;
            char *name = NULL;
            if (!XGetClassHint(d, kids[i], &hint))
                continue;
            if (class_name == NULL || strcmp(hint.res_class, class_name) == 0) {
                if (title == NULL || (XFetchName(d, kids[i], &name) && strcmp(name, title) == 0))
                    found = (long)kids[i];
            }
            if (name)
                XFree(name);
            XFree(hint.res_name);
            XFree(hint.res_class);
        }
        if (kids)
            XFree(kids);
    }
    XCloseDisplay(d);
    return found;
}

long SetForegroundWindow(long hwnd)
{
    Display *d;
    if (hwnd == 0 || (d = XOpenDisplay(NULL)) == NULL)
        return 0;
    XRaiseWindow(d, (Window)hwnd);
    XSetInputFocus(d, (Window)hwnd, RevertToParent, CurrentTime);
    XCloseDisplay(d);
    return 1;
}
