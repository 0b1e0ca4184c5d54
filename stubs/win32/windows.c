/* Stand-in for Windows on this machine (no Windows here): user32 windows and messages.
   Top-level windows are the X server's top-level windows; under a reparenting window manager the
   window it frames stands for the root's child, and the frame gives the window rectangle and the
   non-client area (title bar, borders) that WM_NCHITTEST tells of. A Mono form is an X top-level window
   (Mono's "whole" window, without WM_CLASS) with one child, its "client" window, whose id is the form's
   Handle: that child is the HWND of the form here. The show state, the restore rectangle and the
   topmost flag of a window are kept as an X property on its top-level window, so every process
   sees them; the app-bar table is a property of the root window. */
#define _GNU_SOURCE
#include "stand.h"
#include <X11/Xatom.h>
#include <X11/Xutil.h>
#include <X11/extensions/shape.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <fcntl.h>
#include <dlfcn.h>
#include <unistd.h>
#include <sys/mman.h>
#include <pthread.h>

#define HWND_TOP ((HWND)0)
#define HWND_BOTTOM ((HWND)1)
#define HWND_TOPMOST ((HWND)(intptr_t)-1)
#define HWND_NOTOPMOST ((HWND)(intptr_t)-2)

#define SWP_NOSIZE 0x1
#define SWP_NOMOVE 0x2
#define SWP_NOZORDER 0x4
#define SWP_NOACTIVATE 0x10
#define SWP_SHOWWINDOW 0x40
#define SWP_HIDEWINDOW 0x80

#define WS_OVERLAPPED 0x00000000
#define WS_MAXIMIZEBOX 0x00010000
#define WS_MINIMIZEBOX 0x00020000
#define WS_THICKFRAME 0x00040000
#define WS_SYSMENU 0x00080000
#define WS_HSCROLL 0x00100000
#define WS_VSCROLL 0x00200000
#define WS_BORDER 0x00800000
#define WS_CAPTION 0x00C00000
#define WS_MAXIMIZE 0x01000000
#define WS_VISIBLE 0x10000000
#define WS_MINIMIZE 0x20000000
#define WS_CHILD 0x40000000
#define WS_POPUP 0x80000000
#define WS_EX_TOPMOST 0x8
#define WS_EX_TRANSPARENT 0x20
#define WS_EX_TOOLWINDOW 0x80
#define WS_EX_APPWINDOW 0x40000
#define WS_EX_LAYERED 0x80000

#define WM_PAINT 0xF
#define WM_CLOSE 0x10
#define WM_COPYDATA 0x4A

/* ---- X helpers ---- */

static Atom atom(const char *name)
{
    return XInternAtom(stand_display(), name, False);
}

static int get_cardinals(Window w, const char *name, long *out, int max)
{
    Display *d = stand_display();
    Atom type;
    int format;
    unsigned long n = 0, after;
    unsigned char *data = NULL;
    if (XGetWindowProperty(d, w, atom(name), 0, max, False, AnyPropertyType, &type, &format, &n, &after, &data) != Success || !data)
        return 0;
    int count = 0;
    if (format == 32)
        for (unsigned long i = 0; i < n && (int)i < max; i++)
            out[count++] = ((long *)data)[i];
    XFree(data);
    return count;
}

static int has_atom(Window w, const char *prop, const char *value)
{
    long list[32];
    int n = get_cardinals(w, prop, list, 32);
    Atom a = atom(value);
    for (int i = 0; i < n; i++)
        if ((Atom)list[i] == a)
            return 1;
    return 0;
}

/* Mono 6.8 reads _NET_WM_STATE on 64-bit with a 4-byte stride (the low half of every other
   item), so the list is written twice over: Mono then sees each atom once. */
static void set_atom_in_list(Window w, const char *prop, const char *value, int on)
{
    long list[64];
    int n = get_cardinals(w, prop, list, 32), m = 0;
    Atom a = atom(value);
    for (int i = 0; i < n; i++) {
        int seen = 0;
        for (int k = 0; k < m; k++)
            seen |= list[k] == list[i];
        if ((Atom)list[i] != a && list[i] && !seen)
            list[m++] = list[i];
    }
    if (on)
        list[m++] = (long)a;
    for (int i = 0; i < m; i++)
        list[m + i] = list[i];
    XChangeProperty(stand_display(), w, atom(prop), XA_ATOM, 32, PropModeReplace, (unsigned char *)list, 2 * m);
}

/* Mono reads _NET_WM_STATE again only after a PropertyNotify; it selects none on its own
   window, so one is sent. */
static void notify_property(Window w, const char *prop)
{
    XEvent ev;
    memset(&ev, 0, sizeof ev);
    ev.xproperty.type = PropertyNotify;
    ev.xproperty.window = w;
    ev.xproperty.atom = atom(prop);
    ev.xproperty.state = PropertyNewValue;
    ev.xproperty.time = CurrentTime;
    XSendEvent(stand_display(), w, False, NoEventMask, &ev);
}

/* A client message of type `type` about window w, format 32 with data {l0, l1, l2}, sent to `to`
   for the event mask (ICCCM's WM_PROTOCOLS to the window, EWMH requests to the root). */
static void send_client_message(Window to, long mask, Window w, const char *type, long l0, long l1, long l2)
{
    XEvent ev;
    memset(&ev, 0, sizeof ev);
    ev.xclient.type = ClientMessage;
    ev.xclient.window = w;
    ev.xclient.message_type = atom(type);
    ev.xclient.format = 32;
    ev.xclient.data.l[0] = l0;
    ev.xclient.data.l[1] = l1;
    ev.xclient.data.l[2] = l2;
    XSendEvent(stand_display(), to, False, mask, &ev);
}

static Window parent_of(Window w, Window **kids, unsigned int *nkids)
{
    Window r, parent = 0, *k = NULL;
    unsigned int n = 0;
    if (!XQueryTree(stand_display(), w, &r, &parent, &k, &n))
        return 0;
    if (kids) {
        *kids = k;
        *nkids = n;
    } else if (k)
        XFree(k);
    return parent;
}

static int is_window(Window w)
{
    XWindowAttributes a;
    return w && XGetWindowAttributes(stand_display(), w, &a) != 0;
}

static int is_layer(Window w) { return stand_has_property(w, "_WIN32STAND_LAYER"); }

/* The client window of a Mono top-level window (the form's Handle), or 0. */
static Window mono_client(Window top)
{
    Window *kids = NULL, client = 0;
    unsigned int n = 0, gen = stand_tree_generation();
    if (stand_recall(2, top, &client))
        return client;
    int classed = stand_has_property(top, "WM_CLASS");
    /* Mono maps the client at Mono's frame offset first and moves it to (0,0) a moment later. The other child a
       form may have is the picture of UpdateLayeredWindow (gdi.c). */
    if (!classed && parent_of(top, &kids, &n) && (n == 1 || n == 2) && is_layer(kids[0]) + is_layer(kids[n - 1]) == (int)n - 1)
        client = kids[is_layer(kids[0])];
    if (kids)
        XFree(kids);
    /* A Mono window is known once its client is there. */
    if (classed || n)
        stand_remember(2, top, client, gen);
    return client;
}

/* Mono raises the client window of a topmost form as it maps it: the picture of UpdateLayeredWindow goes back above it. */
static void raise_layer(Window top)
{
    Window *kids = NULL;
    unsigned int n = 0;
    if (parent_of(top, &kids, &n) && n == 2 && is_layer(kids[0]))
        XRaiseWindow(stand_display(), kids[0]);
    if (kids)
        XFree(kids);
}

/* The HWND of an X top-level window (or of the frame a window manager put around it). */
static HWND hwnd_of_top(Window top)
{
    top = stand_toplevel(top);
    Window c = mono_client(top);
    return c ? c : top;
}

/* Normalizes a caller's HWND: the whole window of a Mono form stands for its client. */
static HWND norm(HWND h)
{
    Display *d = stand_display();
    if (!d || !h)
        return h;
    Window top = stand_toplevel(h);
    return top == (Window)h ? hwnd_of_top(top) : h;
}

/* Is h a top-level HWND (an X top-level or a Mono form's client)? Sets *top. */
static int is_top_hwnd(HWND h, Window *top)
{
    Window t = stand_toplevel(h);
    if (top)
        *top = t;
    return t == (Window)h || mono_client(t) == (Window)h;
}

