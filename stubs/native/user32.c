/*
 * Stand-in for the Windows user32 entry points that MLauncher2 (002_MLauncher3) calls through
 * DllImport("user32"): FindWindow, EnumWindows, GetWindowText, GetWindowThreadProcessId, ShowWindow,
 * SetForegroundWindow, SetWindowPos.
 * Why: user32.dll does not exist on Linux and Mono maps none of these names, so each call would
 * throw DllNotFoundException. Built as libuser32.so, which Mono finds for "user32".
 * It works on the X display the programs use ($DISPLAY), where no window manager runs: a top-level
 * window is a child of the root window, and an HWND is its X window id. A window's caption is its
 * _NET_WM_NAME, else its WM_NAME; its process is its _NET_WM_PID. A handle of an inner window (a
 * Mono form's Handle) stands for the top-level window that holds it.
 * Strings arrive as UTF-8 (CharSet.Auto is Ansi = UTF-8 under Mono on Linux).
 */
#include <pthread.h>
#include <stdlib.h>
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xatom.h>

typedef int (*WNDENUMPROC)(void *hWnd, void *lParam);

/* Each call opens its own connection. A window that is gone by the time it is read (BadWindow) must not
   end the program through Xlib's default error handler, so errors are ignored during the call. */
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int (*program_handler)(Display *, XErrorEvent *);

static int ignore(Display *dpy, XErrorEvent *e)
{
    (void)dpy; (void)e;
    return 0;
}

static Display *open_display(void)
{
    Display *dpy;
    pthread_mutex_lock(&lock);
    program_handler = XSetErrorHandler(ignore);
    dpy = XOpenDisplay(NULL);
    if (!dpy) {
        XSetErrorHandler(program_handler);
        pthread_mutex_unlock(&lock);
    }
    return dpy;
}

static void close_display(Display *dpy)
{
    XCloseDisplay(dpy);
    XSetErrorHandler(program_handler);
    pthread_mutex_unlock(&lock);
}

/* The window's caption, malloc'ed; NULL when it has none. */
static char *caption(Display *dpy, Window w)
{
    Atom type;
    int format;
    unsigned long n, after;
    unsigned char *data = NULL;
    char *name = NULL;
    if (XGetWindowProperty(dpy, w, XInternAtom(dpy, "_NET_WM_NAME", False), 0, 1024, False,
                           XInternAtom(dpy, "UTF8_STRING", False), &type, &format, &n, &after, &data) == Success && data) {
        name = strdup((char *)data);
        XFree(data);
    } else if (XFetchName(dpy, w, (char **)&data) && data) {
        name = strdup((char *)data);
        XFree(data);
    }
    return name;
}

/* The top-level window (child of the root) that holds w. */
static Window toplevel(Display *dpy, Window w)
{
    Window root, parent, *children;
    unsigned int n;
    while (XQueryTree(dpy, w, &root, &parent, &children, &n)) {
        if (children)
            XFree(children);
        if (parent == root || parent == None)
            break;
        w = parent;
    }
    return w;
}

/* The class name is not used (callers pass none); a NULL caption matches every window, as on Windows.
   The topmost window with the caption is found. */
void *FindWindow(const char *lpClassName, const char *lpWindowName)
{
    Display *dpy = open_display();
    Window root, parent, *children, found = 0;
    unsigned int n = 0;
    (void)lpClassName;
    if (!dpy)
        return NULL;
    if (XQueryTree(dpy, DefaultRootWindow(dpy), &root, &parent, &children, &n)) {
        while (n-- > 0 && !found) {
            char *name = lpWindowName ? caption(dpy, children[n]) : NULL;
            if (!lpWindowName || (name && strcmp(name, lpWindowName) == 0))
                found = children[n];
            free(name);
        }
        if (children)
            XFree(children);
    }
    close_display(dpy);
    return (void *)found;
}

