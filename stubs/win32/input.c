/* Stand-in for Windows on this machine (no Windows here): user32 input. Key and mouse events are
   injected through the X server's XTEST extension; key and button states are read from the X
   server; the mouse speed of SystemParametersInfo is kept as a property of the root
   window. Windows virtual-key codes map to X keysyms through the table below. */
#include "stand.h"
#include <X11/XKBlib.h>
#include <X11/Xatom.h>
#include <X11/extensions/XTest.h>
#include <X11/keysym.h>
#include <X11/XF86keysym.h>
#include <string.h>

typedef struct { uint16_t vk; KeySym sym; } vkmap;

static const vkmap table[] = {
    {0x08, XK_BackSpace}, {0x09, XK_Tab}, {0x0C, XK_Clear}, {0x0D, XK_Return}, {0x10, XK_Shift_L},
    {0x11, XK_Control_L}, {0x12, XK_Alt_L}, {0x13, XK_Pause}, {0x14, XK_Caps_Lock}, {0x15, XK_Hiragana_Katakana},
    {0x19, XK_Kanji}, {0x1B, XK_Escape}, {0x1C, XK_Henkan}, {0x1D, XK_Muhenkan}, {0x20, XK_space},
    {0x21, XK_Prior}, {0x22, XK_Next}, {0x23, XK_End}, {0x24, XK_Home}, {0x25, XK_Left}, {0x26, XK_Up},
    {0x27, XK_Right}, {0x28, XK_Down}, {0x29, XK_Select}, {0x2A, XK_Print}, {0x2B, XK_Execute},
    {0x2C, XK_Print}, {0x2D, XK_Insert}, {0x2E, XK_Delete}, {0x2F, XK_Help}, {0x5B, XK_Super_L},
    {0x5C, XK_Super_R}, {0x5D, XK_Menu}, {0x5F, XF86XK_Sleep}, {0x6A, XK_KP_Multiply}, {0x6B, XK_KP_Add},
    {0x6C, XK_KP_Separator}, {0x6D, XK_KP_Subtract}, {0x6E, XK_KP_Decimal}, {0x6F, XK_KP_Divide},
    {0x90, XK_Num_Lock}, {0x91, XK_Scroll_Lock}, {0xA0, XK_Shift_L}, {0xA1, XK_Shift_R}, {0xA2, XK_Control_L},
    {0xA3, XK_Control_R}, {0xA4, XK_Alt_L}, {0xA5, XK_Alt_R}, {0xA6, XF86XK_Back}, {0xA7, XF86XK_Forward},
    {0xA8, XF86XK_Refresh}, {0xA9, XF86XK_Stop}, {0xAA, XF86XK_Search}, {0xAB, XF86XK_Favorites},
    {0xAC, XF86XK_HomePage}, {0xAD, XF86XK_AudioMute}, {0xAE, XF86XK_AudioLowerVolume},
    {0xAF, XF86XK_AudioRaiseVolume}, {0xB0, XF86XK_AudioNext}, {0xB1, XF86XK_AudioPrev}, {0xB2, XF86XK_AudioStop},
    {0xB3, XF86XK_AudioPlay}, {0xB4, XF86XK_Mail}, {0xB5, XF86XK_AudioMedia}, {0xB6, XF86XK_Launch0},
    {0xB7, XF86XK_Launch1}, {0xBA, XK_semicolon}, {0xBB, XK_equal}, {0xBC, XK_comma}, {0xBD, XK_minus},
    {0xBE, XK_period}, {0xBF, XK_slash}, {0xC0, XK_grave}, {0xDB, XK_bracketleft}, {0xDC, XK_backslash},
    {0xDD, XK_bracketright}, {0xDE, XK_apostrophe}, {0xE2, XK_backslash}, {0xF0, XK_Eisu_toggle},
    {0xF2, XK_Hiragana_Katakana}, {0xF3, XK_Zenkaku_Hankaku}, {0xF4, XK_Zenkaku_Hankaku},
};