static int root_geometry(Window w, RECT *r)
{
    Display *d = stand_display();
    XWindowAttributes a;
    Window child;
    int x, y;
    if (!XGetWindowAttributes(d, w, &a))
        return 0;
    XTranslateCoordinates(d, w, DefaultRootWindow(d), 0, 0, &x, &y, &child);
    r->left = x;
    r->top = y;
    r->right = x + a.width;
    r->bottom = y + a.height;
    return 1;
}

/* Window rectangle of an HWND as Windows sees it (a Mono form: its Bounds; a top-level window that a
   window manager framed: the frame, title bar and borders included). */
static int window_rect(HWND h, RECT *r)
{
    Window top;
    if (is_top_hwnd(h, &top) && stand_frame(top) != top)
        return root_geometry(stand_frame(top), r);
    return root_geometry((Window)h, r);
}

#define HTNOWHERE 0
#define HTCLIENT 1
#define HTCAPTION 2
#define HTLEFT 10
#define HTRIGHT 11
#define HTTOP 12
#define HTTOPLEFT 13
#define HTTOPRIGHT 14
#define HTBOTTOM 15
#define HTBOTTOMLEFT 16
#define HTBOTTOMRIGHT 17

/* WM_NCHITTEST: where a point lies on a window. The non-client area of a top-level window is the
   frame a window manager drew around it (none without one): the side border's width all round, the
   title bar above the client area, and corners as long as the title bar is high along each edge. */
static int hit_test(HWND h, POINT pt)
{
    RECT f, c;
    Window top;
    if (!window_rect(h, &f) || pt.x < f.left || pt.x >= f.right || pt.y < f.top || pt.y >= f.bottom)
        return HTNOWHERE;
    if (!is_top_hwnd(h, &top) || !root_geometry(top, &c) || (pt.x >= c.left && pt.x < c.right && pt.y >= c.top && pt.y < c.bottom))
        return HTCLIENT;
    int border = c.left > f.left ? c.left - f.left : 1, corner = c.top - f.top;
    int left = pt.x < c.left, right = pt.x >= c.right, top_edge = pt.y < f.top + border, bottom = pt.y >= c.bottom;
    if (left || right)
        return pt.y < f.top + corner ? (left ? HTTOPLEFT : HTTOPRIGHT) :
               pt.y >= f.bottom - corner ? (left ? HTBOTTOMLEFT : HTBOTTOMRIGHT) : (left ? HTLEFT : HTRIGHT);
    if (top_edge || bottom)
        return pt.x < f.left + corner ? (top_edge ? HTTOPLEFT : HTBOTTOMLEFT) :
               pt.x >= f.right - corner ? (top_edge ? HTTOPRIGHT : HTBOTTOMRIGHT) : (top_edge ? HTTOP : HTBOTTOM);
    return HTCAPTION;
}

int stand_hit_test(HWND h, POINT pt)
{
    stand_lock();
    int r = stand_display() && is_window(h) ? hit_test(norm(h), pt) : HTNOWHERE;
    stand_unlock();
    return r;
}

static int is_viewable(Window w)
{
    XWindowAttributes a;
    return XGetWindowAttributes(stand_display(), w, &a) && a.map_state == IsViewable;
}

/* ---- shared per-window state: _WIN32STAND_STATE = {show, restoreToMax, topmost, exstyle, x, y, w, h} ---- */

enum { ST_NORMAL = 0, ST_MIN = 1, ST_MAX = 2 };
typedef struct { long show, restore_max, topmost, exstyle, x, y, w, h; } wstate;

static void state_get(Window top, wstate *s)
{
    long v[8];
    memset(s, 0, sizeof *s);
    if (get_cardinals(top, "_WIN32STAND_STATE", v, 8) == 8)
        memcpy(s, v, sizeof v);
}

static void state_set(Window top, const wstate *s)
{
    XChangeProperty(stand_display(), top, atom("_WIN32STAND_STATE"), XA_CARDINAL, 32, PropModeReplace, (unsigned char *)s, 8);
}

/* Topmost: by SetWindowPos or a _NET_WM_STATE_ABOVE request; menus and tool tips (override-redirect
   windows) are topmost windows on Windows too. */
static int topmost_of(Window top)
{
    wstate s;
    XWindowAttributes a;
    state_get(top, &s);
    return s.topmost || has_atom(top, "_NET_WM_STATE", "_NET_WM_STATE_ABOVE") ||
           (XGetWindowAttributes(stand_display(), top, &a) && a.override_redirect);
}

/* Mono sizes a form's client window (its HWND) a moment after its top-level window, a window manager
   its frame a moment after the request: until the window has the size last set here, the difference
   of that time between it and the top-level stands. */
static struct { Window top; int dw, dh, w, h; } sized[64];

/* Moves and sizes the top-level of HWND h so that h's rectangle becomes (x, y, w, h). A window
   manager puts the frame where its window asks to be (ICCCM, north-west gravity). */
static void place(HWND h, Window top, int x, int y, int w, int hh, int move, int size)
{
    Display *d = stand_display();
    XWindowAttributes ta, ha;
    Window outer = stand_frame(top) != top ? stand_frame(top) : (Window)h;
    if (!XGetWindowAttributes(d, top, &ta) || !XGetWindowAttributes(d, outer, &ha))
        return;
    int dw = ha.width - ta.width, dh = ha.height - ta.height, i = 0;
    while (i < 63 && sized[i].top && sized[i].top != top)
        i++;
    if (sized[i].top == top && (ha.width != sized[i].w || ha.height != sized[i].h))
        dw = sized[i].dw, dh = sized[i].dh;
    int nw = w - dw, nh = hh - dh;
    if (nw < 1) nw = 1;
    if (nh < 1) nh = 1;
    if (size) {
        memmove(sized + 1, sized, sizeof sized[0] * i);
        sized[0].top = top, sized[0].dw = dw, sized[0].dh = dh, sized[0].w = nw + dw, sized[0].h = nh + dh;
    }
    if (move && size)
        XMoveResizeWindow(d, top, x, y, nw, nh);
    else if (move)
        XMoveWindow(d, top, x, y);
    else if (size)
        XResizeWindow(d, top, nw, nh);
}

void stand_place(Window top, int x, int y, int w, int hh, int move, int size)
{
    place(top, top, x, y, w, hh, move, size);
}

/* Raises the topmost windows when a window that is not topmost lies above one of them. */
static void raise_topmost(void)
{
    Display *d = stand_display();
    Window r, p, *kids = NULL;
    unsigned int n = 0;
    if (!XQueryTree(d, DefaultRootWindow(d), &r, &p, &kids, &n))
        return;
    int seen_topmost = 0, covered = 0;
    for (unsigned int i = 0; i < n; i++) {
        /* A hidden window covers nothing, and a topmost one is raised when it is mapped. */
        if (!is_viewable(kids[i])) {
            kids[i] = 0;
            continue;
        }
        int top = topmost_of(kids[i]);
        if (top)
            seen_topmost = 1;
        else if (seen_topmost)
            covered = 1;
    }
    for (unsigned int i = 0; i < n && covered; i++)
        if (kids[i] && topmost_of(kids[i]))
            XRaiseWindow(d, kids[i]);
    if (kids)
        XFree(kids);
}

static Display *watching; /* the watch thread's connection */
static Window focus_on_map; /* a window activated before it was mapped (activate) */
static Window focused_top; /* the top-level the stand-in gave the keyboard last */
static HWND foreground(void);

/* A form at Opacity 0 is a layered window of alpha 0 on Windows: nothing of it is drawn, clicks pass through it,
   and a program in the background (the single instance that a later start hands its command line) cannot
   activate it. Mono sets only _NET_WM_WINDOW_OPACITY, which takes a compositor: here the window gets an empty
   shape and no input hint (no window manager focuses it). */
static void clear_transparent(Window w)
{
    Display *d = stand_display();
    Window top = stand_toplevel(w);
    long opacity;
    XWMHints *hints;
    if (get_cardinals(top, "_NET_WM_WINDOW_OPACITY", &opacity, 1) != 1 || opacity != 0)
        return;
    XShapeCombineRectangles(d, top, ShapeBounding, 0, 0, NULL, 0, ShapeSet, Unsorted);
    XShapeCombineRectangles(d, top, ShapeInput, 0, 0, NULL, 0, ShapeSet, Unsorted);
    if ((hints = XGetWMHints(d, top))) {
        hints->flags |= InputHint;
        hints->input = False;
        XSetWMHints(d, top, hints);
        XFree(hints);
    }
}

