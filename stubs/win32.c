/* Stand-in for Windows' user32 and kernel32, which can't be had here: the functions that
 * clsClosePopUps declares, built as libuser32.so and libkernel32.so. Windows are the X windows
 * of $DISPLAY (through Xlib), processes are real processes, and a process handle is its id. */
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>
#include <signal.h>
#include <stdlib.h>
#include <string.h>

static Display *dpy;
static int failed;

static int trap(Display *d, XErrorEvent *e) { failed = 1; return 0; }

/* X errors (a window that has gone) are caught here, not by Xlib's handler, which would exit. */
static XErrorHandler begin(void) {
    if (!dpy) dpy = XOpenDisplay(NULL);
    failed = 0;
    return XSetErrorHandler(trap);
}

static int end(XErrorHandler old) {
    if (dpy) XSync(dpy, False);
    XSetErrorHandler(old);
    return !failed;
}

static unsigned char *property(Window w, const char *name, Atom type, unsigned long *n) {
    Atom actual; int format; unsigned long after; unsigned char *data = NULL;
    if (XGetWindowProperty(dpy, w, XInternAtom(dpy, name, False), 0, 1024, False, type,
                           &actual, &format, n, &after, &data) != Success || actual == None) {
        if (data) XFree(data);
        return NULL;
    }
    return data;
}

static char *title(Window w) {
    unsigned long n; char *name = NULL;
    unsigned char *data = property(w, "_NET_WM_NAME", XInternAtom(dpy, "UTF8_STRING", False), &n);
    if (data) { name = strndup((char *)data, n); XFree(data); }
    else if (XFetchName(dpy, w, &name) && name) { char *copy = strdup(name); XFree(name); name = copy; }
    return name ? name : strdup("");
}

int GetDesktopWindow(void) {
    XErrorHandler old = begin();
    int root = dpy ? (int)DefaultRootWindow(dpy) : 0;
    end(old);
    return root;
}

/* 5 GW_CHILD: the topmost child; 2 GW_HWNDNEXT: the sibling below; 4 GW_OWNER: WM_TRANSIENT_FOR. */
int GetWindow(int h, int cmd) {
    XErrorHandler old = begin();
    Window root, parent, *children = NULL, owner = 0, result = 0;
    unsigned int n = 0, i;
    if (dpy && cmd == 5 && XQueryTree(dpy, h, &root, &parent, &children, &n) && n)
        result = children[n - 1];
    else if (dpy && cmd == 2 && XQueryTree(dpy, h, &root, &parent, &children, &n)) {
        if (children) XFree(children);
        children = NULL; n = 0;
        if (parent && XQueryTree(dpy, parent, &root, &parent, &children, &n))
            for (i = 1; i < n; i++)
                if (children[i] == (Window)h) result = children[i - 1];
    } else if (dpy && cmd == 4 && XGetTransientForHint(dpy, h, &owner))
        result = owner;
    if (children) XFree(children);
    return end(old) ? (int)result : 0;
}

int GetWindowTextLength(int h) {
    XErrorHandler old = begin();
    char *name = dpy ? title(h) : strdup("");
    int n = strlen(name);
    free(name);
    end(old);
    return n;
}

int GetWindowText(int h, char *buffer, int size) {
    XErrorHandler old = begin();
    char *name = dpy ? title(h) : strdup("");
    int n = 0;
    if (size > 0) {
        strncpy(buffer, name, size - 1);
        buffer[size - 1] = 0;
        n = strlen(buffer);
    }
    free(name);
    end(old);
    return n;
}

int IsWindow(int h) {
    XErrorHandler old = begin();
    XWindowAttributes a;
    int ok = h && dpy && XGetWindowAttributes(dpy, h, &a);
    return end(old) && ok;
}

/* Windows disables the owner of a modal dialog: False while a top window that is transient for
 * h carries _NET_WM_STATE_MODAL. */
int IsWindowEnabled(void *h) {
    XErrorHandler old = begin();
    Window root, parent, *children = NULL, owner;
    unsigned int n = 0, i;
    unsigned long count, j;
    int enabled = 1;
    if (dpy && XQueryTree(dpy, DefaultRootWindow(dpy), &root, &parent, &children, &n))
        for (i = 0; i < n && enabled; i++) {
            if (!XGetTransientForHint(dpy, children[i], &owner) || owner != (Window)h) continue;
            Atom *state = (Atom *)property(children[i], "_NET_WM_STATE", XA_ATOM, &count);
            for (j = 0; state && j < count; j++)
                if (state[j] == XInternAtom(dpy, "_NET_WM_STATE_MODAL", False)) enabled = 0;
            if (state) XFree(state);
        }
    if (children) XFree(children);
    end(old);
    return enabled;
}

/* Only 16, WM_CLOSE, is sent on: as a WM_DELETE_WINDOW client message. */
int SendMessage(int h, int msg, int wparam, int lparam) {
    XErrorHandler old = begin();
    if (dpy && msg == 16) {
        XEvent e;
        memset(&e, 0, sizeof e);
        e.xclient.type = ClientMessage;
        e.xclient.window = h;
        e.xclient.message_type = XInternAtom(dpy, "WM_PROTOCOLS", False);
        e.xclient.format = 32;
        e.xclient.data.l[0] = XInternAtom(dpy, "WM_DELETE_WINDOW", False);
        e.xclient.data.l[1] = CurrentTime;
        XSendEvent(dpy, h, False, NoEventMask, &e);
    }
    end(old);
    return 0;
}

unsigned int GetWindowThreadProcessId(void *h, unsigned int *pid) {
    XErrorHandler old = begin();
    unsigned long n;
    unsigned int id = 0;
    unsigned char *data = dpy ? property((Window)h, "_NET_WM_PID", XA_CARDINAL, &n) : NULL;
    if (data) { if (n) id = (unsigned int)*(unsigned long *)data; XFree(data); }
    end(old);
    if (pid) *pid = id;
    return id;
}

int OpenProcess(int access, int inherit, int pid) { return pid > 0 && kill(pid, 0) == 0 ? pid : 0; }

int TerminateProcess(int handle, int code) { return handle > 0 && kill(handle, SIGKILL) == 0; }

int CloseHandle(int handle) { return 1; }
