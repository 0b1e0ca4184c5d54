/* Stand-in for Windows on this machine (no Windows here): user32's events, fed from the X server.
   Hooks (WH_KEYBOARD_LL, WH_MOUSE_LL, WH_CALLWNDPROC, WH_GETMESSAGE), hot keys, the clipboard-viewer
   chain and the shell hook. A thread of the library with X connections of its own watches XInput2
   raw input on the root window (XTest input included), the pointer position, the top-level windows
   (SubstructureNotify on the root), the input focus, CLIPBOARD ownership (XFixes) and the hot keys
   (XInput2 passive grabs on the root); it calls the hook procedures (without holding any lock) and
   posts WM_HOTKEY, WM_DRAWCLIPBOARD and the "SHELLHOOK" message; a press on the frame a window manager
   drew is the window's WM_NCLBUTTONDOWN or WM_NCLBUTTONDBLCLK to the WH_GETMESSAGE procedures. The
   viewer chain and the shell-hook windows are those of this process. */
#define _GNU_SOURCE
#include "stand.h"
#include <X11/XKBlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>
#include <X11/keysym.h>
#include <X11/extensions/XInput2.h>
#include <X11/extensions/Xfixes.h>
#include <pthread.h>
#include <stdlib.h>
#include <string.h>
#include <sys/select.h>
#include <time.h>

#define WH_GETMESSAGE 3
#define WH_CALLWNDPROC 4
#define WH_KEYBOARD_LL 13
#define WH_MOUSE_LL 14
#define HC_ACTION 0
#define PM_REMOVE 1

#define WM_ACTIVATE 0x0006
#define WM_SETFOCUS 0x0007
#define WM_KILLFOCUS 0x0008
#define WM_KEYDOWN 0x0100
#define WM_KEYUP 0x0101
#define WM_SYSKEYDOWN 0x0104
#define WM_SYSKEYUP 0x0105
#define WM_NCLBUTTONDOWN 0x00A1
#define WM_NCLBUTTONDBLCLK 0x00A3
#define HTCLIENT 1
#define WM_MOUSEMOVE 0x0200
#define WM_LBUTTONDOWN 0x0201
#define WM_RBUTTONDOWN 0x0204
#define WM_MBUTTONDOWN 0x0207
#define WM_MOUSEWHEEL 0x020A
#define WM_XBUTTONDOWN 0x020B
#define WM_MOUSEHWHEEL 0x020E
#define WM_SIZING 0x0214
#define WM_MOVING 0x0216
#define WM_ENTERSIZEMOVE 0x0231
#define WM_EXITSIZEMOVE 0x0232
#define WM_DRAWCLIPBOARD 0x0308
#define WM_CHANGECBCHAIN 0x030D
#define WM_HOTKEY 0x0312
#define WA_INACTIVE 0
#define WA_ACTIVE 1
#define WHEEL_DELTA 120
#define HSHELL_WINDOWCREATED 1
#define HSHELL_WINDOWDESTROYED 2
#define HSHELL_WINDOWACTIVATED 4
#define HSHELL_REDRAW 6
#define MOD_ALT 0x1
#define MOD_CONTROL 0x2
#define MOD_SHIFT 0x4
#define MOD_WIN 0x8
#define MOD_NOREPEAT 0x4000
#define LLKHF_EXTENDED 0x01
#define LLKHF_INJECTED 0x10
#define LLKHF_ALTDOWN 0x20
#define LLKHF_UP 0x80
#define LLMHF_INJECTED 0x01

typedef LRESULT (*HOOKPROC)(int code, WPARAM wparam, LPARAM lparam);
typedef struct { DWORD vkCode, scanCode, flags, time; uintptr_t dwExtraInfo; } KBDLLHOOKSTRUCT;
typedef struct { POINT pt; DWORD mouseData, flags, time; uintptr_t dwExtraInfo; } MSLLHOOKSTRUCT;
typedef struct { LPARAM lParam; WPARAM wParam; UINT message; HWND hwnd; } CWPSTRUCT;
typedef struct { HWND hwnd; UINT message; WPARAM wParam; LPARAM lParam; DWORD time; POINT pt; } MSG;

UINT RegisterWindowMessageW(const WCHAR *name);

/* ev_mutex guards the tables that entry points and the watcher share: hooks, hot keys, viewer, shell windows. */
static pthread_mutex_t ev_mutex = PTHREAD_MUTEX_INITIALIZER;

typedef struct { uintptr_t handle; int type; HOOKPROC proc; } hook;
static hook *hooks;
static int nhooks, hook_count[WH_MOUSE_LL + 1];
static uintptr_t next_handle = 1;
static volatile unsigned int passes; /* counts CallNextHookEx calls (from any thread, as a procedure may hand on) */

typedef struct { HWND hwnd; int id; UINT mods, vk; KeyCode code; unsigned int xmods; } hotkey;
static hotkey *hotkeys;
static int nhotkeys;

static HWND viewer; /* first window of the clipboard-viewer chain */
static HWND shell_windows[32];
static int nshell;

/* The watcher's own X connections (raw input and windows; the hot-key grabs, whose client the
   server sends no raw events while a grab is active) and what it learnt at start. */
static Display *wd, *gd;
static Window wroot;
static int xi_opcode, fixes_event = -1, watcher_ok;
static int xtest_keyboard = -1, xtest_pointer = -1;
static unsigned int alt_mask = Mod1Mask, win_mask = Mod4Mask, num_mask = Mod2Mask;
static pthread_once_t watcher_once = PTHREAD_ONCE_INIT;
static pthread_mutex_t grab_mutex = PTHREAD_MUTEX_INITIALIZER;
static int master_keyboard = -1;