/* No window manager runs here, so a thread of the stand-in keeps topmost windows above the others
   whoever raises them, and takes a window's _NET_WM_STATE_ABOVE request (Mono's Form.TopMost,
   meant for a window manager) as HWND_TOPMOST. */
static void *watch(void *unused)
{
    Display *w = stand_open_display();
    if (!w)
        return NULL;
    watching = w;
    Atom state = XInternAtom(w, "_NET_WM_STATE", False), above = XInternAtom(w, "_NET_WM_STATE_ABOVE", False);
    XSelectInput(w, DefaultRootWindow(w), SubstructureNotifyMask);
    for (;;) {
        XEvent ev;
        XNextEvent(w, &ev);
        if (ev.type == CreateNotify || ev.type == DestroyNotify || ev.type == ReparentNotify || ev.type == MapNotify ||
            ev.type == UnmapNotify)
            stand_tree_changed();
        if (ev.type == ClientMessage && ev.xclient.message_type == state &&
            ((Atom)ev.xclient.data.l[1] == above || (Atom)ev.xclient.data.l[2] == above)) {
            stand_lock();
            Window top = stand_toplevel(ev.xclient.window);
            wstate s;
            state_get(top, &s);
            long action = ev.xclient.data.l[0];
            s.topmost = action == 2 ? !s.topmost : action == 1;
            state_set(top, &s);
            if (s.topmost)
                XRaiseWindow(stand_display(), top);
            XFlush(stand_display());
            stand_unlock();
            stand_log("_NET_WM_STATE_ABOVE %s for 0x%lx: topmost %ld", action == 1 ? "added" : action == 0 ? "removed" : "toggled",
                      (unsigned long)top, s.topmost);
        } else if (ev.type == UnmapNotify || ev.type == DestroyNotify) {
            /* As a window manager would, the active window is forgotten when it goes. */
            Window gone = ev.type == UnmapNotify ? ev.xunmap.window : ev.xdestroywindow.window;
            stand_lock();
            Display *d = stand_display();
            long active;
            if (get_cardinals(DefaultRootWindow(d), "_NET_ACTIVE_WINDOW", &active, 1) == 1 && (Window)active == gone) {
                active = 0;
                XChangeProperty(d, DefaultRootWindow(d), atom("_NET_ACTIVE_WINDOW"), XA_WINDOW, 32, PropModeReplace, (unsigned char *)&active, 1);
                XFlush(d);
            }
            /* Windows activates the next window when the one that had the keyboard goes (a window manager would). */
            if (gone == focused_top) {
                Window focus;
                int revert;
                HWND next;
                focused_top = 0;
                if (XGetInputFocus(d, &focus, &revert) && focus <= PointerRoot &&
                    !stand_has_property(DefaultRootWindow(d), "_NET_SUPPORTING_WM_CHECK") && (next = foreground())) {
                    XSetInputFocus(d, (Window)next, RevertToPointerRoot, CurrentTime);
                    XFlush(d);
                }
            }
            stand_unlock();
        } else if (ev.type == Expose && ev.xexpose.count == 0) {
            /* Mono sizes a form's client window (its HWND) only for a show of its own: the top-level of a form
               the stand-in showed lends it its size (the client's Expose follows). A client not at (0,0) is one
               that Mono is still placing: it is left to Mono. */
            stand_lock();
            Display *d = stand_display();
            int top = stand_toplevel(ev.xexpose.window) == ev.xexpose.window;
            Window c = top ? mono_client(ev.xexpose.window) : 0;
            XWindowAttributes ta, ca;
            if (c && XGetWindowAttributes(d, ev.xexpose.window, &ta) && XGetWindowAttributes(d, c, &ca) &&
                !ca.x && !ca.y && (ca.width != ta.width || ca.height != ta.height))
                XResizeWindow(d, c, ta.width, ta.height);
            else if (!top) /* posted as stand_post does, but no hook runs managed code on this thread */
                send_client_message(ev.xexpose.window, NoEventMask, ev.xexpose.window, "_SWF_PostMessageAtom", (long)ev.xexpose.window, WM_PAINT, 0);
            XFlush(d);
            stand_unlock();
        } else if (ev.type == MapNotify || ev.type == ConfigureNotify) {
            stand_lock();
            if (ev.type == MapNotify) {
                clear_transparent(ev.xmap.window);
                raise_layer(stand_toplevel(ev.xmap.window));
            }
            if (ev.type == MapNotify && focus_on_map && is_viewable(focus_on_map)) {
                XSetInputFocus(stand_display(), focus_on_map, RevertToPointerRoot, CurrentTime);
                focus_on_map = 0;
            }
            raise_topmost();
            XFlush(stand_display());
            stand_unlock();
        }
    }
    return NULL;
}

void stand_watch_start(void)
{
    pthread_t t;
    if (pthread_create(&t, NULL, watch, NULL) == 0)
        pthread_detach(t);
}

/* ---- EnumWindows and friends ---- */

typedef BOOL (*WNDENUMPROC)(HWND, LPARAM);

/* Top-level HWNDs from the top of the z-order down. */
static int top_hwnds(HWND **out)
{
    Display *d = stand_display();
    Window r, p, *kids = NULL;
    unsigned int n = 0;
    *out = NULL;
    if (!d || !XQueryTree(d, DefaultRootWindow(d), &r, &p, &kids, &n))
        return 0;
    HWND *list = malloc(sizeof(HWND) * (n + 1));
    int m = 0;
    for (int i = (int)n - 1; i >= 0; i--)
        list[m++] = hwnd_of_top(kids[i]);
    if (kids)
        XFree(kids);
    *out = list;
    return m;
}

HWND stand_hwnd_of_top(Window top) { return hwnd_of_top(top); }

HWND stand_foreground(void)
{
    stand_lock();
    HWND r = stand_display() ? foreground() : 0;
    stand_unlock();
    return r;
}

BOOL EnumWindows(WNDENUMPROC proc, LPARAM lparam)
{
    HWND *list;
    stand_lock();
    int n = top_hwnds(&list);
    stand_unlock();
    stand_log("EnumWindows(proc, %ld) -> %d windows", (long)lparam, n);
    for (int i = 0; i < n; i++)
        if (!proc(list[i], lparam))
            break;
    free(list);
    return 1;
}

BOOL IsWindow(HWND h)
{
    stand_lock();
    int ok = stand_display() && is_window((Window)h);
    stand_unlock();
    stand_log("IsWindow(0x%lx) -> %d", (unsigned long)h, ok);
    return ok;
}

HWND GetDesktopWindow(void)
{
    Display *d = stand_display();
    HWND r = d ? DefaultRootWindow(d) : 0;
    stand_log("GetDesktopWindow() -> 0x%lx", (unsigned long)r);
    return r;
}

static char *window_name(Window w);

static HWND foreground(void)
{
    Display *d = stand_display();
    Window focus = 0, root = DefaultRootWindow(d);
    int revert;
    XGetInputFocus(d, &focus, &revert);
    if (focus > PointerRoot && focus != root && is_window(focus))
        return hwnd_of_top(stand_toplevel(focus));
    long active;
    if (get_cardinals(root, "_NET_ACTIVE_WINDOW", &active, 1) == 1 && active && is_window(active) && is_viewable(active))
        return hwnd_of_top(stand_toplevel(active));
    /* No window manager activates anything here: the uppermost visible titled window that is
       neither topmost nor a tool window nor a panel stands for the one activated last. */
    Window r, p, *kids = NULL;
    unsigned int n = 0;
    HWND found = 0;
    if (XQueryTree(d, root, &r, &p, &kids, &n))
        for (int i = (int)n - 1; i >= 0 && !found; i--) {
            if (!is_viewable(kids[i]) || topmost_of(kids[i]) || has_atom(kids[i], "_NET_WM_STATE", "_NET_WM_STATE_SKIP_TASKBAR") ||
                has_atom(kids[i], "_NET_WM_WINDOW_TYPE", "_NET_WM_WINDOW_TYPE_DOCK"))
                continue;
            char *name = window_name(kids[i]);
            if (*name)
                found = hwnd_of_top(kids[i]);
            free(name);
        }
    if (kids)
        XFree(kids);
    return found;
}

HWND GetForegroundWindow(void)
{
    HWND r = 0;
    stand_lock();
    if (stand_display())
        r = foreground();
    stand_unlock();
    stand_log("GetForegroundWindow() -> 0x%lx", (unsigned long)r);
    return r;
}