KeySym stand_vk_keysym(UINT vk)
{
    if (vk >= '0' && vk <= '9')
        return XK_0 + (vk - '0');
    if (vk >= 'A' && vk <= 'Z')
        return XK_a + (vk - 'A');
    if (vk >= 0x60 && vk <= 0x69)
        return XK_KP_0 + (vk - 0x60);
    if (vk >= 0x70 && vk <= 0x87)
        return XK_F1 + (vk - 0x70);
    for (size_t i = 0; i < sizeof table / sizeof table[0]; i++)
        if (table[i].vk == vk)
            return table[i].sym;
    return NoSymbol;
}

/* The keycode for a keysym, 0 when the keyboard map has none. The map is not changed: Mono 6.8
   translates keys through a table it builds at start, and a changed map can crash its input method. */
static KeyCode keycode_of(Display *d, KeySym sym)
{
    return sym == NoSymbol ? 0 : XKeysymToKeycode(d, sym);
}

#define WM_CHAR 0x102

/* A UTF-16 unit typed as its character (KEYEVENTF_UNICODE): through its key, with Shift when it
   is the shifted symbol; a character no key gives is posted as WM_CHAR to the window with the X
   input focus (a Mono control then takes it as typed). Returns how it went, for the log. */
static const char *unicode_key(Display *d, unsigned int ch, int down)
{
    KeySym sym = ch == '\r' || ch == '\n' ? XK_Return : ch == '\t' ? XK_Tab : ch == '\b' ? XK_BackSpace
               : ch < 0x100 ? (KeySym)ch : (KeySym)(0x1000000 | ch);
    KeyCode code = keycode_of(d, sym);
    if (!code) {
        HWND focus = stand_focus();
        if (!down || !focus)
            return down ? "no key, no focus" : "no key";
        stand_unlock();
        stand_post(focus, WM_CHAR, ch, 1);
        stand_lock();
        return "no key: WM_CHAR posted to the focus window";
    }
    int shifted = XkbKeycodeToKeysym(d, code, 0, 0) != sym && XkbKeycodeToKeysym(d, code, 0, 1) == sym;
    KeyCode shift = XKeysymToKeycode(d, XK_Shift_L);
    if (down && shifted)
        XTestFakeKeyEvent(d, shift, True, CurrentTime);
    XTestFakeKeyEvent(d, code, down, CurrentTime);
    if (!down && shifted)
        XTestFakeKeyEvent(d, shift, False, CurrentTime);
    return shifted ? "key with Shift" : "key";
}

static int key(Display *d, UINT vk, int down)
{
    KeyCode code = keycode_of(d, stand_vk_keysym(vk));
    if (code)
        XTestFakeKeyEvent(d, code, down, CurrentTime);
    return code != 0;
}

/* ---- mouse ---- */

#define MOUSEEVENTF_MOVE 0x1
#define MOUSEEVENTF_LEFTDOWN 0x2
#define MOUSEEVENTF_LEFTUP 0x4
#define MOUSEEVENTF_RIGHTDOWN 0x8
#define MOUSEEVENTF_RIGHTUP 0x10
#define MOUSEEVENTF_MIDDLEDOWN 0x20
#define MOUSEEVENTF_MIDDLEUP 0x40
#define MOUSEEVENTF_XDOWN 0x80
#define MOUSEEVENTF_XUP 0x100
#define MOUSEEVENTF_WHEEL 0x800
#define MOUSEEVENTF_HWHEEL 0x1000
#define MOUSEEVENTF_ABSOLUTE 0x8000
#define KEYEVENTF_KEYUP 0x2
#define KEYEVENTF_UNICODE 0x4

static void click(Display *d, unsigned int button, int down) { XTestFakeButtonEvent(d, button, down, CurrentTime); }