static const char *hook_name(int type)
{
    switch (type) {
    case WH_GETMESSAGE: return "WH_GETMESSAGE";
    case WH_CALLWNDPROC: return "WH_CALLWNDPROC";
    case WH_KEYBOARD_LL: return "WH_KEYBOARD_LL";
    case WH_MOUSE_LL: return "WH_MOUSE_LL";
    }
    return "?";
}

static DWORD tick(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (DWORD)(ts.tv_sec * 1000 + ts.tv_nsec / 1000000);
}

static int hooked(int type)
{
    pthread_mutex_lock(&ev_mutex);
    int n = hook_count[type];
    pthread_mutex_unlock(&ev_mutex);
    return n;
}

static __thread int on_watcher; /* set on the watcher thread */

typedef struct { hook *list; int n, k; WPARAM w; LPARAM l; LRESULT r; } chain;

static void *run_chain(void *arg)
{
    chain *c = arg;
    while (c->k < c->n) {
        unsigned int before = __atomic_load_n(&passes, __ATOMIC_SEQ_CST);
        c->r = c->list[c->k++].proc(HC_ACTION, c->w, c->l);
        if (__atomic_load_n(&passes, __ATOMIC_SEQ_CST) == before)
            break;
    }
    return NULL;
}

/* Calls the procedures of one hook type, the last installed first, with no lock held. As on
   Windows a procedure that does not call CallNextHookEx ends the chain. Mono attaches a thread of
   ours that calls a managed procedure, and at exit it waits for each attached thread to come back
   into managed code, which the watcher never does: so the watcher calls them on a thread of its
   own that ends afterwards, and Mono lets go of it. */
static LRESULT call_hooks(int type, WPARAM w, LPARAM l, int *called)
{
    pthread_mutex_lock(&ev_mutex);
    chain c = {malloc(sizeof(hook) * (nhooks ? nhooks : 1)), 0, 0, w, l, 0};
    for (int i = nhooks - 1; i >= 0; i--)
        if (hooks[i].type == type)
            c.list[c.n++] = hooks[i];
    pthread_mutex_unlock(&ev_mutex);
    pthread_t t;
    if (c.n && on_watcher && pthread_create(&t, NULL, run_chain, &c) == 0)
        pthread_join(t, NULL);
    else
        run_chain(&c);
    free(c.list);
    *called = c.k;
    return c.r;
}

/* ---- the message hooks ---- */

static void get_pointer(POINT *pt);

/* Also called by stand_deliver (common.c) for every message the stand-in posts or sends. */
void stand_hook_message(HWND hwnd, UINT msg, WPARAM wparam, LPARAM lparam, int sent)
{
    int type = sent ? WH_CALLWNDPROC : WH_GETMESSAGE, n;
    if (!hooked(type))
        return;
    LRESULT r;
    if (sent) {
        CWPSTRUCT cwp = {lparam, wparam, msg, hwnd};
        r = call_hooks(type, 0, (LPARAM)&cwp, &n);
    } else {
        MSG m = {hwnd, msg, wparam, lparam, tick(), {0, 0}};
        get_pointer(&m.pt);
        r = call_hooks(type, PM_REMOVE, (LPARAM)&m, &n);
    }
    stand_log("%s: 0x%lx msg 0x%x wParam 0x%lx lParam 0x%lx -> %d procedure(s), %ld", hook_name(type),
              (unsigned long)hwnd, msg, (unsigned long)wparam, (long)lparam, n, (long)r);
}

/* ---- entry points: hooks ---- */

static void start_watcher(void);

void *SetWindowsHookExW(int type, HOOKPROC proc, void *module, DWORD thread)
{
    uintptr_t h = 0;
    if (proc && (type == WH_GETMESSAGE || type == WH_CALLWNDPROC || type == WH_KEYBOARD_LL || type == WH_MOUSE_LL)) {
        start_watcher();
        pthread_mutex_lock(&ev_mutex);
        hooks = realloc(hooks, sizeof(hook) * (nhooks + 1));
        h = next_handle++;
        hooks[nhooks++] = (hook){h, type, proc};
        hook_count[type]++;
        pthread_mutex_unlock(&ev_mutex);
    }
    stand_log("SetWindowsHookExW(%d %s, %p, %p, %u) -> %lu", type, hook_name(type), (void *)proc, module, thread,
              (unsigned long)h);
    return (void *)h;
}

BOOL UnhookWindowsHookEx(void *hhook)
{
    int ok = 0;
    pthread_mutex_lock(&ev_mutex);
    for (int i = 0; i < nhooks; i++)
        if (hooks[i].handle == (uintptr_t)hhook) {
            hook_count[hooks[i].type]--;
            memmove(hooks + i, hooks + i + 1, sizeof(hook) * (nhooks - i - 1));
            nhooks--;
            ok = 1;
            break;
        }
    pthread_mutex_unlock(&ev_mutex);
    stand_log("UnhookWindowsHookEx(%lu) -> %d", (unsigned long)(uintptr_t)hhook, ok);
    return ok;
}

/* The stand-in runs the rest of the chain itself once the procedure returns. */
LRESULT CallNextHookEx(void *hhook, int code, WPARAM wparam, LPARAM lparam)
{
    __atomic_add_fetch(&passes, 1, __ATOMIC_SEQ_CST);
    return 0;
}