/* Raises a window and gives it the keyboard; a hidden window stays hidden, as on Windows. */
static void activate(HWND h, Window top)
{
    Display *d = stand_display();
    XRaiseWindow(d, top);
    if (!topmost_of(top))
        raise_topmost();
    XSync(d, False);
    /* A form that Mono is still mapping on its own connection gets the keyboard when it is mapped. */
    focus_on_map = is_viewable((Window)h) ? 0 : (Window)h;
    focused_top = top;
    if (!focus_on_map)
        XSetInputFocus(d, (Window)h, RevertToPointerRoot, CurrentTime);
    long w = (long)top;
    /* A window manager sets the active window itself when the focus comes: set ahead of it, it went back to none on
       the way, and Mono, which follows it, deactivated the form (the command menu closed as it opened). */
    if (!stand_has_property(DefaultRootWindow(d), "_NET_SUPPORTING_WM_CHECK"))
        XChangeProperty(d, DefaultRootWindow(d), atom("_NET_ACTIVE_WINDOW"), XA_WINDOW, 32, PropModeReplace, (unsigned char *)&w, 1);
    XFlush(d);
}

static void show_window(HWND h, Window top, int cmd);
static void map_top(HWND h, Window top);

BOOL SetForegroundWindow(HWND h)
{
    int ok = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top;
        h = norm(h);
        is_top_hwnd(h, &top);
        wstate s;
        state_get(top, &s);
        if (s.show == ST_MIN)
            show_window(h, top, 9);
        activate(h, top);
        ok = 1;
    }
    stand_unlock();
    stand_log("SetForegroundWindow(0x%lx) -> %d", (unsigned long)h, ok);
    return ok;
}

BOOL BringWindowToTop(HWND h)
{
    int ok = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top = stand_toplevel(h);
        XRaiseWindow(stand_display(), top);
        if (!topmost_of(top))
            raise_topmost();
        XFlush(stand_display());
        ok = 1;
    }
    stand_unlock();
    stand_log("BringWindowToTop(0x%lx) -> %d", (unsigned long)h, ok);
    return ok;
}

BOOL GetWindowRect(HWND h, RECT *r)
{
    int ok = 0;
    stand_lock();
    if (stand_display()) {
        h = norm(h);
        ok = window_rect(h, r);
    }
    stand_unlock();
    if (ok)
        stand_log("GetWindowRect(0x%lx) -> 1 {%d,%d,%d,%d}", (unsigned long)h, r->left, r->top, r->right, r->bottom);
    else
        stand_log("GetWindowRect(0x%lx) -> 0", (unsigned long)h);
    return ok;
}

BOOL ClientToScreen(HWND h, POINT *p)
{
    int ok = 0;
    stand_lock();
    Display *d = stand_display();
    if (d && is_window(h)) {
        Window child;
        int x, y;
        XTranslateCoordinates(d, norm(h), DefaultRootWindow(d), p->x, p->y, &x, &y, &child);
        stand_log("ClientToScreen(0x%lx, {%d,%d}) -> {%d,%d}", (unsigned long)h, p->x, p->y, x, y);
        p->x = x;
        p->y = y;
        ok = 1;
    }
    stand_unlock();
    return ok;
}

BOOL SetWindowPos(HWND h, HWND after, int x, int y, int cx, int cy, UINT flags)
{
    int ok = 0;
    stand_lock();
    Display *d = stand_display();
    if (d && is_window(h)) {
        Window top;
        h = norm(h);
        int toplevel = is_top_hwnd(h, &top);
        Window target = toplevel ? top : (Window)h;
        if (!(flags & SWP_NOMOVE) || !(flags & SWP_NOSIZE)) {
            if (toplevel)
                place(h, top, x, y, cx, cy, !(flags & SWP_NOMOVE), !(flags & SWP_NOSIZE));
            else if (!(flags & SWP_NOSIZE))
                XMoveResizeWindow(d, target, x, y, cx > 0 ? cx : 1, cy > 0 ? cy : 1);
            else
                XMoveWindow(d, target, x, y);
        }
        if (!(flags & SWP_NOZORDER) && toplevel) {
            wstate s;
            state_get(top, &s);
            if (after == HWND_TOPMOST) {
                s.topmost = 1;
                state_set(top, &s);
                XRaiseWindow(d, top);
            } else if (after == HWND_NOTOPMOST) {
                s.topmost = 0;
                state_set(top, &s);
                set_atom_in_list(top, "_NET_WM_STATE", "_NET_WM_STATE_ABOVE", 0);
            } else if (after == HWND_TOP) {
                XRaiseWindow(d, top);
                if (!topmost_of(top))
                    raise_topmost();
            } else if (after == HWND_BOTTOM) {
                s.topmost = 0;
                state_set(top, &s);
                XLowerWindow(d, top);
            } else if (is_window(after)) {
                XWindowChanges c;
                c.sibling = stand_toplevel(after);
                c.stack_mode = Below;
                if (c.sibling != top && stand_frame(top) != top) {
                    /* Framed windows are not siblings: the window manager restacks them as a pager asks (EWMH). */
                    send_client_message(DefaultRootWindow(d), SubstructureRedirectMask | SubstructureNotifyMask, top,
                                        "_NET_RESTACK_WINDOW", 2, (long)c.sibling, Below);
                } else if (c.sibling != top)
                    XConfigureWindow(d, top, CWSibling | CWStackMode, &c);
            }
        } else if (!(flags & SWP_NOZORDER) && after == HWND_TOP)
            XRaiseWindow(d, target);
        if ((flags & SWP_SHOWWINDOW) && toplevel)
            map_top(h, top);
        else if (flags & SWP_SHOWWINDOW)
            XMapWindow(d, target);
        if (flags & SWP_HIDEWINDOW)
            XUnmapWindow(d, target);
        if (toplevel && !(flags & SWP_NOACTIVATE) && !(flags & SWP_HIDEWINDOW) && !(flags & SWP_NOZORDER) && after != HWND_BOTTOM)
            activate(h, top);
        XFlush(d);
        ok = 1;
    }
    stand_unlock();
    /* A window shown again paints what was invalidated meanwhile (Mono paints no form it did not map itself). */
    if (ok && (flags & SWP_SHOWWINDOW))
        stand_post(h, WM_PAINT, 0, 0);
    stand_log("SetWindowPos(0x%lx, %ld, %d, %d, %d, %d, 0x%x) -> %d", (unsigned long)h, (long)after, x, y, cx, cy, flags, ok);
    return ok;
}

BOOL MoveWindow(HWND h, int x, int y, int w, int hh, BOOL repaint)
{
    int ok = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top;
        h = norm(h);
        if (is_top_hwnd(h, &top))
            place(h, top, x, y, w, hh, 1, 1);
        else
            XMoveResizeWindow(stand_display(), (Window)h, x, y, w > 0 ? w : 1, hh > 0 ? hh : 1);
        XFlush(stand_display());
        ok = 1;
    }
    stand_unlock();
    stand_log("MoveWindow(0x%lx, %d, %d, %d, %d, %d) -> %d", (unsigned long)h, x, y, w, hh, repaint, ok);
    return ok;
}

/* ---- show state ---- */

static void set_net_state(Window top, int show)
{
    set_atom_in_list(top, "_NET_WM_STATE", "_NET_WM_STATE_HIDDEN", show == ST_MIN);
    set_atom_in_list(top, "_NET_WM_STATE", "_NET_WM_STATE_MAXIMIZED_HORZ", show == ST_MAX);
    set_atom_in_list(top, "_NET_WM_STATE", "_NET_WM_STATE_MAXIMIZED_VERT", show == ST_MAX);
    notify_property(top, "_NET_WM_STATE");
}

static void remember_rect(HWND h, wstate *s)
{
    RECT r;
    if (window_rect(h, &r)) {
        s->x = r.left;
        s->y = r.top;
        s->w = r.right - r.left;
        s->h = r.bottom - r.top;
    }
}

/* Windows lets the mouse fall through a window made with WS_EX_LAYERED and WS_EX_TRANSPARENT, styles that Mono
   keeps in its Hwnd object alone: they are read there through Mono's embedding API (the caller is a thread of the
   form's process), and such a window gets an empty input shape, as in clear_transparent. */
