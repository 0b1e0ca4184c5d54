/* Stand-in for Windows on this machine (no Windows here): shared declarations of the
   C library libwin32stand.so that Mono maps user32, shell32, gdi32, winmm, imm32, powrprof,
   advapi32 and kernel32 to. It acts on the X display named by $DISPLAY. */
#ifndef STAND_H
#define STAND_H
#include <X11/Xlib.h>
#include <stdint.h>
#include <stddef.h>

/* The helpers below are internal: the library exports only the Windows entry points. */
#pragma GCC visibility push(hidden)

typedef int32_t BOOL;
typedef uint32_t UINT;
typedef uint32_t DWORD;
typedef intptr_t LPARAM;
typedef uintptr_t WPARAM;
typedef intptr_t LRESULT;
typedef uintptr_t HWND; /* an X window id */
typedef uint16_t WCHAR;
typedef struct { int32_t left, top, right, bottom; } RECT;
typedef struct { int32_t x, y; } POINT;

/* The one X connection of the stand-in (opened on first use, XInitThreads done, guarded by stand_lock). */
Display *stand_display(void);
void stand_lock(void);
void stand_unlock(void);
/* Appends one line to the file named by WIN32STAND_LOG (nothing when unset), printf style. */
void stand_log(const char *fmt, ...);
/* The top-level window that holds w, or w itself: the root's child, or the window a window manager
   frames in it. */
Window stand_toplevel(Window w);
/* Whether window w has the property named name. */
int stand_has_property(Window w, const char *name);
/* Memos of window facts (kind 0 stand_frame, 1 stand_toplevel, 2 a Mono form's client): whether the
   value for w is known since the window tree last changed; keeps one computed at generation gen. */
int stand_recall(int kind, Window w, Window *value);
void stand_remember(int kind, Window w, Window value, unsigned gen);
unsigned stand_tree_generation(void);
/* Forgets the memos: a top-level window was created, destroyed, reparented, mapped or unmapped (windows.c). */
void stand_tree_changed(void);
/* The root's child that holds w (a window manager's frame when one runs), or w itself. */
Window stand_frame(Window w);
/* Delivers a window message to a window of a Mono process: a ClientMessage of type
   _SWF_PostMessageAtom, format 32, data.l = {hwnd, msg, wParam, lParam}. */
int stand_post(HWND hwnd, UINT msg, WPARAM wparam, LPARAM lparam);
/* The same, then the message hooks see it as posted (sent = 0) or sent (sent = 1). Call both
   without holding stand_lock: the hooks run managed code. */
int stand_deliver(HWND hwnd, UINT msg, WPARAM wparam, LPARAM lparam, int sent);
/* UTF-16 helpers for the W entry points. */
size_t stand_wcslen(const WCHAR *s);
char *stand_utf8(const WCHAR *s);            /* malloc'd UTF-8 copy, NULL for NULL */
int stand_to_utf16(const char *s, WCHAR *out, int max); /* characters written, 0-terminated */
/* The work area: the screen less the app bars registered through SHAppBarMessage (appbar.c). */
void stand_work_area(RECT *r);
/* Adds extended-style bits (WS_EX_*) to the state kept for a top-level window (windows.c). */
void stand_add_exstyle(HWND h, long bits);
/* The X keysym of a Windows virtual-key code, NoSymbol (0) for none (input.c). */
KeySym stand_vk_keysym(UINT vk);
/* Moves and/or sizes the top-level window top (its frame under a window manager) to (x, y, w, h): a
   layered window's picture is the whole window (windows.c). */
void stand_place(Window top, int x, int y, int w, int hh, int move, int size);
/* A function of libgdiplus.so.0 (Mono's System.Drawing: an HBITMAP or HICON here is a GpBitmap), NULL if missing (gdi.c). */
void *stand_gdip(const char *name);
/* The small (or big) icon of a window as an HICON (a GpBitmap), from its _NET_WM_ICON; NULL if none (shell.c). */
void *stand_window_icon(HWND h, int small);
/* WM_IME_CONTROL sent to the IME window of h: the IME state kept per top-level window (system.c). */
intptr_t stand_ime_control(HWND h, WPARAM command, LPARAM value);
/* The HWND of an X top-level window: the client window (the form's Handle) of a Mono form, else the window (windows.c). */
HWND stand_hwnd_of_top(Window top);
/* GetForegroundWindow without its log line (windows.c). */
HWND stand_foreground(void);
/* Starts the thread that keeps topmost windows on top (windows.c); stand_display does. */
void stand_watch_start(void);
/* Runs the WH_GETMESSAGE (sent = 0) or WH_CALLWNDPROC (sent = 1) hook procedures for a message the
   stand-in delivered; no lock may be held (events.c). */
void stand_hook_message(HWND hwnd, UINT msg, WPARAM wparam, LPARAM lparam, int sent);
/* WM_NCHITTEST of a point on a window: HTCLIENT, HTCAPTION, a border's code, HTNOWHERE (windows.c). */
int stand_hit_test(HWND h, POINT pt);
/* The window with the X input focus, 0 for none (windows.c). */
HWND stand_focus(void);
/* XOpenDisplay(NULL) for a connection of the stand-in's own (a thread's): its X errors are logged
   by the stand-in; errors of other connections (Mono's) go to the handler that was there before. */
Display *stand_open_display(void);
#pragma GCC visibility pop
#endif