/* ---- keys ---- */

static unsigned char vk_down[256];

/* The VK of an X key as a low-level hook reports it: the left/right modifier codes, the keypad
   by the NumLock state, else the inverse of input.c's VK -> keysym table. */
static UINT vk_of_key(KeyCode code, int *extended)
{
    KeySym sym = XkbKeycodeToKeysym(wd, code, 0, 0);
    *extended = 0;
    switch (sym) {
    case XK_Shift_L: return 0xA0;
    case XK_Shift_R: return 0xA1;
    case XK_Control_L: return 0xA2;
    case XK_Control_R: *extended = 1; return 0xA3;
    case XK_Alt_L: case XK_Meta_L: return 0xA4;
    case XK_Alt_R: case XK_Meta_R: case XK_ISO_Level3_Shift: *extended = 1; return 0xA5;
    case XK_Print: *extended = 1; return 0x2C;
    case XK_KP_Enter: *extended = 1; return 0x0D;
    case XK_KP_Divide: *extended = 1; return 0x6F;
    case XK_Num_Lock: *extended = 1; return 0x90;
    case XK_Super_L: case XK_Super_R: case XK_Menu: *extended = 1; break;
    case XK_Insert: case XK_Delete: case XK_Home: case XK_End: case XK_Prior: case XK_Next:
    case XK_Left: case XK_Up: case XK_Right: case XK_Down: *extended = 1; break;
    }
    if (sym >= XK_KP_Home && sym <= XK_KP_Delete) {
        XkbStateRec st;
        KeySym alt = XkbKeycodeToKeysym(wd, code, 0, 1);
        if (XkbGetState(wd, XkbUseCoreKbd, &st) == Success && (st.locked_mods & num_mask) && alt != NoSymbol)
            sym = alt;
        else if (sym == XK_KP_Begin)
            sym = XK_Clear;
        else if (sym == XK_KP_Insert)
            sym = XK_Insert;
        else if (sym == XK_KP_Delete)
            sym = XK_Delete;
        else
            sym = sym - XK_KP_Home + XK_Home;
    }
    for (UINT vk = 1; vk < 255; vk++)
        if (stand_vk_keysym(vk) == sym)
            return vk;
    return 0;
}

static DWORD scan_of(KeyCode code, UINT vk, int extended)
{
    /* X keycodes are evdev codes + 8, which are set-1 scan codes below 0x59; the extended keys
       have their own. */
    static const struct { uint8_t vk, scan; } ext[] = {
        {0x21, 0x49}, {0x22, 0x51}, {0x23, 0x4F}, {0x24, 0x47}, {0x25, 0x4B}, {0x26, 0x48}, {0x27, 0x4D},
        {0x28, 0x50}, {0x2C, 0x37}, {0x2D, 0x52}, {0x2E, 0x53}, {0x0D, 0x1C}, {0x5B, 0x5B}, {0x5C, 0x5C},
        {0x5D, 0x5D}, {0x6F, 0x35}, {0x90, 0x45}, {0xA3, 0x1D}, {0xA5, 0x38},
    };
    if (extended)
        for (size_t i = 0; i < sizeof ext / sizeof ext[0]; i++)
            if (ext[i].vk == vk)
                return ext[i].scan;
    return code >= 8 && code - 8 < 0x59 ? code - 8 : 0;
}

static void hot_key_pressed(KeyCode code);

static void raw_key(const XIRawEvent *r, int press)
{
    int extended;
    UINT vk = vk_of_key((KeyCode)r->detail, &extended);
    if (vk)
        vk_down[vk] = press;
    if (press)
        hot_key_pressed((KeyCode)r->detail);
    if (!hooked(WH_KEYBOARD_LL) || !vk)
        return;
    int alt = vk_down[0xA4] || vk_down[0xA5], ctrl = vk_down[0xA2] || vk_down[0xA3];
    int sys = alt && !ctrl;
    KBDLLHOOKSTRUCT k = {vk, scan_of((KeyCode)r->detail, vk, extended), 0, (DWORD)r->time, 0};
    k.flags = (extended ? LLKHF_EXTENDED : 0) | (r->sourceid == xtest_keyboard ? LLKHF_INJECTED : 0) |
              (alt ? LLKHF_ALTDOWN : 0) | (press ? 0 : LLKHF_UP);
    UINT msg = press ? (sys ? WM_SYSKEYDOWN : WM_KEYDOWN) : (sys ? WM_SYSKEYUP : WM_KEYUP);
    int n;
    LRESULT res = call_hooks(WH_KEYBOARD_LL, msg, (LPARAM)&k, &n);
    stand_log("WH_KEYBOARD_LL: msg 0x%x vk 0x%x scan 0x%x flags 0x%x time %u (X keycode %d) -> %d procedure(s), %ld",
              msg, vk, k.scanCode, k.flags, k.time, r->detail, n, (long)res);
}

/* ---- mouse ---- */

static POINT last_pt = {-1, -1};

static void get_pointer(POINT *pt)
{
    Window rr, child;
    int x = 0, y = 0, wx, wy;
    unsigned int mask;
    if (wd && XQueryPointer(wd, wroot, &rr, &child, &x, &y, &wx, &wy, &mask)) {
        pt->x = x;
        pt->y = y;
    }
}