static void clear_input(HWND h, Window top)
{
    void *(*image)(const char *) = dlsym(RTLD_DEFAULT, "mono_image_loaded");
    void *(*find)(void *, const char *, const char *) = dlsym(RTLD_DEFAULT, "mono_class_from_name");
    void *(*method)(void *, const char *, int) = dlsym(RTLD_DEFAULT, "mono_class_get_method_from_name");
    void *(*field)(void *, const char *) = dlsym(RTLD_DEFAULT, "mono_class_get_field_from_name");
    void *(*invoke)(void *, void *, void **, void **) = dlsym(RTLD_DEFAULT, "mono_runtime_invoke");
    void (*get)(void *, void *, void *) = dlsym(RTLD_DEFAULT, "mono_field_get_value");
    void *forms = image && find && method && field && invoke && get ? image("System.Windows.Forms") : NULL;
    void *cls = forms ? find(forms, "System.Windows.Forms", "Hwnd") : NULL, *exc = NULL, *arg = &h;
    void *from = cls ? method(cls, "ObjectFromHandle", 1) : NULL, *style = cls ? field(cls, "initial_ex_style") : NULL;
    void *hwnd = from && style ? invoke(from, NULL, &arg, &exc) : NULL;
    int32_t ex = 0;
    if (hwnd && !exc)
        get(hwnd, style, &ex);
    if ((ex & (WS_EX_LAYERED | WS_EX_TRANSPARENT)) == (WS_EX_LAYERED | WS_EX_TRANSPARENT))
        XShapeCombineRectangles(stand_display(), top, ShapeInput, 0, 0, NULL, 0, ShapeSet, Unsorted);
}

/* Maps a top-level window and, for a Mono form, its client window (the HWND), which Mono leaves
   unmapped until the form's own Show: on Windows the form's HWND is the top-level window itself. */
static void map_top(HWND h, Window top)
{
    /* Windows paints a window it shows wherever it is exposed; Mono paints on Expose only the forms it mapped
       itself: the watch thread posts WM_PAINT on each Expose of a form whose client Mono never mapped, after
       the Expose reached Mono. */
    XWindowAttributes a;
    if ((Window)h != top && watching && XGetWindowAttributes(stand_display(), (Window)h, &a) && a.map_state == IsUnmapped) {
        XSelectInput(watching, (Window)h, ExposureMask);
        XSelectInput(watching, top, ExposureMask);
        XSync(watching, False);
    }
    clear_input(h, top);
    XMapWindow(stand_display(), top);
    if ((Window)h != top)
        XMapWindow(stand_display(), (Window)h);
}

/* A minimized window: iconified under a window manager, which keeps it, else unmapped. */
static void iconify(Window top)
{
    Display *d = stand_display();
    if (stand_frame(top) != top)
        XIconifyWindow(d, top, DefaultScreen(d));
    else
        XUnmapWindow(d, top);
}

static void show_window(HWND h, Window top, int cmd)
{
    Display *d = stand_display();
    wstate s;
    state_get(top, &s);
    switch (cmd) {
    case 0: /* SW_HIDE */
        XUnmapWindow(d, top);
        break;
    case 2: case 6: case 7: case 11: /* minimize */
        if (s.show == ST_NORMAL)
            remember_rect(h, &s);
        if (s.show != ST_MIN)
            s.restore_max = s.show == ST_MAX;
        s.show = ST_MIN;
        state_set(top, &s);
        set_net_state(top, ST_MIN);
        iconify(top);
        break;
    case 3: { /* SW_SHOWMAXIMIZED */
        RECT wa;
        if (s.show == ST_NORMAL)
            remember_rect(h, &s);
        s.show = ST_MAX;
        state_set(top, &s);
        stand_work_area(&wa);
        place(h, top, wa.left, wa.top, wa.right - wa.left, wa.bottom - wa.top, 1, 1);
        set_net_state(top, ST_MAX);
        map_top(h, top);
        activate(h, top);
        break;
    }
    case 1: case 4: case 9: case 10: /* SW_SHOWNORMAL, SW_SHOWNOACTIVATE, SW_RESTORE, SW_SHOWDEFAULT */
        if (s.show == ST_MIN && s.restore_max && cmd == 9) {
            show_window(h, top, 3);
            return;
        }
        if (s.show != ST_NORMAL && s.w > 0 && s.h > 0)
            place(h, top, s.x, s.y, s.w, s.h, 1, 1);
        s.show = ST_NORMAL;
        s.restore_max = 0;
        state_set(top, &s);
        set_net_state(top, ST_NORMAL);
        map_top(h, top);
        if (cmd != 4)
            activate(h, top);
        break;
    case 5: case 8: /* SW_SHOW, SW_SHOWNA */
        map_top(h, top);
        if (cmd == 5)
            activate(h, top);
        break;
    }
    XFlush(d);
}

BOOL ShowWindow(HWND h, int cmd)
{
    int was = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top;
        h = norm(h);
        was = is_viewable(h);
        if (is_top_hwnd(h, &top))
            show_window(h, top, cmd);
        else if (cmd == 0)
            XUnmapWindow(stand_display(), (Window)h);
        else
            XMapWindow(stand_display(), (Window)h);
        XFlush(stand_display());
    }
    stand_unlock();
    stand_log("ShowWindow(0x%lx, %d) -> %d", (unsigned long)h, cmd, was);
    return was;
}

static int show_state(HWND h, Window top)
{
    wstate s;
    long list[32];
    int n = get_cardinals(top, "_NET_WM_STATE", list, 32), hidden = 0, horz = 0, vert = 0;
    for (int i = 0; i < n; i++) {
        hidden |= (Atom)list[i] == atom("_NET_WM_STATE_HIDDEN");
        horz |= (Atom)list[i] == atom("_NET_WM_STATE_MAXIMIZED_HORZ");
        vert |= (Atom)list[i] == atom("_NET_WM_STATE_MAXIMIZED_VERT");
    }
    state_get(top, &s);
    if (s.show == ST_MIN || hidden)
        return ST_MIN;
    if (s.show == ST_MAX || (horz && vert))
        return ST_MAX;
    return ST_NORMAL;
}

BOOL IsIconic(HWND h)
{
    int r = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top;
        h = norm(h);
        r = is_top_hwnd(h, &top) && show_state(h, top) == ST_MIN;
    }
    stand_unlock();
    stand_log("IsIconic(0x%lx) -> %d", (unsigned long)h, r);
    return r;
}

BOOL IsZoomed(HWND h)
{
    int r = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top;
        h = norm(h);
        r = is_top_hwnd(h, &top) && show_state(h, top) == ST_MAX;
    }
    stand_unlock();
    stand_log("IsZoomed(0x%lx) -> %d", (unsigned long)h, r);
    return r;
}

BOOL IsWindowVisible(HWND h)
{
    int r = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top;
        h = norm(h);
        /* A minimized window stays visible on Windows; here it is unmapped. */
        r = is_viewable(h) || (is_top_hwnd(h, &top) && show_state(h, top) == ST_MIN);
    }
    stand_unlock();
    stand_log("IsWindowVisible(0x%lx) -> %d", (unsigned long)h, r);
    return r;
}

typedef struct {
    UINT length, flags, showCmd;
    POINT ptMinPosition, ptMaxPosition;
    RECT rcNormalPosition;
} WINDOWPLACEMENT;

BOOL GetWindowPlacement(HWND h, WINDOWPLACEMENT *p)
{
    int ok = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top;
        h = norm(h);
        is_top_hwnd(h, &top);
        wstate s;
        state_get(top, &s);
        int st = show_state(h, top);
        RECT r;
        window_rect(h, &r);
        if (st != ST_NORMAL && s.w > 0) {
            r.left = s.x;
            r.top = s.y;
            r.right = s.x + s.w;
            r.bottom = s.y + s.h;
        }
        p->length = sizeof *p;
        p->flags = (st == ST_MIN && s.restore_max) ? 2 : 0;
        p->showCmd = st == ST_MIN ? 2 : st == ST_MAX ? 3 : 1;
        p->ptMinPosition.x = p->ptMinPosition.y = -1;
        p->ptMaxPosition.x = p->ptMaxPosition.y = -1;
        p->rcNormalPosition = r;
        ok = 1;
    }
    stand_unlock();
    stand_log("GetWindowPlacement(0x%lx) -> %d {flags %u, showCmd %u, normal %d,%d,%d,%d}", (unsigned long)h, ok,
              ok ? p->flags : 0, ok ? p->showCmd : 0, ok ? p->rcNormalPosition.left : 0, ok ? p->rcNormalPosition.top : 0,
              ok ? p->rcNormalPosition.right : 0, ok ? p->rcNormalPosition.bottom : 0);
    return ok;
}

