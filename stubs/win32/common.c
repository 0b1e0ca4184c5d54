/* Stand-in for Windows on this machine (no Windows here): the common part of libwin32stand.so,
   the X connection, the lock, the log, top-level lookup, message posting to Mono windows, UTF-16. */
#define _GNU_SOURCE
#include "stand.h"
#include <X11/Xutil.h>
#include <pthread.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/time.h>
#include <time.h>
#include <unistd.h>

static pthread_mutex_t stand_mutex = PTHREAD_RECURSIVE_MUTEX_INITIALIZER_NP;
static pthread_mutex_t log_mutex = PTHREAD_MUTEX_INITIALIZER;
static pthread_once_t display_once = PTHREAD_ONCE_INIT;
static Display *display;

static XErrorHandler previous_handler;
static Display *own[16];

static int is_own(Display *d)
{
    for (int i = 0; i < 16; i++)
        if (own[i] == d)
            return 1;
    return d == display;
}

Display *stand_open_display(void)
{
    Display *d = XOpenDisplay(NULL);
    for (int i = 0; d && i < 16; i++)
        if (__sync_bool_compare_and_swap(&own[i], NULL, d))
            break;
    return d;
}

/* Xlib has one error handler per process: errors of Mono's own connection go on to Mono's handler;
   those of the stand-in's connections are logged. */
static int stand_xerror(Display *d, XErrorEvent *e)
{
    if (!is_own(d) && previous_handler)
        return previous_handler(d, e);
    /* A window that went away between lookup and use is no fault of the caller. */
    char text[128];
    XGetErrorText(d, e->error_code, text, sizeof text);
    stand_log("X error: %s (request %d, resource 0x%lx)", text, e->request_code, e->resourceid);
    return 0;
}

static void open_display(void)
{
    XInitThreads();
    display = XOpenDisplay(NULL);
    if (display) {
        previous_handler = XSetErrorHandler(stand_xerror);
        stand_log("display %s opened", DisplayString(display));
        stand_watch_start();
    } else
        stand_log("display %s could not be opened", getenv("DISPLAY") ? getenv("DISPLAY") : "(unset)");
}

Display *stand_display(void)
{
    pthread_once(&display_once, open_display);
    /* Mono sets its handler when its X code starts, which may be after this library's. */
    if (display) {
        XErrorHandler h = XSetErrorHandler(stand_xerror);
        if (h != stand_xerror)
            previous_handler = h;
    }
    return display;
}

void stand_lock(void) { pthread_mutex_lock(&stand_mutex); }
void stand_unlock(void) { pthread_mutex_unlock(&stand_mutex); }

void stand_log(const char *fmt, ...)
{
    const char *path = getenv("WIN32STAND_LOG");
    if (!path || !*path)
        return;
    pthread_mutex_lock(&log_mutex);
    /* Opened once: a line is one write at the end of the file (setvbuf, fflush), as cheap as a call should be. */
    static FILE *f;
    if (!f && (f = fopen(path, "a")))
        setvbuf(f, NULL, _IOFBF, 16384);
    if (f) {
        struct timeval tv;
        struct tm tm;
        gettimeofday(&tv, NULL);
        localtime_r(&tv.tv_sec, &tm);
        fprintf(f, "%02d:%02d:%02d.%03ld [%d] ", tm.tm_hour, tm.tm_min, tm.tm_sec, (long)tv.tv_usec / 1000, (int)getpid());
        /* One line a call: line breaks inside (a window title, say) are written as \n. */
        char buf[4096];
        va_list ap;
        va_start(ap, fmt);
        vsnprintf(buf, sizeof buf, fmt, ap);
        va_end(ap);
        for (const char *c = buf; *c; c++)
            if (*c == '\n')
                fputs("\\n", f);
            else if (*c == '\r')
                fputs("\\r", f);
            else
                fputc(*c, f);
        fputc('\n', f);
        fflush(f);
    }
    pthread_mutex_unlock(&log_mutex);
}

/* Window facts that hold while the window tree stays as it is (the frame, the top-level, a Mono form's
   client of a window): each kind keeps its last answers for window ids, until the watch thread sees
   a top-level window created, destroyed, reparented, mapped or unmapped. */
static struct { Window w, value; unsigned gen; } memos[3][4093];
static unsigned tree_gen = 1;

void stand_tree_changed(void) { __sync_fetch_and_add(&tree_gen, 1); }

unsigned stand_tree_generation(void) { return __sync_fetch_and_add(&tree_gen, 0); }

int stand_recall(int kind, Window w, Window *value)
{
    stand_lock();
    int known = memos[kind][w % 4093].w == w && memos[kind][w % 4093].gen == stand_tree_generation();
    if (known)
        *value = memos[kind][w % 4093].value;
    stand_unlock();
    return known;
}

void stand_remember(int kind, Window w, Window value, unsigned gen)
{
    stand_lock();
    memos[kind][w % 4093].w = w;
    memos[kind][w % 4093].value = value;
    memos[kind][w % 4093].gen = gen;
    stand_unlock();
}

