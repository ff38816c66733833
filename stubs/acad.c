/* Stand-in for the Acad program, the CAD host whose dialogs the monitor watches and closes: a
 * main window, and one modal dialog for each argument, titled by it and transient for the main
 * window. A dialog that gets WM_DELETE_WINDOW closes; the program ends when its main window does.
 * It prints the main window's id once its windows are up, and waits with no CPU use. */
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>
#include <stdio.h>
#include <unistd.h>

static Display *dpy;
static Atom delete_window;

static Window open_window(const char *title, Window owner) {
    Window w = XCreateSimpleWindow(dpy, DefaultRootWindow(dpy), 0, 0, owner ? 240 : 480,
                                   owner ? 120 : 320, 1, 0, WhitePixel(dpy, DefaultScreen(dpy)));
    long pid = getpid();
    XStoreName(dpy, w, title);
    XChangeProperty(dpy, w, XInternAtom(dpy, "_NET_WM_PID", False), XA_CARDINAL, 32,
                    PropModeReplace, (unsigned char *)&pid, 1);
    XSetWMProtocols(dpy, w, &delete_window, 1);
    if (owner) {
        Atom modal = XInternAtom(dpy, "_NET_WM_STATE_MODAL", False);
        XSetTransientForHint(dpy, w, owner);
        XChangeProperty(dpy, w, XInternAtom(dpy, "_NET_WM_STATE", False), XA_ATOM, 32,
                        PropModeReplace, (unsigned char *)&modal, 1);
    }
    XMapWindow(dpy, w);
    return w;
}

int main(int argc, char **argv) {
    XEvent e;
    int i;
    if (!(dpy = XOpenDisplay(NULL))) { fprintf(stderr, "acad.exe: no X display\n"); return 1; }
    delete_window = XInternAtom(dpy, "WM_DELETE_WINDOW", False);
    Window main_window = open_window("Drawing1 - Acad", 0);
    for (i = 1; i < argc; i++) open_window(argv[i], main_window);
    XSync(dpy, False);
    printf("%lu\n", main_window);
    fflush(stdout);
    for (;;) {
        XNextEvent(dpy, &e);
        if (e.type != ClientMessage || (Atom)e.xclient.data.l[0] != delete_window) continue;
        if (e.xclient.window == main_window) break;
        XDestroyWindow(dpy, e.xclient.window);
        XFlush(dpy);
    }
    XCloseDisplay(dpy);
    return 0;
}