BOOL SetWindowPlacement(HWND h, const WINDOWPLACEMENT *p)
{
    int ok = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top;
        h = norm(h);
        is_top_hwnd(h, &top);
        wstate s;
        state_get(top, &s);
        const RECT *r = &p->rcNormalPosition;
        s.x = r->left;
        s.y = r->top;
        s.w = r->right - r->left;
        s.h = r->bottom - r->top;
        int cmd = (int)p->showCmd;
        if (cmd == 2 || cmd == 6 || cmd == 7 || cmd == 11) {
            s.restore_max = (p->flags & 2) != 0;
            s.show = ST_MIN;
            state_set(top, &s);
            set_net_state(top, ST_MIN);
            iconify(top);
        } else if (cmd == 3) {
            s.show = ST_NORMAL;
            state_set(top, &s);
            show_window(h, top, 3);
        } else {
            /* normal: the window takes the given rectangle */
            s.show = ST_MAX; /* so that show_window restores s.x/y/w/h */
            s.restore_max = 0;
            state_set(top, &s);
            /* SW_SHOW / SW_SHOWNA / SW_HIDE place the window like SW_SHOWNORMAL / SW_SHOWNOACTIVATE. */
            show_window(h, top, cmd == 5 ? 1 : (cmd == 8 || cmd == 0) ? 4 : cmd);
            if (cmd == 0)
                XUnmapWindow(stand_display(), top);
        }
        XFlush(stand_display());
        ok = 1;
    }
    stand_unlock();
    stand_log("SetWindowPlacement(0x%lx, {flags %u, showCmd %u, normal %d,%d,%d,%d}) -> %d", (unsigned long)h, p->flags,
              p->showCmd, p->rcNormalPosition.left, p->rcNormalPosition.top, p->rcNormalPosition.right,
              p->rcNormalPosition.bottom, ok);
    return ok;
}

/* ---- text, styles, relations ---- */

static char *window_name(Window w)
{
    Display *d = stand_display();
    Atom type;
    int format;
    unsigned long n = 0, after;
    unsigned char *data = NULL;
    if (XGetWindowProperty(d, w, atom("_NET_WM_NAME"), 0, 4096, False, atom("UTF8_STRING"), &type, &format, &n, &after, &data) == Success && data && n) {
        char *s = strndup((char *)data, n);
        XFree(data);
        return s;
    }
    if (data)
        XFree(data);
    char *name = NULL;
    if (XFetchName(d, w, &name) && name) {
        char *s = strdup(name);
        XFree(name);
        return s;
    }
    return strdup("");
}

static char *hwnd_text(HWND h)
{
    Window top;
    if (is_top_hwnd(h, &top))
        return window_name(top);
    return window_name((Window)h);
}

int GetWindowTextW(HWND h, WCHAR *buf, int max)
{
    int n = 0;
    char *s = NULL;
    stand_lock();
    if (stand_display() && is_window(h))
        s = hwnd_text(norm(h));
    stand_unlock();
    if (buf && max > 0)
        n = stand_to_utf16(s ? s : "", buf, max);
    stand_log("GetWindowTextW(0x%lx, %d) -> %d \"%s\"", (unsigned long)h, max, n, s ? s : "");
    free(s);
    return n;
}

int GetWindowTextLengthW(HWND h)
{
    int n = 0;
    char *s = NULL;
    stand_lock();
    if (stand_display() && is_window(h))
        s = hwnd_text(norm(h));
    stand_unlock();
    if (s) {
        WCHAR tmp[4096];
        n = stand_to_utf16(s, tmp, 4096);
    }
    stand_log("GetWindowTextLengthW(0x%lx) -> %d", (unsigned long)h, n);
    free(s);
    return n;
}

/* Styles: from Mono's _MOTIF_WM_HINTS (functions, decorations) where present, else a normal window. */
static long style_of(HWND h)
{
    Window top;
    if (!is_top_hwnd(h, &top))
        return WS_CHILD | (is_viewable(h) ? WS_VISIBLE : 0);
    long style, hints[5];
    if (get_cardinals(top, "_MOTIF_WM_HINTS", hints, 5) >= 3 && (hints[0] & 2)) {
        long dec = hints[2];
        if (dec & 1)
            dec = 0x7e;
        style = (dec & 8) ? WS_CAPTION : WS_POPUP;
        if (dec & 2) style |= WS_BORDER;
        if (dec & 4) style |= WS_THICKFRAME;
        if (dec & 16) style |= WS_SYSMENU;
        if (dec & 32) style |= WS_MINIMIZEBOX;
        if (dec & 64) style |= WS_MAXIMIZEBOX;
    } else
        style = WS_OVERLAPPED | WS_CAPTION | WS_SYSMENU | WS_THICKFRAME | WS_MINIMIZEBOX | WS_MAXIMIZEBOX;
    int st = show_state(h, top);
    if (is_viewable(top) || st == ST_MIN)
        style |= WS_VISIBLE;
    if (st == ST_MIN) style |= WS_MINIMIZE;
    if (st == ST_MAX) style |= WS_MAXIMIZE;
    return style;
}

static long exstyle_of(HWND h)
{
    Window top;
    if (!is_top_hwnd(h, &top))
        return 0;
    wstate s;
    state_get(top, &s);
    long ex = s.exstyle & ~(long)WS_EX_TOPMOST;
    XWindowAttributes a;
    if (topmost_of(top))
        ex |= WS_EX_TOPMOST;
    /* Tool windows, panels as the taskbar is one on Windows, and windows X shows outside the window manager
       (override-redirect: menus, tips, the window manager's own), which are no application windows. */
    if (has_atom(top, "_NET_WM_STATE", "_NET_WM_STATE_SKIP_TASKBAR") || has_atom(top, "_NET_WM_WINDOW_TYPE", "_NET_WM_WINDOW_TYPE_UTILITY") ||
        has_atom(top, "_NET_WM_WINDOW_TYPE", "_NET_WM_WINDOW_TYPE_DOCK") ||
        (XGetWindowAttributes(stand_display(), top, &a) && a.override_redirect))
        ex |= WS_EX_TOOLWINDOW;
    return ex;
}

static long get_long(HWND h, int index)
{
    long r = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        h = norm(h);
        if (index == -16)
            r = style_of(h);
        else if (index == -20)
            r = exstyle_of(h);
        else if (index == -8) { /* GWL_HWNDPARENT: the owner */
            Window top, owner = 0;
            if (is_top_hwnd(h, &top) && XGetTransientForHint(stand_display(), top, &owner) && owner)
                r = (long)hwnd_of_top(stand_toplevel(owner));
        }
    }
    stand_unlock();
    return r;
}

int32_t GetWindowLongW(HWND h, int index)
{
    int32_t r = (int32_t)get_long(h, index);
    stand_log("GetWindowLongW(0x%lx, %d) -> 0x%x", (unsigned long)h, index, (unsigned)r);
    return r;
}

intptr_t GetWindowLongPtrW(HWND h, int index)
{
    intptr_t r = get_long(h, index);
    if (index == -16 || index == -20)
        r = (uint32_t)r;
    stand_log("GetWindowLongPtrW(0x%lx, %d) -> 0x%lx", (unsigned long)h, index, (long)r);
    return r;
}

static long set_long(HWND h, int index, long value)
{
    long old = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top;
        h = norm(h);
        if (is_top_hwnd(h, &top) && index == -20) {
            wstate s;
            old = exstyle_of(h);
            state_get(top, &s);
            s.exstyle = value & ~(long)WS_EX_TOPMOST;
            state_set(top, &s);
            XFlush(stand_display());
        } else if (index == -16)
            old = style_of(h);
    }
    stand_unlock();
    return old;
}

int32_t SetWindowLongW(HWND h, int index, int32_t value)
{
    int32_t r = (int32_t)set_long(h, index, (uint32_t)value);
    stand_log("SetWindowLongW(0x%lx, %d, 0x%x) -> 0x%x", (unsigned long)h, index, (unsigned)value, (unsigned)r);
    return r;
}

intptr_t SetWindowLongPtrW(HWND h, int index, intptr_t value)
{
    intptr_t r = (uint32_t)set_long(h, index, (uint32_t)value);
    stand_log("SetWindowLongPtrW(0x%lx, %d, 0x%lx) -> 0x%lx", (unsigned long)h, index, (long)value, (long)r);
    return r;
}

