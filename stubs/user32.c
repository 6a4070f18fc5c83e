/* Stand-in for Windows' user32, for SyveVik under Mono on X11: a tiny native library (libuser32.so,
   built by src/Vallevo.vbproj next to SyveVik.exe, reached through the dllmap in SyveVik.exe.config)
   with only the three functions ScreenShoter declares. A window is an X window id; 0 is the desktop,
   the X root window, as Mono's Graphics.FromHwnd(0) takes it. Xlib is declared here, not included,
   so that no X headers are needed to build it. */
typedef struct _XDisplay Display;
typedef unsigned long Window;
extern Display *XOpenDisplay(const char *);
extern int XCloseDisplay(Display *);
extern Window XDefaultRootWindow(Display *);
extern int XGetInputFocus(Display *, Window *, int *);
extern int XQueryTree(Display *, Window, Window *, Window *, Window **, unsigned int *);
extern int XFree(void *);
extern int XGetGeometry(Display *, Window, Window *, int *, int *, unsigned int *, unsigned int *,
                        unsigned int *, unsigned int *);
extern int XTranslateCoordinates(Display *, Window, Window, int, int, int *, int *, Window *);
typedef int (*XErrorHandler)(Display *, void *);
extern XErrorHandler XSetErrorHandler(XErrorHandler);

static int Ignore(Display *d, void *e) { (void)d; (void)e; return 0; }

typedef struct { int left, top, right, bottom; } RECT;

void *GetDesktopWindow(void) { return 0; }

/* The top-level window that holds the keyboard focus; 0 (the desktop) when none does. */
void *GetForegroundWindow(void)
{
    Display *d = XOpenDisplay(0);
    Window w = 0, root, parent, *children;
    unsigned int n;
    int revert;
    if (!d) return 0;
    XGetInputFocus(d, &w, &revert);
    if (w <= 1) w = 0; /* None or PointerRoot */
    while (w && XQueryTree(d, w, &root, &parent, &children, &n)) {
        if (children) XFree(children);
        if (parent == root) break;
        w = parent;
    }
    XCloseDisplay(d);
    return (void *)w;
}

/* The window's edges in screen pixels; nonzero when it could be read. */
int GetWindowRect(void *hwnd, RECT *r)
{
    Display *d = XOpenDisplay(0);
    Window w, root, child;
    int x, y, ok = 0;
    unsigned int wd, ht, border, depth;
    XErrorHandler before;
    if (!d) return 0;
    w = hwnd ? (Window)hwnd : XDefaultRootWindow(d);
    before = XSetErrorHandler(Ignore); /* a window that is gone answers 0, as user32 does */
    if (XGetGeometry(d, w, &root, &x, &y, &wd, &ht, &border, &depth)
        && XTranslateCoordinates(d, w, root, 0, 0, &x, &y, &child)) {
        r->left = x; r->top = y; r->right = x + (int)wd; r->bottom = y + (int)ht;
        ok = 1;
    }
    XSetErrorHandler(before);
    XCloseDisplay(d);
    return ok;
}