/* polled: the pointer position was read without an input event, so an unchanged one is no move. */
static void mouse_event(UINT msg, int32_t data, DWORD flags, DWORD time, int polled)
{
    MSLLHOOKSTRUCT m = {{0, 0}, (DWORD)data << 16, flags, time, 0};
    get_pointer(&m.pt);
    if (polled && m.pt.x == last_pt.x && m.pt.y == last_pt.y)
        return;
    last_pt = m.pt;
    int n;
    LRESULT r = call_hooks(WH_MOUSE_LL, msg, (LPARAM)&m, &n);
    stand_log("WH_MOUSE_LL: msg 0x%x pt (%d, %d) mouseData 0x%x flags 0x%x time %u -> %d procedure(s), %ld", msg,
              m.pt.x, m.pt.y, m.mouseData, flags, time, n, (long)r);
}

static void frame_button(int press);

static void raw_button(const XIRawEvent *r, int press)
{
    if (r->detail == 1)
        frame_button(press);
    if (!hooked(WH_MOUSE_LL))
        return;
    DWORD flags = r->sourceid == xtest_pointer ? LLMHF_INJECTED : 0, time = (DWORD)r->time;
    int b = r->detail;
    if (b >= 4 && b <= 7) {
        /* Wheel (4 up, 5 down) and tilt (6 left, 7 right) come as presses only. */
        if (press)
            mouse_event(b <= 5 ? WM_MOUSEWHEEL : WM_MOUSEHWHEEL, (b == 4 || b == 7) ? WHEEL_DELTA : -WHEEL_DELTA,
                        flags, time, 0);
        return;
    }
    UINT down = b == 1 ? WM_LBUTTONDOWN : b == 2 ? WM_MBUTTONDOWN : b == 3 ? WM_RBUTTONDOWN : 0;
    if (b == 8 || b == 9)
        down = WM_XBUTTONDOWN;
    if (down)
        mouse_event(press ? down : down + 1, b >= 8 ? b - 7 : 0, flags, time, 0);
}

/* ---- hot keys ---- */

static unsigned int xmods_of(UINT mods)
{
    return (mods & MOD_ALT ? alt_mask : 0) | (mods & MOD_CONTROL ? ControlMask : 0) |
           (mods & MOD_SHIFT ? ShiftMask : 0) | (mods & MOD_WIN ? win_mask : 0);
}

/* Grabs (or ungrabs) the key on the root with the CapsLock and NumLock variants of its modifiers,
   as an XInput2 passive grab: the reply says which combinations another client holds. */
static int grab(KeyCode code, unsigned int xmods, int on)
{
    XIGrabModifiers mods[4] = {{xmods, 0}, {xmods | LockMask, 0}, {xmods | num_mask, 0}, {xmods | LockMask | num_mask, 0}};
    unsigned char bits[XIMaskLen(XI_LASTEVENT)] = {0};
    XIEventMask mask = {master_keyboard, sizeof bits, bits};
    XISetMask(bits, XI_KeyPress);
    if (master_keyboard < 0)
        return 0;
    pthread_mutex_lock(&grab_mutex);
    int failed = 0;
    if (on)
        failed = XIGrabKeycode(gd, master_keyboard, code, wroot, XIGrabModeAsync, XIGrabModeAsync, False, &mask, 4, mods);
    if (!on || failed)
        XIUngrabKeycode(gd, master_keyboard, code, wroot, 4, mods);
    XSync(gd, False);
    pthread_mutex_unlock(&grab_mutex);
    return failed == 0;
}

BOOL RegisterHotKey(HWND hwnd, int id, UINT mods, UINT vk)
{
    start_watcher();
    KeySym sym = vk < 256 ? stand_vk_keysym(vk) : NoSymbol;
    KeyCode code = watcher_ok && sym ? XKeysymToKeycode(wd, sym) : 0;
    unsigned int xmods = xmods_of(mods);
    int ok = 0, taken = 0;
    const char *why = "no X key for the code";
    if (code) {
        /* The lock is held across the grab so that two registrations of one combination cannot both pass. */
        pthread_mutex_lock(&ev_mutex);
        for (int i = 0; i < nhotkeys; i++)
            taken |= hotkeys[i].code == code && hotkeys[i].xmods == xmods;
        why = taken ? "already registered" : "grabbed by another X client";
        if (!taken && (ok = grab(code, xmods, 1))) {
            /* Windows keeps an earlier hot key of the same window and id beside the new one. */
            hotkeys = realloc(hotkeys, sizeof(hotkey) * (nhotkeys + 1));
            hotkeys[nhotkeys++] = (hotkey){hwnd, id, mods & ~MOD_NOREPEAT, vk, code, xmods};
        }
        pthread_mutex_unlock(&ev_mutex);
    }
    stand_log("RegisterHotKey(0x%lx, %d, 0x%x, 0x%x) -> %d%s%s (X keycode %d, modifiers 0x%x)", (unsigned long)hwnd, id,
              mods, vk, ok, ok ? "" : ": ", ok ? "" : why, code, xmods);
    return ok;
}

BOOL UnregisterHotKey(HWND hwnd, int id)
{
    int ok = 0;
    pthread_mutex_lock(&ev_mutex);
    for (int i = 0; i < nhotkeys;)
        if (hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            grab(hotkeys[i].code, hotkeys[i].xmods, 0);
            hotkeys[i] = hotkeys[--nhotkeys];
            ok = 1;
        } else
            i++;
    pthread_mutex_unlock(&ev_mutex);
    stand_log("UnregisterHotKey(0x%lx, %d) -> %d", (unsigned long)hwnd, id, ok);
    return ok;
}