void stand_add_exstyle(HWND h, long bits)
{
    Window top;
    h = norm(h);
    if (is_top_hwnd(h, &top)) {
        wstate s;
        state_get(top, &s);
        s.exstyle |= bits;
        state_set(top, &s);
    }
}

HWND GetWindow(HWND h, UINT cmd)
{
    HWND r = 0;
    stand_lock();
    Display *d = stand_display();
    if (d && is_window(h)) {
        h = norm(h);
        Window top;
        int toplevel = is_top_hwnd(h, &top);
        Window self = toplevel ? top : (Window)h;
        Window *kids = NULL;
        unsigned int n = 0;
        if (cmd == 5) { /* GW_CHILD: the topmost child */
            Window c = toplevel && mono_client(top) == (Window)h ? (Window)h : self;
            if (parent_of(c, &kids, &n) && n)
                for (int i = (int)n - 1; i >= 0 && !r; i--)
                    if (!is_layer(kids[i]))
                        r = kids[i];
        } else if (cmd == 4) { /* GW_OWNER */
            Window owner = 0;
            if (toplevel && XGetTransientForHint(d, top, &owner) && owner)
                r = hwnd_of_top(stand_toplevel(owner));
        } else if (cmd <= 3) {
            /* The siblings: the children of the parent (of a window manager's frame). */
            if (toplevel)
                self = stand_frame(top);
            Window parent = parent_of(self, NULL, NULL);
            if (parent)
                parent_of(parent, &kids, &n);
            int at = -1;
            for (unsigned int i = 0; i < n; i++)
                if (kids[i] == self)
                    at = (int)i;
            /* X lists children bottom to top; Windows counts from the top. */
            Window w = 0;
            if (n && parent) {
                if (cmd == 0) w = kids[n - 1];          /* GW_HWNDFIRST */
                else if (cmd == 1) w = kids[0];         /* GW_HWNDLAST */
                else if (cmd == 2 && at > 0) w = kids[at - 1];              /* GW_HWNDNEXT: below */
                else if (cmd == 3 && at >= 0 && at + 1 < (int)n) w = kids[at + 1]; /* GW_HWNDPREV: above */
            }
            r = w ? (toplevel ? hwnd_of_top(w) : w) : 0;
        }
        if (kids)
            XFree(kids);
    }
    stand_unlock();
    stand_log("GetWindow(0x%lx, %u) -> 0x%lx", (unsigned long)h, cmd, (unsigned long)r);
    return r;
}

HWND WindowFromPoint(POINT pt)
{
    HWND r = 0;
    stand_lock();
    Display *d = stand_display();
    if (d) {
        /* The uppermost viewable child under the point, level by level; a layered window's paint
           child takes no input and is looked through. */
        Window root = DefaultRootWindow(d), cur = root;
        for (;;) {
            Window r0, p0, *kids = NULL, next = 0;
            unsigned int n = 0;
            if (!XQueryTree(d, cur, &r0, &p0, &kids, &n))
                break;
            for (int i = (int)n - 1; i >= 0 && !next; i--) {
                XWindowAttributes a;
                RECT g;
                if (XGetWindowAttributes(d, kids[i], &a) && a.map_state == IsViewable && !is_layer(kids[i]) &&
                    root_geometry(kids[i], &g) && pt.x >= g.left && pt.x < g.right && pt.y >= g.top && pt.y < g.bottom)
                    next = kids[i];
            }
            if (kids)
                XFree(kids);
            if (!next)
                break;
            cur = next;
        }
        if (cur != root) {
            /* A point on a window manager's frame is on the window it frames. */
            Window top = stand_toplevel(cur), w = cur;
            while (w != top && w != root && w)
                w = parent_of(w, NULL, NULL);
            r = cur == top || w != top ? hwnd_of_top(top) : cur;
        }
    }
    stand_unlock();
    stand_log("WindowFromPoint({%d,%d}) -> 0x%lx", pt.x, pt.y, (unsigned long)r);
    return r;
}

static int class_matches(Window w, const char *cls)
{
    if (!cls)
        return 1;
    XClassHint hint = {0};
    int ok = 0;
    if (XGetClassHint(stand_display(), w, &hint)) {
        ok = (hint.res_class && !strcmp(hint.res_class, cls)) || (hint.res_name && !strcmp(hint.res_name, cls));
        if (hint.res_name) XFree(hint.res_name);
        if (hint.res_class) XFree(hint.res_class);
    }
    return ok;
}

/* Class names are the X WM_CLASS; class atoms (MAKEINTATOM) are not kept here. */
HWND FindWindowExW(HWND parent, HWND after, const WCHAR *cls, const WCHAR *title)
{
    char *c = ((uintptr_t)cls > 0xFFFF) ? stand_utf8(cls) : NULL;
    char *t = stand_utf8(title);
    HWND r = 0;
    stand_lock();
    Display *d = stand_display();
    if (d) {
        Window p = parent ? norm(parent) : DefaultRootWindow(d);
        Window *kids = NULL;
        unsigned int n = 0;
        if (parent_of(p, &kids, &n) || p == DefaultRootWindow(d)) {
            int started = after == 0;
            for (int i = (int)n - 1; i >= 0 && !r; i--) {
                HWND hw = p == DefaultRootWindow(d) ? hwnd_of_top(kids[i]) : kids[i];
                if (!started) {
                    started = hw == norm(after) || kids[i] == (Window)after;
                    continue;
                }
                if (is_layer(kids[i]) || !class_matches(kids[i], c))
                    continue;
                if (t) {
                    char *name = window_name(kids[i]);
                    int same = !strcmp(name, t);
                    free(name);
                    if (!same)
                        continue;
                }
                r = hw;
            }
        }
        if (kids)
            XFree(kids);
    }
    stand_unlock();
    stand_log("FindWindowExW(0x%lx, 0x%lx, \"%s\", \"%s\") -> 0x%lx", (unsigned long)parent, (unsigned long)after,
              c ? c : "", t ? t : "", (unsigned long)r);
    free(c);
    free(t);
    return r;
}

/* Processes and threads: a window's process is its _NET_WM_PID (Mono sets it on its leader
   window only, so the top-level's client leader is asked too). Thread ids are process ids. */
DWORD GetWindowThreadProcessId(HWND h, DWORD *pid)
{
    long v = 0;
    stand_lock();
    if (stand_display() && is_window(h)) {
        Window top = stand_toplevel(norm(h));
        if (get_cardinals(top, "_NET_WM_PID", &v, 1) != 1) {
            long leader = 0;
            if (get_cardinals(top, "WM_CLIENT_LEADER", &leader, 1) == 1 && leader)
                get_cardinals(leader, "_NET_WM_PID", &v, 1);
        }
    }
    stand_unlock();
    if (pid)
        *pid = (DWORD)v;
    stand_log("GetWindowThreadProcessId(0x%lx) -> %ld", (unsigned long)h, v);
    return (DWORD)v;
}

BOOL AttachThreadInput(DWORD from, DWORD to, BOOL attach)
{
    stand_log("AttachThreadInput(%u, %u, %d) -> 1", from, to, attach);
    return 1;
}

/* The window with the X input focus, 0 for none. */
HWND stand_focus(void)
{
    Window focus = 0;
    int revert;
    stand_lock();
    if (stand_display())
        XGetInputFocus(stand_display(), &focus, &revert);
    stand_unlock();
    if (focus <= PointerRoot)
        focus = 0;
    return focus;
}

/* ---- messages ---- */

static UINT registered_base = 0xC000;

UINT RegisterWindowMessageW(const WCHAR *name)
{
    char *s = stand_utf8(name);
    UINT id = 0;
    stand_lock();
    if (s && stand_display()) {
        /* One atom per name: the same id in every process, in the range 0xC000..0xFFFF. */
        char key[512];
        snprintf(key, sizeof key, "_WIN32STAND_MSG_%s", s);
        Atom a = XInternAtom(stand_display(), key, False);
        id = registered_base + (UINT)(a % 0x4000);
    }
    stand_unlock();
    stand_log("RegisterWindowMessageW(\"%s\") -> 0x%x", s ? s : "", id);
    free(s);
    return id;
}

/* WM_COPYDATA across processes: the data is copied into a shared memory area that every process
   loading this library maps at one fixed address below 2 GB (a ClientMessage carries 32 bits), so
   the COPYDATASTRUCT pointer put in lParam is valid in the receiving process as well. */