static void mouse(Display *d, DWORD flags, int dx, int dy, int32_t data)
{
    if (flags & MOUSEEVENTF_MOVE) {
        if (flags & MOUSEEVENTF_ABSOLUTE) {
            int w = DisplayWidth(d, DefaultScreen(d)), h = DisplayHeight(d, DefaultScreen(d));
            XTestFakeMotionEvent(d, -1, (int)((long)dx * w / 65536), (int)((long)dy * h / 65536), CurrentTime);
        } else
            XTestFakeRelativeMotionEvent(d, dx, dy, CurrentTime);
    }
    if (flags & MOUSEEVENTF_LEFTDOWN) click(d, 1, 1);
    if (flags & MOUSEEVENTF_LEFTUP) click(d, 1, 0);
    if (flags & MOUSEEVENTF_RIGHTDOWN) click(d, 3, 1);
    if (flags & MOUSEEVENTF_RIGHTUP) click(d, 3, 0);
    if (flags & MOUSEEVENTF_MIDDLEDOWN) click(d, 2, 1);
    if (flags & MOUSEEVENTF_MIDDLEUP) click(d, 2, 0);
    if (flags & MOUSEEVENTF_XDOWN) click(d, data == 2 ? 9 : 8, 1);
    if (flags & MOUSEEVENTF_XUP) click(d, data == 2 ? 9 : 8, 0);
    if (flags & (MOUSEEVENTF_WHEEL | MOUSEEVENTF_HWHEEL)) {
        /* One X button click per 120 units: 4/5 up/down, 6/7 left/right. */
        int steps = data / 120;
        if (!steps && data)
            steps = data > 0 ? 1 : -1;
        unsigned int button = (flags & MOUSEEVENTF_WHEEL) ? (steps > 0 ? 4 : 5) : (steps > 0 ? 7 : 6);
        for (int i = 0; i < (steps < 0 ? -steps : steps); i++) {
            click(d, button, 1);
            click(d, button, 0);
        }
    }
}

/* INPUT: type at 0, the union at 8 (MOUSEINPUT dx, dy, mouseData, dwFlags; KEYBDINPUT wVk, wScan, dwFlags). */
UINT SendInput(UINT count, const unsigned char *inputs, int size)
{
    UINT done = 0;
    stand_lock();
    Display *d = stand_display();
    for (UINT i = 0; d && inputs && i < count; i++) {
        const unsigned char *p = inputs + (size_t)i * size;
        DWORD type;
        memcpy(&type, p, 4);
        if (type == 0) {
            int32_t dx, dy, data;
            DWORD flags;
            memcpy(&dx, p + 8, 4);
            memcpy(&dy, p + 12, 4);
            memcpy(&data, p + 16, 4);
            memcpy(&flags, p + 20, 4);
            mouse(d, flags, dx, dy, data);
            stand_log("SendInput[%u] mouse {dx %d, dy %d, data %d, flags 0x%x}", i, dx, dy, data, flags);
        } else if (type == 1) {
            uint16_t vk, scan;
            DWORD flags;
            memcpy(&vk, p + 8, 2);
            memcpy(&scan, p + 10, 2);
            memcpy(&flags, p + 12, 4);
            const char *how = "key";
            if (flags & KEYEVENTF_UNICODE)
                how = unicode_key(d, scan, !(flags & KEYEVENTF_KEYUP));
            else if (!key(d, vk, !(flags & KEYEVENTF_KEYUP)))
                how = "no key for this virtual-key code";
            stand_log("SendInput[%u] key {vk 0x%x, scan 0x%x, flags 0x%x} (%s)", i, vk, scan, flags, how);
        }
        done++;
    }
    if (d)
        XSync(d, False);
    stand_unlock();
    stand_log("SendInput(%u, inputs, %d) -> %u", count, size, done);
    return done;
}

static int pointer(POINT *p, unsigned int *mask)
{
    Display *d = stand_display();
    Window r, c;
    int rx = 0, ry = 0, wx, wy;
    unsigned int m = 0;
    int ok = d && XQueryPointer(d, DefaultRootWindow(d), &r, &c, &rx, &ry, &wx, &wy, &m);
    if (p) {
        p->x = rx;
        p->y = ry;
    }
    if (mask)
        *mask = m;
    return ok;
}