/* A hot key is told from the raw key press, with the modifiers held as the raw events left them:
   the server delivers no key event at all for some grabbed combinations, e.g. Ctrl+Alt+F1..F12,
   which its keymap binds to switching the virtual terminal. The grab keeps the key from the
   focused window. */
static void hot_key_pressed(KeyCode code)
{
    UINT mods = (vk_down[0xA4] || vk_down[0xA5] ? MOD_ALT : 0) | (vk_down[0xA2] || vk_down[0xA3] ? MOD_CONTROL : 0) |
                (vk_down[0xA0] || vk_down[0xA1] ? MOD_SHIFT : 0) | (vk_down[0x5B] || vk_down[0x5C] ? MOD_WIN : 0);
    pthread_mutex_lock(&ev_mutex);
    hotkey k = {0};
    for (int i = 0; i < nhotkeys; i++)
        if (hotkeys[i].code == code && hotkeys[i].mods == mods)
            k = hotkeys[i];
    pthread_mutex_unlock(&ev_mutex);
    if (!k.hwnd)
        return;
    LPARAM l = (LPARAM)(k.mods | (k.vk << 16));
    int ok = stand_post(k.hwnd, WM_HOTKEY, (WPARAM)k.id, l);
    stand_log("hot key: WM_HOTKEY to 0x%lx, wParam %d, lParam 0x%lx -> %d", (unsigned long)k.hwnd, k.id, (long)l, ok);
}

/* ---- clipboard viewer ---- */

HWND SetClipboardViewer(HWND hwnd)
{
    start_watcher();
    pthread_mutex_lock(&ev_mutex);
    HWND next = viewer;
    viewer = hwnd;
    pthread_mutex_unlock(&ev_mutex);
    stand_log("SetClipboardViewer(0x%lx) -> 0x%lx", (unsigned long)hwnd, (unsigned long)next);
    /* A window joining the chain gets WM_DRAWCLIPBOARD at once. */
    int ok = stand_post(hwnd, WM_DRAWCLIPBOARD, 0, 0);
    stand_log("clipboard: WM_DRAWCLIPBOARD to 0x%lx (joined the chain) -> %d", (unsigned long)hwnd, ok);
    return next;
}

BOOL ChangeClipboardChain(HWND remove, HWND next)
{
    pthread_mutex_lock(&ev_mutex);
    HWND first = viewer;
    if (viewer == remove)
        viewer = next;
    pthread_mutex_unlock(&ev_mutex);
    if (first && first != remove) {
        int ok = stand_post(first, WM_CHANGECBCHAIN, (WPARAM)remove, (LPARAM)next);
        stand_log("clipboard: WM_CHANGECBCHAIN to 0x%lx -> %d", (unsigned long)first, ok);
    }
    stand_log("ChangeClipboardChain(0x%lx, 0x%lx) -> 0", (unsigned long)remove, (unsigned long)next);
    return 0;
}

HWND GetClipboardViewer(void)
{
    pthread_mutex_lock(&ev_mutex);
    HWND h = viewer;
    pthread_mutex_unlock(&ev_mutex);
    stand_log("GetClipboardViewer() -> 0x%lx", (unsigned long)h);
    return h;
}

static Window clipboard_owner;
static DWORD clipboard_due;

static void clipboard_changed(void)
{
    pthread_mutex_lock(&ev_mutex);
    HWND h = viewer;
    pthread_mutex_unlock(&ev_mutex);
    if (!h)
        return;
    int ok = stand_post(h, WM_DRAWCLIPBOARD, 0, 0);
    stand_log("clipboard: CLIPBOARD owner now 0x%lx: WM_DRAWCLIPBOARD to 0x%lx -> %d", (unsigned long)clipboard_owner,
              (unsigned long)h, ok);
}

/* ---- shell hook ---- */

BOOL RegisterShellHookWindow(HWND hwnd)
{
    start_watcher();
    int ok = 0;
    pthread_mutex_lock(&ev_mutex);
    int i = 0;
    while (i < nshell && shell_windows[i] != hwnd)
        i++;
    if (i < nshell)
        ok = 1;
    else if (nshell < (int)(sizeof shell_windows / sizeof shell_windows[0])) {
        shell_windows[nshell++] = hwnd;
        ok = 1;
    }
    pthread_mutex_unlock(&ev_mutex);
    stand_log("RegisterShellHookWindow(0x%lx) -> %d", (unsigned long)hwnd, ok);
    return ok;
}

BOOL DeregisterShellHookWindow(HWND hwnd)
{
    int ok = 0;
    pthread_mutex_lock(&ev_mutex);
    for (int i = 0; i < nshell; i++)
        if (shell_windows[i] == hwnd) {
            shell_windows[i] = shell_windows[--nshell];
            ok = 1;
            break;
        }
    pthread_mutex_unlock(&ev_mutex);
    stand_log("DeregisterShellHookWindow(0x%lx) -> %d", (unsigned long)hwnd, ok);
    return ok;
}

