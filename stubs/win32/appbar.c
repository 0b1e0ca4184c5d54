/* Stand-in for Windows on this machine (no Windows here): shell32 SHAppBarMessage. The table of
   registered app bars is the property _WIN32STAND_APPBARS of the root window, so every process
   sees it; the rectangles are computed against the screen and each other, the work area (screen
   less the bars) is published as _NET_WORKAREA, and the bars get their callback message where
   Windows sends one. */
#include "stand.h"
#include <X11/Xatom.h>
#include <stdlib.h>
#include <string.h>

typedef struct {
    DWORD cbSize;
    HWND hWnd;
    UINT uCallbackMessage;
    UINT uEdge;
    RECT rc;
    LPARAM lParam;
} APPBARDATA;

enum { ABE_LEFT, ABE_TOP, ABE_RIGHT, ABE_BOTTOM };
enum { ABN_STATECHANGE, ABN_POSCHANGED, ABN_FULLSCREENAPP, ABN_WINDOWARRANGE };
enum { ABM_NEW, ABM_REMOVE, ABM_QUERYPOS, ABM_SETPOS, ABM_GETSTATE, ABM_GETTASKBARPOS, ABM_ACTIVATE,
       ABM_GETAUTOHIDEBAR, ABM_SETAUTOHIDEBAR, ABM_WINDOWPOSCHANGED, ABM_SETSTATE };

typedef struct { long hwnd, callback, edge, placed, left, top, right, bottom; } bar;
#define MAX_BARS 32

static Atom table_atom(void) { return XInternAtom(stand_display(), "_WIN32STAND_APPBARS", False); }

static int bars_get(bar *out)
{
    Display *d = stand_display();
    Atom type;
    int format;
    unsigned long n = 0, after;
    unsigned char *data = NULL;
    if (XGetWindowProperty(d, DefaultRootWindow(d), table_atom(), 0, MAX_BARS * 8, False, XA_CARDINAL, &type, &format,
                           &n, &after, &data) != Success || !data)
        return 0;
    int count = 0;
    XWindowAttributes a;
    /* A bar whose window is gone (its process ended) leaves the table. */
    for (unsigned long i = 0; i < n / 8 && count < MAX_BARS; i++)
        if (XGetWindowAttributes(d, ((long *)data)[i * 8], &a))
            memcpy(&out[count++], (long *)data + i * 8, sizeof(bar));
    XFree(data);
    return count;
}

static void screen_rect(RECT *r)
{
    Display *d = stand_display();
    r->left = r->top = 0;
    r->right = DisplayWidth(d, DefaultScreen(d));
    r->bottom = DisplayHeight(d, DefaultScreen(d));
}

static void work_area_of(const bar *b, int n, RECT *r)
{
    screen_rect(r);
    for (int i = 0; i < n; i++) {
        if (!b[i].placed)
            continue;
        switch (b[i].edge) {
        case ABE_LEFT: if (b[i].right > r->left) r->left = b[i].right; break;
        case ABE_TOP: if (b[i].bottom > r->top) r->top = b[i].bottom; break;
        case ABE_RIGHT: if (b[i].left < r->right) r->right = b[i].left; break;
        case ABE_BOTTOM: if (b[i].top < r->bottom) r->bottom = b[i].top; break;
        }
    }
}

static void bars_set(const bar *b, int n)
{
    Display *d = stand_display();
    Window root = DefaultRootWindow(d);
    XChangeProperty(d, root, table_atom(), XA_CARDINAL, 32, PropModeReplace, (const unsigned char *)b, n * 8);
    RECT wa;
    work_area_of(b, n, &wa);
    long area[4] = {wa.left, wa.top, wa.right - wa.left, wa.bottom - wa.top};
    XChangeProperty(d, root, XInternAtom(d, "_NET_WORKAREA", False), XA_CARDINAL, 32, PropModeReplace, (unsigned char *)area, 4);
    XFlush(d);
}

/* The work area: the screen less the placed app bars. */
void stand_work_area(RECT *r)
{
    bar b[MAX_BARS];
    int n = stand_display() ? bars_get(b) : 0;
    if (!stand_display()) {
        r->left = r->top = 0;
        r->right = 1024;
        r->bottom = 768;
        return;
    }
    work_area_of(b, n, r);
}

static int find(const bar *b, int n, HWND h)
{
    for (int i = 0; i < n; i++)
        if ((HWND)b[i].hwnd == h)
            return i;
    return -1;
}