Window stand_frame(Window w)
{
    Display *d = stand_display();
    Window cur = w;
    if (!d || !w || stand_recall(0, w, &cur))
        return cur;
    stand_lock();
    unsigned gen = stand_tree_generation();
    Window root = DefaultRootWindow(d);
    for (;;) {
        Window r, parent, *kids = NULL;
        unsigned int n;
        if (!XQueryTree(d, cur, &r, &parent, &kids, &n)) {
            cur = w;
            break;
        }
        if (kids)
            XFree(kids);
        if (parent == root || parent == 0) {
            stand_remember(0, w, cur, gen);
            break;
        }
        cur = parent;
    }
    stand_unlock();
    return cur;
}

int stand_has_property(Window w, const char *name)
{
    Display *d = stand_display();
    Atom type = None;
    int format;
    unsigned long n = 0, after;
    unsigned char *data = NULL;
    if (XGetWindowProperty(d, w, XInternAtom(d, name, False), 0, 1, False, AnyPropertyType, &type, &format, &n, &after,
                           &data) == Success && data)
        XFree(data);
    return type != None;
}

/* Without a window manager the root's child itself; with a reparenting one that child is its frame,
   and the window it manages inside (the one with WM_STATE, ICCCM) is the top-level window. */
Window stand_toplevel(Window w)
{
    Display *d = stand_display();
    Window top = w;
    if (!d || !w || stand_recall(1, w, &top))
        return top;
    stand_lock();
    unsigned gen = stand_tree_generation();
    Window frame = stand_frame(w), r, p, *kids = NULL;
    unsigned int n = 0;
    top = frame;
    if (!stand_has_property(frame, "WM_STATE") && XQueryTree(d, frame, &r, &p, &kids, &n))
        for (unsigned int i = 0; i < n && top == frame; i++)
            if (stand_has_property(kids[i], "WM_STATE"))
                top = kids[i];
    if (kids)
        XFree(kids);
    stand_remember(1, w, top, gen);
    stand_unlock();
    return top;
}

/* W32B's events.c feeds WH_GETMESSAGE (sent = 0) and WH_CALLWNDPROC (sent = 1) hooks from here. */
extern void stand_hook_message(HWND hwnd, UINT msg, WPARAM wparam, LPARAM lparam, int sent) __attribute__((weak));

int stand_deliver(HWND hwnd, UINT msg, WPARAM wparam, LPARAM lparam, int sent)
{
    Display *d = stand_display();
    if (!d || !hwnd)
        return 0;
    stand_lock();
    XEvent ev;
    memset(&ev, 0, sizeof ev);
    ev.xclient.type = ClientMessage;
    ev.xclient.display = d;
    ev.xclient.window = (Window)hwnd;
    ev.xclient.message_type = XInternAtom(d, "_SWF_PostMessageAtom", False);
    ev.xclient.format = 32;
    ev.xclient.data.l[0] = (long)hwnd;
    ev.xclient.data.l[1] = (long)msg;
    ev.xclient.data.l[2] = (long)wparam;
    ev.xclient.data.l[3] = (long)lparam;
    Status ok = XSendEvent(d, (Window)hwnd, False, NoEventMask, &ev);
    XFlush(d);
    stand_unlock();
    if (ok && stand_hook_message)
        stand_hook_message(hwnd, msg, wparam, lparam, sent);
    return ok != 0;
}

int stand_post(HWND hwnd, UINT msg, WPARAM wparam, LPARAM lparam)
{
    return stand_deliver(hwnd, msg, wparam, lparam, 0);
}

size_t stand_wcslen(const WCHAR *s)
{
    size_t n = 0;
    if (s)
        while (s[n])
            n++;
    return n;
}

char *stand_utf8(const WCHAR *s)
{
    if (!s)
        return NULL;
    size_t n = stand_wcslen(s);
    char *out = malloc(n * 3 + 1), *p = out;
    for (size_t i = 0; i < n; i++) {
        uint32_t c = s[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000) {
            c = 0x10000 + ((c - 0xD800) << 10) + (s[i + 1] - 0xDC00);
            i++;
        }
        if (c < 0x80)
            *p++ = (char)c;
        else if (c < 0x800) {
            *p++ = (char)(0xC0 | (c >> 6));
            *p++ = (char)(0x80 | (c & 0x3F));
        } else if (c < 0x10000) {
            *p++ = (char)(0xE0 | (c >> 12));
            *p++ = (char)(0x80 | ((c >> 6) & 0x3F));
            *p++ = (char)(0x80 | (c & 0x3F));
        } else {
            *p++ = (char)(0xF0 | (c >> 18));
            *p++ = (char)(0x80 | ((c >> 12) & 0x3F));
            *p++ = (char)(0x80 | ((c >> 6) & 0x3F));
            *p++ = (char)(0x80 | (c & 0x3F));
        }
    }
    *p = 0;
    return out;
}

int stand_to_utf16(const char *s, WCHAR *out, int max)
{
    int n = 0;
    if (!out || max <= 0)
        return 0;
    const unsigned char *p = (const unsigned char *)(s ? s : "");
    while (*p && n < max - 1) {
        uint32_t c = *p++;
        int extra = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
        if (extra)
            c &= (0x3F >> extra);
        for (; extra && (*p & 0xC0) == 0x80; extra--)
            c = (c << 6) | (*p++ & 0x3F);
        if (c >= 0x10000) {
            if (n + 2 > max - 1)
                break;
            c -= 0x10000;
            out[n++] = (WCHAR)(0xD800 + (c >> 10));
            out[n++] = (WCHAR)(0xDC00 + (c & 0x3FF));
        } else
            out[n++] = (WCHAR)c;
    }
    out[n] = 0;
    return n;
}