static void shell_notify(int code, HWND window)
{
    static UINT shell_msg;
    HWND to[32];
    pthread_mutex_lock(&ev_mutex);
    int n = nshell;
    memcpy(to, shell_windows, sizeof(HWND) * n);
    pthread_mutex_unlock(&ev_mutex);
    if (!n || !window)
        return;
    if (!shell_msg) {
        static const WCHAR name[] = {'S', 'H', 'E', 'L', 'L', 'H', 'O', 'O', 'K', 0};
        shell_msg = RegisterWindowMessageW(name);
    }
    for (int i = 0; i < n; i++) {
        int ok = stand_post(to[i], shell_msg, (WPARAM)code, (LPARAM)window);
        stand_log("shell hook: message 0x%x wParam %d (%s) lParam 0x%lx to 0x%lx -> %d", shell_msg, code,
                  code == HSHELL_WINDOWCREATED ? "HSHELL_WINDOWCREATED" :
                  code == HSHELL_WINDOWDESTROYED ? "HSHELL_WINDOWDESTROYED" :
                  code == HSHELL_REDRAW ? "HSHELL_REDRAW" : "HSHELL_WINDOWACTIVATED",
                  (unsigned long)window, (unsigned long)to[i], ok);
    }
}

static int shell_watched(void)
{
    pthread_mutex_lock(&ev_mutex);
    int n = nshell;
    pthread_mutex_unlock(&ev_mutex);
    return n;
}

/* ---- top-level windows: creation, destruction, focus, move and size ---- */

typedef struct {
    Window w;
    HWND hwnd; /* the HWND it was announced under */
    int x, y, width, height, mapped, override, announced, moving;
    DWORD move_end, renamed; /* when the move ends; when the title changed */
} top;
static top *tops;
static int ntops;
static Atom net_wm_name;

static top *find_top(Window w)
{
    for (int i = 0; i < ntops; i++)
        if (tops[i].w == w)
            return &tops[i];
    return NULL;
}

static top *add_top(Window w, int x, int y, int width, int height, int override, int mapped)
{
    top *t = find_top(w);
    if (!t) {
        tops = realloc(tops, sizeof(top) * (ntops + 1));
        t = &tops[ntops++];
    }
    *t = (top){w, 0, x, y, width, height, mapped, override, 0, 0, 0, 0};
    /* Title changes (HSHELL_REDRAW). */
    XSelectInput(wd, w, PropertyChangeMask);
    return t;
}

/* The HWND of a top-level X window: a Mono form's client window, like EnumWindows gives (windows.c). */
static HWND hwnd_of(Window w)
{
    stand_lock();
    HWND h = stand_hwnd_of_top(w);
    stand_unlock();
    return h;
}

/* Messages that Windows sends a top-level window and the stand-in sees happen on X: they reach
   the WH_CALLWNDPROC procedures (the windows themselves get their own from Mono or X). */
static void seen(HWND hwnd, UINT msg, WPARAM w, LPARAM l)
{
    if (hwnd)
        stand_hook_message(hwnd, msg, w, l, 1);
}

static Window held; /* the frame whose title bar or border the left button holds */

static void configured(top *t, int x, int y, int width, int height)
{
    int left = x != t->x, top_edge = y != t->y, wider = width != t->width, taller = height != t->height;
    t->x = x, t->y = y, t->width = width, t->height = height;
    if (!(left || top_edge || wider || taller) || !t->mapped || t->override || !hooked(WH_CALLWNDPROC))
        return;
    /* Under a window manager a window is moved or sized by hand only through its frame, while the
       button holds it (frame_button); other changes are a program's own, which Windows makes no loop of. */
    if (t->w != held && stand_toplevel(t->w) != t->w)
        return;
    HWND h = hwnd_of(t->w);
    if (!t->moving) {
        t->moving = 1;
        seen(h, WM_ENTERSIZEMOVE, 0, 0);
    }
    RECT r = {x, y, x + width, y + height};
    if (wider || taller) {
        /* WMSZ_*: the edge or corner that moved (an origin that moved is the left or top edge). */
        int horizontal = left ? 1 : wider ? 2 : 0, vertical = top_edge ? 3 : taller ? 6 : 0;
        static const WPARAM corner[3][3] = {{0, 3, 6}, {1, 4, 7}, {2, 5, 8}};
        seen(h, WM_SIZING, corner[horizontal][vertical ? vertical / 3 : 0], (LPARAM)&r);
    } else
        seen(h, WM_MOVING, 0, (LPARAM)&r);
    t->move_end = tick() + 300;
}

static void end_moves(void)
{
    DWORD now = tick();
    for (int i = 0; i < ntops; i++)
        if (tops[i].moving && tops[i].w != held && (int32_t)(now - tops[i].move_end) >= 0) {
            tops[i].moving = 0;
            seen(hwnd_of(tops[i].w), WM_EXITSIZEMOVE, 0, 0);
        }
}

HWND WindowFromPoint(POINT pt);

/* The left button on the frame that a window manager drew around a window (title bar, border): as
   Windows posts the window WM_NCLBUTTONDOWN with the hit-test code, or WM_NCLBUTTONDBLCLK for a
   second press at the same place within the double-click time (500 ms), the WH_GETMESSAGE procedures
   see it. The move or size that the window manager does meanwhile ends when the button is let go. */