/* Moves the proposed rectangle off the bars placed before this one and into the screen. */
static void query_pos(const bar *b, int n, int self, APPBARDATA *p)
{
    RECT s, *r = &p->rc;
    screen_rect(&s);
    if (r->left < s.left) r->left = s.left;
    if (r->top < s.top) r->top = s.top;
    if (r->right > s.right) r->right = s.right;
    if (r->bottom > s.bottom) r->bottom = s.bottom;
    for (int i = 0; i < n; i++) {
        if (i == self || !b[i].placed || (self >= 0 && i > self))
            continue;
        int horizontal_overlap = b[i].left < r->right && b[i].right > r->left;
        int vertical_overlap = b[i].top < r->bottom && b[i].bottom > r->top;
        if (b[i].edge == ABE_TOP && horizontal_overlap && b[i].bottom > r->top) {
            if (p->uEdge == ABE_TOP) { int h = r->bottom - r->top; r->top = b[i].bottom; r->bottom = r->top + h; }
            else if (p->uEdge != ABE_BOTTOM) r->top = b[i].bottom;
        } else if (b[i].edge == ABE_BOTTOM && horizontal_overlap && b[i].top < r->bottom) {
            if (p->uEdge == ABE_BOTTOM) { int h = r->bottom - r->top; r->bottom = b[i].top; r->top = r->bottom - h; }
            else if (p->uEdge != ABE_TOP) r->bottom = b[i].top;
        } else if (b[i].edge == ABE_LEFT && vertical_overlap && p->uEdge == ABE_LEFT && b[i].right > r->left) {
            int w = r->right - r->left; r->left = b[i].right; r->right = r->left + w;
        } else if (b[i].edge == ABE_RIGHT && vertical_overlap && p->uEdge == ABE_RIGHT && b[i].left < r->right) {
            int w = r->right - r->left; r->right = b[i].left; r->left = r->right - w;
        }
    }
}

static const char *message_name(DWORD m)
{
    static const char *names[] = {"ABM_NEW", "ABM_REMOVE", "ABM_QUERYPOS", "ABM_SETPOS", "ABM_GETSTATE", "ABM_GETTASKBARPOS",
                                  "ABM_ACTIVATE", "ABM_GETAUTOHIDEBAR", "ABM_SETAUTOHIDEBAR", "ABM_WINDOWPOSCHANGED", "ABM_SETSTATE"};
    return m <= ABM_SETSTATE ? names[m] : "ABM_?";
}

uintptr_t SHAppBarMessage(DWORD msg, APPBARDATA *p)
{
    uintptr_t r = 0;
    bar b[MAX_BARS], notify[MAX_BARS];
    int n = 0, nn = 0;
    RECT in = p ? p->rc : (RECT){0, 0, 0, 0};
    stand_lock();
    if (stand_display() && p) {
        n = bars_get(b);
        int i = find(b, n, p->hWnd);
        switch (msg) {
        case ABM_NEW:
            if (i < 0 && n < MAX_BARS) {
                memset(&b[n], 0, sizeof b[n]);
                b[n].hwnd = (long)p->hWnd;
                b[n].callback = p->uCallbackMessage;
                n++;
                bars_set(b, n);
                r = 1;
            }
            break;
        case ABM_REMOVE:
            if (i >= 0) {
                int was_placed = b[i].placed;
                long edge = b[i].edge;
                memmove(&b[i], &b[i + 1], (n - i - 1) * sizeof(bar));
                n--;
                bars_set(b, n);
                for (int k = 0; k < n && was_placed; k++)
                    if (b[k].edge == edge || edge == ABE_TOP || edge == ABE_BOTTOM)
                        notify[nn++] = b[k];
                r = 1;
            }
            break;
        case ABM_QUERYPOS:
            query_pos(b, n, i, p);
            r = 1;
            break;
        case ABM_SETPOS:
            query_pos(b, n, i, p);
            if (i >= 0) {
                int changed = !b[i].placed || b[i].edge != (long)p->uEdge || b[i].left != p->rc.left ||
                              b[i].top != p->rc.top || b[i].right != p->rc.right || b[i].bottom != p->rc.bottom;
                b[i].placed = 1;
                b[i].edge = p->uEdge;
                b[i].left = p->rc.left;
                b[i].top = p->rc.top;
                b[i].right = p->rc.right;
                b[i].bottom = p->rc.bottom;
                bars_set(b, n);
                /* The bars after this one on its edge may have to move. */
                for (int k = i + 1; k < n && changed; k++)
                    if (b[k].placed && (b[k].edge == b[i].edge || b[i].edge == ABE_TOP || b[i].edge == ABE_BOTTOM))
                        notify[nn++] = b[k];
            }
            r = 1;
            break;
        case ABM_GETSTATE:
            r = 2; /* ABS_ALWAYSONTOP, no auto-hide */
            break;
        case ABM_GETTASKBARPOS: /* there is no taskbar on this machine */
        case ABM_GETAUTOHIDEBAR:
        case ABM_SETAUTOHIDEBAR:
            r = 0;
            break;
        default: /* ABM_ACTIVATE, ABM_WINDOWPOSCHANGED, ABM_SETSTATE */
            r = 1;
            break;
        }
    }
    stand_unlock();
    for (int k = 0; k < nn; k++)
        if (notify[k].callback)
            stand_post((HWND)notify[k].hwnd, (UINT)notify[k].callback, ABN_POSCHANGED, 0);
    if (p)
        stand_log("SHAppBarMessage(%s, {hWnd 0x%lx, callback 0x%x, edge %u, rc %d,%d,%d,%d}) -> %lu {rc %d,%d,%d,%d}%s",
                  message_name(msg), (unsigned long)p->hWnd, p->uCallbackMessage, p->uEdge, in.left, in.top, in.right,
                  in.bottom, (unsigned long)r, p->rc.left, p->rc.top, p->rc.right, p->rc.bottom,
                  nn ? " (ABN_POSCHANGED posted to other bars)" : "");
    else
        stand_log("SHAppBarMessage(%s, NULL) -> 0", message_name(msg));
    return r;
}