#define COPY_AREA ((void *)0x7a000000)
#define COPY_SIZE (4 << 20)
typedef struct { intptr_t dwData; DWORD cbData; void *lpData; } COPYDATASTRUCT;
static unsigned char *copy_area;

__attribute__((constructor)) static void map_copy_area(void)
{
    char name[64];
    snprintf(name, sizeof name, "/win32stand-copydata-%d", (int)getuid());
    int fd = shm_open(name, O_RDWR | O_CREAT, 0600);
    if (fd < 0)
        return;
    if (ftruncate(fd, COPY_SIZE) == 0) {
        void *p = mmap(COPY_AREA, COPY_SIZE, PROT_READ | PROT_WRITE, MAP_SHARED | MAP_FIXED_NOREPLACE, fd, 0);
        if (p == COPY_AREA)
            copy_area = p;
        else if (p != MAP_FAILED)
            munmap(p, COPY_SIZE);
    }
    close(fd);
    if (!copy_area)
        stand_log("WM_COPYDATA area could not be mapped at %p", COPY_AREA);
}

static LPARAM copy_to_area(const COPYDATASTRUCT *cds)
{
    if (!copy_area || !cds)
        return 0;
    size_t need = (sizeof(COPYDATASTRUCT) + cds->cbData + 15) & ~(size_t)15;
    if (need > COPY_SIZE - 16)
        return 0;
    /* The first 8 bytes hold the next free offset; the area is used as a ring. */
    uint64_t *next = (uint64_t *)copy_area;
    uint64_t at = __atomic_fetch_add(next, need, __ATOMIC_SEQ_CST);
    at = 16 + at % (COPY_SIZE - 16);
    if (at + need > COPY_SIZE) {
        __atomic_store_n(next, need, __ATOMIC_SEQ_CST);
        at = 16;
    }
    COPYDATASTRUCT *dst = (COPYDATASTRUCT *)(copy_area + at);
    dst->dwData = cds->dwData;
    dst->cbData = cds->cbData;
    dst->lpData = (unsigned char *)(dst + 1);
    if (cds->cbData && cds->lpData)
        memcpy(dst->lpData, cds->lpData, cds->cbData);
    return (LPARAM)dst;
}

static int supports_delete(Window top)
{
    Atom *protocols = NULL;
    int n = 0, ok = 0;
    if (XGetWMProtocols(stand_display(), top, &protocols, &n)) {
        for (int i = 0; i < n; i++)
            ok |= protocols[i] == atom("WM_DELETE_WINDOW");
        XFree(protocols);
    }
    return ok;
}

/* A window of a Mono process gets the message as Mono's posted-message ClientMessage; WM_CLOSE to
   any other X client becomes WM_DELETE_WINDOW (or closes its connection when it takes none). */
static int deliver(HWND h, UINT msg, WPARAM w, LPARAM l, const char *how, int sent)
{
    Display *d = stand_display();
    stand_lock();
    if (!d || !is_window(h)) {
        stand_unlock();
        return 0;
    }
    HWND target = norm(h);
    Window top = stand_toplevel(target);
    int mono = !stand_has_property(top, "WM_CLASS");
    if (msg == WM_CLOSE && !mono) {
        if (supports_delete(top)) {
            send_client_message(top, NoEventMask, top, "WM_PROTOCOLS", (long)atom("WM_DELETE_WINDOW"), CurrentTime, 0);
            stand_log("%s: WM_CLOSE to 0x%lx sent as WM_DELETE_WINDOW", how, (unsigned long)top);
        } else {
            XKillClient(d, top);
            stand_log("%s: WM_CLOSE to 0x%lx closed its client", how, (unsigned long)top);
        }
        XFlush(d);
        stand_unlock();
        return 1;
    }
    stand_unlock();
    return stand_deliver(target, msg, w, l, sent);
}

#define WM_NCHITTEST 0x84
#define WM_GETICON 0x7F
#define WM_SYSCOMMAND 0x112
#define SC_SCREENSAVE 0xF140
#define WM_IME_CONTROL 0x283

/* Messages a stand-in window answers itself: the icon of any window, the hit test of a point, the IME
   window's WM_IME_CONTROL, and the screen saver started through the desktop window. */
static int answer(HWND h, UINT msg, WPARAM w, LPARAM l, LRESULT *r)
{
    Display *d = stand_display();
    if (msg == WM_NCHITTEST) {
        POINT pt = {(int16_t)(l & 0xFFFF), (int16_t)((l >> 16) & 0xFFFF)};
        *r = stand_hit_test(h, pt);
        stand_log("SendMessageW(0x%lx, WM_NCHITTEST, 0, {%d,%d}) -> %ld", (unsigned long)h, pt.x, pt.y, (long)*r);
        return 1;
    }
    if (msg == WM_GETICON) {
        *r = (LRESULT)stand_window_icon(h, (int)w != 1);
        stand_log("SendMessageW(0x%lx, WM_GETICON, %lu, 0) -> %p", (unsigned long)h, (unsigned long)w, (void *)*r);
        return 1;
    }
    if (msg == WM_IME_CONTROL) {
        *r = stand_ime_control(h, w, l);
        return 1;
    }
    if (msg == WM_SYSCOMMAND && (w & 0xFFF0) == SC_SCREENSAVE && d) {
        stand_lock();
        XActivateScreenSaver(d);
        XFlush(d);
        stand_unlock();
        *r = 0;
        stand_log("SendMessageW(0x%lx, WM_SYSCOMMAND, SC_SCREENSAVE) -> 0 (X screen saver activated)", (unsigned long)h);
        return 1;
    }
    return 0;
}

intptr_t GetClassLongPtrW(HWND h, int index)
{
    intptr_t r = 0;
    if (index == -14 || index == -34) /* GCLP_HICON, GCLP_HICONSM */
        r = (intptr_t)stand_window_icon(h, index == -34);
    stand_log("GetClassLongPtrW(0x%lx, %d) -> 0x%lx", (unsigned long)h, index, (long)r);
    return r;
}

BOOL PostMessageW(HWND h, UINT msg, WPARAM w, LPARAM l)
{
    LRESULT ignored;
    if (msg == WM_SYSCOMMAND && answer(h, msg, w, l, &ignored))
        return 1;
    int ok = deliver(h, msg, w, l, "PostMessageW", 0);
    stand_log("PostMessageW(0x%lx, 0x%x, 0x%lx, 0x%lx) -> %d", (unsigned long)h, msg, (unsigned long)w, (long)l, ok);
    return ok;
}

/* SendMessage posts as well: a window of another process cannot be called into, and the caller's
   own WndProc runs on its message loop. It returns 0. */
LRESULT SendMessageW(HWND h, UINT msg, WPARAM w, LPARAM l)
{
    LRESULT answered;
    if (answer(h, msg, w, l, &answered))
        return answered;
    LPARAM sent = l;
    if (msg == WM_COPYDATA)
        sent = copy_to_area((const COPYDATASTRUCT *)l);
    int ok = deliver(h, msg, w, sent, "SendMessageW", 1);
    if (msg == WM_COPYDATA) {
        const COPYDATASTRUCT *c = (const COPYDATASTRUCT *)l;
        stand_log("SendMessageW(0x%lx, WM_COPYDATA, 0x%lx, {dwData %ld, cbData %u} at 0x%lx) -> 0 (delivered %d)",
                  (unsigned long)h, (unsigned long)w, c ? (long)c->dwData : 0, c ? c->cbData : 0, (long)sent, ok);
    } else
        stand_log("SendMessageW(0x%lx, 0x%x, 0x%lx, 0x%lx) -> 0 (delivered %d)", (unsigned long)h, msg, (unsigned long)w, (long)l, ok);
    return 0;
}

/* 004's own declarations: user32.dll SendMessage with CharSet.Auto. */
LRESULT SendMessage(HWND h, UINT msg, WPARAM w, LPARAM l) { return SendMessageW(h, msg, w, l); }

BOOL ChangeWindowMessageFilter(UINT msg, DWORD flag)
{
    stand_log("ChangeWindowMessageFilter(0x%x, %u) -> 1", msg, flag);
    return 1;
}

BOOL ChangeWindowMessageFilterEx(HWND h, UINT msg, DWORD action, void *filter)
{
    stand_log("ChangeWindowMessageFilterEx(0x%lx, 0x%x, %u) -> 1", (unsigned long)h, msg, action);
    return 1;
}