static void frame_button(int press)
{
    static HWND last;
    static int last_hit;
    static DWORD last_time;
    static POINT last_pt;
    top *t;
    if (!press) {
        if (held && (t = find_top(held)))
            t->move_end = tick();
        held = 0;
        return;
    }
    if (!hooked(WH_GETMESSAGE) && !hooked(WH_CALLWNDPROC))
        return;
    POINT pt = {0, 0};
    get_pointer(&pt);
    HWND h = WindowFromPoint(pt);
    int hit = h ? stand_hit_test(h, pt) : 0;
    if (hit <= HTCLIENT) {
        last = 0;
        return;
    }
    held = stand_frame(h);
    DWORD now = tick();
    int twice = h == last && hit == last_hit && now - last_time <= 500 && abs(pt.x - last_pt.x) <= 2 && abs(pt.y - last_pt.y) <= 2;
    last = twice ? 0 : h;
    last_hit = hit;
    last_time = now;
    last_pt = pt;
    stand_hook_message(h, twice ? WM_NCLBUTTONDBLCLK : WM_NCLBUTTONDOWN, (WPARAM)hit, ((LPARAM)(pt.y & 0xFFFF) << 16) | (pt.x & 0xFFFF), 0);
}

static HWND last_focus;
static int focus_known;
static DWORD next_focus_poll;

static void poll_focus(void)
{
    if (!shell_watched() && !hooked(WH_CALLWNDPROC)) {
        focus_known = 0;
        return;
    }
    if ((int32_t)(tick() - next_focus_poll) < 0)
        return;
    next_focus_poll = tick() + 100;
    HWND now = stand_foreground();
    if (!focus_known) {
        focus_known = 1;
        last_focus = now;
        return;
    }
    if (now == last_focus)
        return;
    HWND old = last_focus;
    last_focus = now;
    stand_log("focus: 0x%lx -> 0x%lx", (unsigned long)old, (unsigned long)now);
    seen(old, WM_ACTIVATE, WA_INACTIVE, (LPARAM)now);
    seen(now, WM_ACTIVATE, WA_ACTIVE, (LPARAM)old);
    seen(old, WM_KILLFOCUS, (WPARAM)now, 0);
    seen(now, WM_SETFOCUS, (WPARAM)old, 0);
    shell_notify(HSHELL_WINDOWACTIVATED, now);
}

static void structure_event(XEvent *e)
{
    top *t;
    switch (e->type) {
    case CreateNotify:
        if (e->xcreatewindow.parent == wroot)
            add_top(e->xcreatewindow.window, e->xcreatewindow.x, e->xcreatewindow.y, e->xcreatewindow.width,
                    e->xcreatewindow.height, e->xcreatewindow.override_redirect, 0);
        break;
    case MapNotify:
        if ((t = find_top(e->xmap.window))) {
            t->mapped = 1;
            t->override = e->xmap.override_redirect;
            if (!t->override && !t->announced && shell_watched()) {
                t->announced = 1;
                t->hwnd = hwnd_of(t->w);
                shell_notify(HSHELL_WINDOWCREATED, t->hwnd);
            }
        }
        break;
    case PropertyNotify:
        /* Windows redraws a window's taskbar button when its title changes; one notice when a
           client sets both WM_NAME and _NET_WM_NAME. */
        if ((e->xproperty.atom == XA_WM_NAME || e->xproperty.atom == net_wm_name) && (t = find_top(e->xproperty.window)) &&
            t->mapped && !t->override && shell_watched() && tick() - t->renamed > 50) {
            t->renamed = tick();
            shell_notify(HSHELL_REDRAW, hwnd_of(t->w));
        }
        break;
    case UnmapNotify:
        if ((t = find_top(e->xunmap.window)))
            t->mapped = 0;
        break;
    case ConfigureNotify:
        if ((t = find_top(e->xconfigure.window)))
            configured(t, e->xconfigure.x, e->xconfigure.y, e->xconfigure.width, e->xconfigure.height);
        break;
    case ReparentNotify:
        if (e->xreparent.parent == wroot) {
            XWindowAttributes a;
            if (XGetWindowAttributes(wd, e->xreparent.window, &a))
                add_top(e->xreparent.window, a.x, a.y, a.width, a.height, a.override_redirect, a.map_state != IsUnmapped);
            break;
        }
        /* fall through: it is no top-level window any more */
    case DestroyNotify: {
        Window w = e->type == DestroyNotify ? e->xdestroywindow.window : e->xreparent.window;
        if ((t = find_top(w))) {
            top gone = *t;
            *t = tops[--ntops];
            if (gone.announced)
                shell_notify(HSHELL_WINDOWDESTROYED, gone.hwnd);
        }
        break;
    }
    }
}

/* ---- the watcher ---- */