/* The windows are listed first, so that proc may call the functions here. */
int EnumWindows(WNDENUMPROC lpEnumFunc, void *lParam)
{
    Display *dpy = open_display();
    Window root, parent, *children;
    unsigned int n;
    int listed;
    if (!dpy)
        return 0;
    listed = XQueryTree(dpy, DefaultRootWindow(dpy), &root, &parent, &children, &n);
    close_display(dpy);
    if (!listed)
        return 0;
    while (n-- > 0 && lpEnumFunc((void *)children[n], lParam))
        ;
    if (children)
        XFree(children);
    return 1;
}

/* Copies the caption (UTF-8, cut at nMaxCount bytes with its terminator); returns its length. */
int GetWindowText(void *hWnd, char *lpString, int nMaxCount)
{
    Display *dpy = open_display();
    char *name;
    int len = 0;
    if (!dpy)
        return 0;
    name = caption(dpy, (Window)hWnd);
    if (nMaxCount > 0)
        lpString[0] = 0;
    if (name && nMaxCount > 0) {
        strncat(lpString, name, nMaxCount - 1);
        len = strlen(lpString);
    }
    free(name);
    close_display(dpy);
    return len;
}

/* Sets the process id of the window's owner (_NET_WM_PID, 0 when unknown); the thread id is not kept (0). */
unsigned int GetWindowThreadProcessId(void *hWnd, unsigned int *lpdwProcessId)
{
    Display *dpy = open_display();
    Atom type;
    int format;
    unsigned long n, after;
    unsigned char *data = NULL;
    if (lpdwProcessId)
        *lpdwProcessId = 0;
    if (!dpy)
        return 0;
    if (XGetWindowProperty(dpy, toplevel(dpy, (Window)hWnd), XInternAtom(dpy, "_NET_WM_PID", False), 0, 1, False,
                           XA_CARDINAL, &type, &format, &n, &after, &data) == Success && data) {
        if (n == 1 && lpdwProcessId)
            *lpdwProcessId = (unsigned int)*(unsigned long *)data;
        XFree(data);
    }
    close_display(dpy);
    return 0;
}

/* The top-level window that holds hWnd; viewable: whether it is shown. */
static Window shown(Display *dpy, void *hWnd, int *viewable)
{
    XWindowAttributes a;
    Window w = toplevel(dpy, (Window)hWnd);
    *viewable = XGetWindowAttributes(dpy, w, &a) && a.map_state == IsViewable;
    return w;
}

/* SW_HIDE (0) unmaps the window; every other command (callers pass SW_RESTORE, 9) maps and raises it.
   Returns whether it was visible before. */
int ShowWindow(void *hWnd, int nCmdShow)
{
    Display *dpy = open_display();
    Window w;
    int was;
    if (!dpy)
        return 0;
    w = shown(dpy, hWnd, &was);
    if (nCmdShow == 0)
        XUnmapWindow(dpy, w);
    else
        XMapRaised(dpy, w);
    close_display(dpy);
    return was;
}

int SetForegroundWindow(void *hWnd)
{
    Display *dpy = open_display();
    Window w;
    int ok;
    if (!dpy)
        return 0;
    w = shown(dpy, hWnd, &ok);
    if (ok) {
        XRaiseWindow(dpy, w);
        XSetInputFocus(dpy, w, RevertToPointerRoot, CurrentTime);
    }
    close_display(dpy);
    return ok;
}

/* Only the window's place in the stack changes: HWND_BOTTOM (1) lowers it, HWND_TOP (0) raises it
   (callers keep size and place: SWP_NOSIZE | SWP_NOMOVE). */
int SetWindowPos(void *hWnd, void *hWndInsertAfter, int X, int Y, int cx, int cy, unsigned int uFlags)
{
    Display *dpy = open_display();
    Window w;
    (void)X; (void)Y; (void)cx; (void)cy; (void)uFlags;
    if (!dpy)
        return 0;
    w = toplevel(dpy, (Window)hWnd);
    if ((long)hWndInsertAfter == 1)
        XLowerWindow(dpy, w);
    else if (hWndInsertAfter == NULL)
        XRaiseWindow(dpy, w);
    close_display(dpy);
    return 1;
}