/* Down state of a virtual key in the X server: buttons from the pointer mask, keys from the keymap. */
static int key_down(UINT vk)
{
    Display *d = stand_display();
    if (!d)
        return 0;
    unsigned int mask = 0;
    switch (vk) {
    case 0x01: pointer(NULL, &mask); return (mask & Button1Mask) != 0;
    case 0x02: pointer(NULL, &mask); return (mask & Button3Mask) != 0;
    case 0x04: pointer(NULL, &mask); return (mask & Button2Mask) != 0;
    case 0x05: case 0x06: return 0; /* X buttons 8 and 9 have no mask bit */
    }
    char keys[32];
    XQueryKeymap(d, keys);
    KeySym syms[2] = {stand_vk_keysym(vk), NoSymbol};
    /* The generic modifier keys are down when either side is. */
    if (vk == 0x10) syms[1] = XK_Shift_R;
    if (vk == 0x11) syms[1] = XK_Control_R;
    if (vk == 0x12) syms[1] = XK_Alt_R;
    for (int i = 0; i < 2; i++) {
        KeyCode code = syms[i] ? XKeysymToKeycode(d, syms[i]) : 0;
        if (code && (keys[code / 8] & (1 << (code % 8))))
            return 1;
    }
    return 0;
}

int16_t GetAsyncKeyState(int vk)
{
    stand_lock();
    int down = key_down((UINT)vk);
    stand_unlock();
    stand_log("GetAsyncKeyState(0x%x) -> %s", vk, down ? "0x8000" : "0");
    return down ? (int16_t)0x8000 : 0;
}

int16_t GetKeyState(int vk)
{
    stand_lock();
    int down = key_down((UINT)vk), toggled = 0;
    Display *d = stand_display();
    if (d && (vk == 0x14 || vk == 0x90 || vk == 0x91)) {
        unsigned int state = 0;
        XkbGetIndicatorState(d, XkbUseCoreKbd, &state);
        toggled = (state >> (vk == 0x14 ? 0 : vk == 0x90 ? 1 : 2)) & 1;
    }
    stand_unlock();
    int16_t r = (int16_t)((down ? 0x8000 : 0) | toggled);
    stand_log("GetKeyState(0x%x) -> 0x%x", vk, (unsigned)(uint16_t)r);
    return r;
}

/* ---- SystemParametersInfo ---- */

#define SPI_GETWORKAREA 0x30
#define SPI_GETMOUSESPEED 0x70
#define SPI_SETMOUSESPEED 0x71

static long mouse_speed(void)
{
    Display *d = stand_display();
    Atom type;
    int format;
    unsigned long n = 0, after;
    unsigned char *data = NULL;
    long speed = 10;
    if (XGetWindowProperty(d, DefaultRootWindow(d), XInternAtom(d, "_WIN32STAND_MOUSESPEED", False), 0, 1, False,
                           XA_CARDINAL, &type, &format, &n, &after, &data) == Success && data) {
        if (n == 1)
            speed = *(long *)data;
        XFree(data);
    }
    return speed;
}

BOOL SystemParametersInfoW(UINT action, UINT param, void *pv, UINT winini)
{
    int ok = 0;
    long value = 0;
    stand_lock();
    Display *d = stand_display();
    if (d) {
        switch (action) {
        case SPI_GETMOUSESPEED:
            value = mouse_speed();
            if (pv)
                *(int32_t *)pv = (int32_t)value;
            ok = pv != NULL;
            break;
        case SPI_SETMOUSESPEED:
            value = (long)(intptr_t)pv;
            if (value >= 1 && value <= 20) {
                XChangeProperty(d, DefaultRootWindow(d), XInternAtom(d, "_WIN32STAND_MOUSESPEED", False), XA_CARDINAL,
                                32, PropModeReplace, (unsigned char *)&value, 1);
                /* The X pointer acceleration follows: speed 10 is 1:1. */
                XChangePointerControl(d, True, False, (int)value, 10, 0);
                XFlush(d);
                ok = 1;
            }
            break;
        case SPI_GETWORKAREA:
            if (pv) {
                stand_work_area((RECT *)pv);
                ok = 1;
            }
            break;
        }
    }
    stand_unlock();
    stand_log("SystemParametersInfoW(0x%x, %u, %ld, %u) -> %d", action, param, value, winini, ok);
    return ok;
}