static void *watch(void *arg)
{
    int fd = ConnectionNumber(wd);
    on_watcher = 1;
    for (;;) {
        while (XPending(wd)) {
            XEvent e;
            XNextEvent(wd, &e);
            XGenericEventCookie *c = &e.xcookie;
            if (c->type == GenericEvent && c->extension == xi_opcode && XGetEventData(wd, c)) {
                const XIRawEvent *r = c->data;
                switch (c->evtype) {
                case XI_RawKeyPress: raw_key(r, 1); break;
                case XI_RawKeyRelease: raw_key(r, 0); break;
                case XI_RawButtonPress: raw_button(r, 1); break;
                case XI_RawButtonRelease: raw_button(r, 0); break;
                case XI_RawMotion:
                    if (hooked(WH_MOUSE_LL))
                        mouse_event(WM_MOUSEMOVE, 0, r->sourceid == xtest_pointer ? LLMHF_INJECTED : 0, (DWORD)r->time, 0);
                    break;
                }
                XFreeEventData(wd, c);
            } else if (fixes_event >= 0 && e.type == fixes_event + XFixesSelectionNotify) {
                /* One change of the clipboard takes Mono several ownership changes: they make one notice. */
                clipboard_owner = ((XFixesSelectionNotifyEvent *)&e)->owner;
                clipboard_due = tick() + 30;
                clipboard_due += !clipboard_due;
            } else
                structure_event(&e);
        }
        while (XPending(gd)) {
            XEvent e;
            XNextEvent(gd, &e);
            /* The grabs' own key events: the raw ones told of the key already. */
            if (XGetEventData(gd, &e.xcookie))
                XFreeEventData(gd, &e.xcookie);
        }
        if (clipboard_due && (int32_t)(tick() - clipboard_due) >= 0) {
            clipboard_due = 0;
            clipboard_changed();
        }
        /* A pointer moved by a warp (XWarpPointer, xdotool mousemove) makes no raw event. */
        if (hooked(WH_MOUSE_LL))
            mouse_event(WM_MOUSEMOVE, 0, 0, tick(), 1);
        poll_focus();
        end_moves();
        fd_set fds;
        FD_ZERO(&fds);
        FD_SET(fd, &fds);
        FD_SET(ConnectionNumber(gd), &fds);
        struct timeval tv = {0, 25000};
        select((fd > ConnectionNumber(gd) ? fd : ConnectionNumber(gd)) + 1, &fds, NULL, NULL, &tv);
    }
    return NULL;
}

static unsigned int mask_of(KeySym sym)
{
    XModifierKeymap *map = XGetModifierMapping(wd);
    KeyCode code = XKeysymToKeycode(wd, sym);
    unsigned int mask = 0;
    for (int m = 0; code && m < 8; m++)
        for (int k = 0; k < map->max_keypermod; k++)
            if (map->modifiermap[m * map->max_keypermod + k] == code)
                mask = 1u << m;
    XFreeModifiermap(map);
    return mask;
}

static void open_watcher(void)
{
    int ev, err, major = 2, minor = 2;
    if (!stand_display() || !(wd = stand_open_display()) || !(gd = stand_open_display())) {
        stand_log("events: no X display, no hooks, hot keys or notifications");
        return;
    }
    wroot = DefaultRootWindow(wd);
    if (!XQueryExtension(wd, "XInputExtension", &xi_opcode, &ev, &err) || XIQueryVersion(wd, &major, &minor) != Success ||
        XIQueryVersion(gd, &major, &minor) != Success)
        stand_log("events: no XInput2 on the display, low-level hooks and hot keys get no input");
    else {
        unsigned char bits[XIMaskLen(XI_LASTEVENT)] = {0};
        XIEventMask mask = {XIAllMasterDevices, sizeof bits, bits};
        XISetMask(bits, XI_RawKeyPress);
        XISetMask(bits, XI_RawKeyRelease);
        XISetMask(bits, XI_RawButtonPress);
        XISetMask(bits, XI_RawButtonRelease);
        XISetMask(bits, XI_RawMotion);
        XISelectEvents(wd, wroot, &mask, 1);
        int n;
        XIDeviceInfo *dev = XIQueryDevice(wd, XIAllDevices, &n);
        for (int i = 0; i < n; i++)
            if (dev[i].use == XIMasterKeyboard)
                master_keyboard = dev[i].deviceid;
            else if (strstr(dev[i].name, "XTEST")) {
                if (dev[i].use == XISlaveKeyboard)
                    xtest_keyboard = dev[i].deviceid;
                else if (dev[i].use == XISlavePointer)
                    xtest_pointer = dev[i].deviceid;
            }
        XIFreeDeviceInfo(dev);
    }
    if (XFixesQueryExtension(wd, &fixes_event, &err))
        XFixesSelectSelectionInput(wd, wroot, XInternAtom(wd, "CLIPBOARD", False),
                                   XFixesSetSelectionOwnerNotifyMask | XFixesSelectionWindowDestroyNotifyMask |
                                       XFixesSelectionClientCloseNotifyMask);
    else {
        fixes_event = -1;
        stand_log("events: no XFIXES on the display, the clipboard viewer gets no notices");
    }
    XSelectInput(wd, wroot, SubstructureNotifyMask);
    net_wm_name = XInternAtom(wd, "_NET_WM_NAME", False);
    alt_mask = mask_of(XK_Alt_L) ? mask_of(XK_Alt_L) : Mod1Mask;
    win_mask = mask_of(XK_Super_L) ? mask_of(XK_Super_L) : Mod4Mask;
    num_mask = mask_of(XK_Num_Lock) ? mask_of(XK_Num_Lock) : Mod2Mask;
    Window r, p, *kids = NULL;
    unsigned int n = 0;
    if (XQueryTree(wd, wroot, &r, &p, &kids, &n))
        for (unsigned int i = 0; i < n; i++) {
            XWindowAttributes a;
            if (XGetWindowAttributes(wd, kids[i], &a))
                add_top(kids[i], a.x, a.y, a.width, a.height, a.override_redirect, a.map_state != IsUnmapped);
        }
    if (kids)
        XFree(kids);
    XSync(wd, False);
    pthread_t thread;
    watcher_ok = pthread_create(&thread, NULL, watch, NULL) == 0;
    if (watcher_ok)
        pthread_detach(thread);
    stand_log("events: watcher on %s started (XInput %d.%d, XFIXES %s, %u top-level windows) -> %d", DisplayString(wd),
              major, minor, fixes_event >= 0 ? "yes" : "no", n, watcher_ok);
}

static void start_watcher(void) { pthread_once(&watcher_once, open_watcher); }
