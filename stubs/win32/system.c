/* Stand-in for Windows on this machine (no Windows here): devices and system state. The master
   volume and mute (winmm mixer), the CD door (mciSendString) and the IME state of each window
   (imm32 and WM_IME_CONTROL) are kept as X properties, so every process sees them; the joystick is
   one pad whose state a test may write to the file named by WIN32STAND_JOYSTICK ("x=0 y=65535
   buttons=1 ..."; centred and released when absent); log-off, shutdown, lock and suspend are
   logged, not carried out; the privilege calls of advapi32 and kernel32 always succeed. */
#define _GNU_SOURCE
#include "stand.h"
#include <X11/Xatom.h>
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/syscall.h>
#include <time.h>
#include <unistd.h>

static long root_get(const char *name, int index, long fallback)
{
    Display *d = stand_display();
    Atom type;
    int format;
    unsigned long n = 0, after;
    unsigned char *data = NULL;
    long v = fallback;
    if (d && XGetWindowProperty(d, DefaultRootWindow(d), XInternAtom(d, name, False), 0, 16, False, XA_CARDINAL, &type,
                                &format, &n, &after, &data) == Success && data) {
        if ((unsigned long)index < n)
            v = ((long *)data)[index];
        XFree(data);
    }
    return v;
}

static void root_set(const char *name, int index, long value, int count)
{
    Display *d = stand_display();
    long v[16];
    if (!d)
        return;
    for (int i = 0; i < count; i++)
        v[i] = root_get(name, i, 0);
    v[index] = value;
    XChangeProperty(d, DefaultRootWindow(d), XInternAtom(d, name, False), XA_CARDINAL, 32, PropModeReplace, (unsigned char *)v, count);
    XFlush(d);
}

/* ---- winmm mixer: one device, one speaker line with a volume (0..65535) and a mute control ---- */

#define MMSYSERR_NOERROR 0
#define MMSYSERR_BADDEVICEID 2
#define MIXERR_INVALLINE 1024
#define MIXERR_INVALCONTROL 1025
#define MIXERLINE_COMPONENTTYPE_DST_SPEAKERS 4
#define MIXERCONTROL_CONTROLTYPE_VOLUME 0x50030001
#define MIXERCONTROL_CONTROLTYPE_MUTE 0x20010002
#define SPEAKER_LINE 0xFFFF0000u
#define VOLUME_ID 1
#define MUTE_ID 2
#define MIXER_HANDLE ((void *)(uintptr_t)0x4D49)

UINT mixerOpen(void **phmx, UINT id, uintptr_t callback, uintptr_t instance, DWORD flags)
{
    UINT r = id == 0 ? MMSYSERR_NOERROR : MMSYSERR_BADDEVICEID;
    if (phmx)
        *phmx = r ? NULL : MIXER_HANDLE;
    stand_log("mixerOpen(%u, 0x%x) -> %u", id, flags, r);
    return r;
}

UINT mixerClose(void *h)
{
    stand_log("mixerClose(%p) -> 0", h);
    return MMSYSERR_NOERROR;
}

typedef struct {
    DWORD cbStruct, dwDestination, dwSource, dwLineID, fdwLine;
    uintptr_t dwUser;
    DWORD dwComponentType, cChannels, cConnections, cControls;
    WCHAR szShortName[16], szName[64];
    DWORD dwType, dwDeviceID;
    uint16_t wMid, wPid;
    DWORD vDriverVersion;
    WCHAR szPname[32];
} MIXERLINEW;

UINT mixerGetLineInfoW(void *h, MIXERLINEW *line, DWORD flags)
{
    UINT r = MIXERR_INVALLINE;
    if (line && ((flags & 0xF) != 3 || line->dwComponentType == MIXERLINE_COMPONENTTYPE_DST_SPEAKERS)) {
        DWORD size = line->cbStruct;
        memset(line, 0, sizeof *line);
        line->cbStruct = size;
        line->dwLineID = SPEAKER_LINE;
        line->fdwLine = 1; /* MIXERLINE_LINEF_ACTIVE */
        line->dwComponentType = MIXERLINE_COMPONENTTYPE_DST_SPEAKERS;
        line->cChannels = 1;
        line->cControls = 2;
        stand_to_utf16("Speakers", line->szShortName, 16);
        stand_to_utf16("Speakers", line->szName, 64);
        stand_to_utf16("Stand-in mixer", line->szPname, 32);
        r = MMSYSERR_NOERROR;
    }
    stand_log("mixerGetLineInfoW(%p, {component %u}, 0x%x) -> %u", h, line ? line->dwComponentType : 0, flags, r);
    return r;
}

typedef struct {
    DWORD cbStruct, dwLineID, dwControlType, cControls, cbmxctrl;
    unsigned char *pamxctrl;
} MIXERLINECONTROLSW;

UINT mixerGetLineControlsW(void *h, MIXERLINECONTROLSW *c, DWORD flags)
{
    UINT r = MIXERR_INVALCONTROL;
    if (c && c->pamxctrl && c->cbmxctrl >= 188 && c->dwLineID == SPEAKER_LINE &&
        (c->dwControlType == MIXERCONTROL_CONTROLTYPE_VOLUME || c->dwControlType == MIXERCONTROL_CONTROLTYPE_MUTE)) {
        /* MIXERCONTROLW: cbStruct 0, dwControlID 4, dwControlType 8, fdwControl 12, cMultipleItems 16,
           szShortName 20, szName 52, lMinimum 180, lMaximum 184. */
        unsigned char *m = c->pamxctrl;
        int volume = c->dwControlType == MIXERCONTROL_CONTROLTYPE_VOLUME;
        DWORD id = volume ? VOLUME_ID : MUTE_ID, type = c->dwControlType, max = volume ? 65535 : 1, zero = 0;
        memset(m + 4, 0, c->cbmxctrl - 4);
        memcpy(m + 4, &id, 4);
        memcpy(m + 8, &type, 4);
        stand_to_utf16(volume ? "Volume" : "Mute", (WCHAR *)(m + 20), 16);
        stand_to_utf16(volume ? "Master Volume" : "Master Mute", (WCHAR *)(m + 52), 64);
        memcpy(m + 180, &zero, 4);
        memcpy(m + 184, &max, 4);
        r = MMSYSERR_NOERROR;
    }
    stand_log("mixerGetLineControlsW(%p, {line 0x%x, type 0x%x}, 0x%x) -> %u", h, c ? c->dwLineID : 0, c ? c->dwControlType : 0, flags, r);
    return r;
}

typedef struct {
    DWORD cbStruct, dwControlID, cChannels;
    uintptr_t hwndOwner;
    DWORD cbDetails;
    int32_t *paDetails;
} MIXERCONTROLDETAILS;

/* _WIN32STAND_VOLUME = {volume, mute} on the root window. */
UINT mixerGetControlDetailsW(void *h, MIXERCONTROLDETAILS *c, DWORD flags)
{
    UINT r = MIXERR_INVALCONTROL;
    long v = 0;
    stand_lock();
    if (c && c->paDetails && (c->dwControlID == VOLUME_ID || c->dwControlID == MUTE_ID)) {
        v = root_get("_WIN32STAND_VOLUME", c->dwControlID == VOLUME_ID ? 0 : 1, c->dwControlID == VOLUME_ID ? 32768 : 0);
        *c->paDetails = (int32_t)v;
        r = MMSYSERR_NOERROR;
    }
    stand_unlock();
    stand_log("mixerGetControlDetailsW(%p, {%s}, 0x%x) -> %u {%ld}", h, c && c->dwControlID == MUTE_ID ? "mute" : "volume", flags, r, v);
    return r;
}

UINT mixerSetControlDetails(void *h, MIXERCONTROLDETAILS *c, DWORD flags)
{
    UINT r = MIXERR_INVALCONTROL;
    long v = 0;
    stand_lock();
    if (c && c->paDetails && (c->dwControlID == VOLUME_ID || c->dwControlID == MUTE_ID)) {
        v = *c->paDetails;
        if (c->dwControlID == VOLUME_ID)
            v = v < 0 ? 0 : v > 65535 ? 65535 : v;
        else
            v = v != 0;
        if (stand_display()) {
            long volume = root_get("_WIN32STAND_VOLUME", 0, 32768), mute = root_get("_WIN32STAND_VOLUME", 1, 0);
            root_set("_WIN32STAND_VOLUME", 0, c->dwControlID == VOLUME_ID ? v : volume, 2);
            root_set("_WIN32STAND_VOLUME", 1, c->dwControlID == MUTE_ID ? v : mute, 2);
        }
        r = MMSYSERR_NOERROR;
    }
    stand_unlock();
    stand_log("mixerSetControlDetails(%p, {%s = %ld}, 0x%x) -> %u", h, c && c->dwControlID == MUTE_ID ? "mute" : "volume", v, flags, r);
    return r;
}

/* ---- mciSendString: the CD door ---- */

#define MCIERR_UNRECOGNIZED_COMMAND 261

static char aliases[8][64];

UINT mciSendStringW(const WCHAR *command, WCHAR *ret, UINT cch, HWND callback)
{
    char *cmd = stand_utf8(command);
    char words[8][64] = {{0}};
    int n = 0;
    UINT r = MCIERR_UNRECOGNIZED_COMMAND;
    const char *result = "";
    char *save = NULL;
    for (char *w = strtok_r(cmd ? cmd : (char *)"", " \t", &save); w && n < 8; w = strtok_r(NULL, " \t", &save))
        snprintf(words[n++], 64, "%s", w);
    if (cmd && n >= 1) {
        if (!strcasecmp(words[0], "open")) {
            /* open <device> type cdaudio alias <name> */
            for (int i = 1; i + 1 < n; i++)
                if (!strcasecmp(words[i], "alias"))
                    for (int k = 0; k < 8; k++)
                        if (!aliases[k][0] || !strcasecmp(aliases[k], words[i + 1])) {
                            snprintf(aliases[k], 64, "%s", words[i + 1]);
                            break;
                        }
            r = 0;
        } else if (!strcasecmp(words[0], "close")) {
            for (int k = 0; k < 8; k++)
                if (!strcasecmp(aliases[k], words[1]))
                    aliases[k][0] = 0;
            r = 0;
        } else if (!strcasecmp(words[0], "set") && n >= 4 && !strcasecmp(words[2], "door")) {
            int open = !strcasecmp(words[3], "open");
            stand_lock();
            int was = (int)root_get("_WIN32STAND_CDDOOR", 0, 0);
            root_set("_WIN32STAND_CDDOOR", 0, open, 1);
            stand_unlock();
            /* The tray takes a second to move; "wait" returns when it has. */
            if (was != open && n >= 5 && !strcasecmp(words[4], "wait"))
                sleep(1);
            r = 0;
        } else if (!strcasecmp(words[0], "status") && n >= 3 && !strcasecmp(words[2], "mode")) {
            stand_lock();
            result = root_get("_WIN32STAND_CDDOOR", 0, 0) ? "open" : "not ready";
            stand_unlock();
            r = 0;
        }
    }
    if (ret && cch)
        stand_to_utf16(result, ret, (int)cch);
    stand_log("mciSendStringW(\"%s\") -> %u%s%s", cmd ? cmd : "", r, *result ? " " : "", result);
    free(cmd);
    return r;
}

/* ---- joystick ---- */

#define JOYERR_NOERROR 0
#define JOYERR_PARMS 165
#define JOYERR_UNPLUGGED 167

typedef struct {
    uint16_t wMid, wPid;
    WCHAR szPname[32];
    UINT wXmin, wXmax, wYmin, wYmax, wZmin, wZmax, wNumButtons, wPeriodMin, wPeriodMax;
    UINT wRmin, wRmax, wUmin, wUmax, wVmin, wVmax, wCaps, wMaxAxes, wNumAxes, wMaxButtons;
    WCHAR szRegKey[32], szOEMVxD[260];
} JOYCAPSW;

typedef struct {
    DWORD dwSize, dwFlags, dwXpos, dwYpos, dwZpos, dwRpos, dwUpos, dwVpos, dwButtons, dwButtonNumber, dwPOV, dwReserved1, dwReserved2;
} JOYINFOEX;

UINT joyGetDevCapsW(uintptr_t id, JOYCAPSW *caps, UINT size)
{
    UINT r = id == 0 ? JOYERR_NOERROR : JOYERR_UNPLUGGED;
    if (!caps || size < sizeof(JOYCAPSW))
        r = JOYERR_PARMS;
    if (r == JOYERR_NOERROR) {
        memset(caps, 0, sizeof *caps);
        stand_to_utf16("Stand-in game pad", caps->szPname, 32);
        caps->wXmax = caps->wYmax = caps->wZmax = caps->wRmax = caps->wUmax = caps->wVmax = 65535;
        caps->wNumButtons = 12;
        caps->wMaxButtons = 32;
        caps->wPeriodMin = 10;
        caps->wPeriodMax = 1000;
        caps->wCaps = 0x1 | 0x2 | 0x4 | 0x8 | 0x10 | 0x20; /* Z, R, U, V, POV, 4-direction POV */
        caps->wMaxAxes = caps->wNumAxes = 6;
    }
    stand_log("joyGetDevCapsW(%lu, %u) -> %u", (unsigned long)id, size, r);
    return r;
}

/* The pad's state from the file named by WIN32STAND_JOYSTICK: "key=value" words, keys x y z r u v
   (0..65535, 32767 centred), buttons (bit mask of buttons 1..32) and pov. */
UINT joyGetPosEx(UINT id, JOYINFOEX *info)
{
    if (!info || id != 0) {
        stand_log("joyGetPosEx(%u) -> %u", id, info ? JOYERR_UNPLUGGED : JOYERR_PARMS);
        return info ? JOYERR_UNPLUGGED : JOYERR_PARMS;
    }
    long v[8] = {32767, 32767, 32767, 32767, 32767, 32767, 0, 65535};
    static const char *keys[8] = {"x", "y", "z", "r", "u", "v", "buttons", "pov"};
    const char *file = getenv("WIN32STAND_JOYSTICK");
    FILE *f = file && *file ? fopen(file, "r") : NULL;
    if (f) {
        char word[64];
        while (fscanf(f, "%63s", word) == 1) {
            char *eq = strchr(word, '=');
            if (!eq)
                continue;
            *eq = 0;
            for (int i = 0; i < 8; i++)
                if (!strcasecmp(word, keys[i]))
                    v[i] = strtol(eq + 1, NULL, 0);
        }
        fclose(f);
    }
    info->dwXpos = v[0];
    info->dwYpos = v[1];
    info->dwZpos = v[2];
    info->dwRpos = v[3];
    info->dwUpos = v[4];
    info->dwVpos = v[5];
    info->dwButtons = (DWORD)v[6];
    info->dwButtonNumber = (DWORD)__builtin_popcount((unsigned)v[6]);
    info->dwPOV = (DWORD)v[7];
    stand_log("joyGetPosEx(0) -> 0 {x %ld, y %ld, z %ld, r %ld, u %ld, v %ld, buttons 0x%lx, pov %ld}", v[0], v[1], v[2], v[3], v[4], v[5], v[6], v[7]);
    return JOYERR_NOERROR;
}

/* ---- session, power, privileges ---- */

BOOL ExitWindowsEx(UINT flags, DWORD reason)
{
    /* EWX_LOGOFF 0, EWX_SHUTDOWN 1, EWX_REBOOT 2, EWX_POWEROFF 8; EWX_FORCE 4 and EWX_FORCEIFHUNG 0x10 add to them. */
    UINT kind = flags & 0xB;
    const char *name = kind == 0 ? "log off" : kind == 1 ? "shut down" : kind == 2 ? "reboot" : (kind & 8) ? "power off" : "?";
    stand_log("ExitWindowsEx(0x%x, 0x%x) -> 1 (%s%s: not carried out on this machine)", flags, reason, name,
              (flags & 0x14) ? ", forced" : "");
    return 1;
}

BOOL LockWorkStation(void)
{
    stand_log("LockWorkStation() -> 1 (workstation locked: not carried out on this machine)");
    return 1;
}

unsigned char SetSuspendState(unsigned char hibernate, unsigned char force, unsigned char wakeup_disabled)
{
    stand_log("SetSuspendState(%u, %u, %u) -> 1 (%s: not carried out on this machine)", hibernate, force, wakeup_disabled,
              hibernate ? "hibernate" : "suspend");
    return 1;
}

#define TOKEN_HANDLE ((void *)(uintptr_t)0x70C)

BOOL OpenProcessToken(void *process, DWORD access, void **token)
{
    if (token)
        *token = TOKEN_HANDLE;
    stand_log("OpenProcessToken(%p, 0x%x) -> 1", process, access);
    return 1;
}

BOOL LookupPrivilegeValueW(const WCHAR *system, const WCHAR *name, int64_t *luid)
{
    char *s = stand_utf8(name);
    if (luid)
        *luid = s && !strcmp(s, "SeShutdownPrivilege") ? 19 : 0;
    stand_log("LookupPrivilegeValueW(\"%s\") -> 1", s ? s : "");
    free(s);
    return 1;
}

BOOL AdjustTokenPrivileges(void *token, BOOL disable_all, void *state, DWORD length, void *previous, DWORD *ret)
{
    stand_log("AdjustTokenPrivileges(%p, %d) -> 1", token, disable_all);
    return 1;
}

void *GetCurrentProcess(void)
{
    return (void *)(intptr_t)-1;
}

DWORD GetCurrentThreadId(void)
{
    return (DWORD)syscall(SYS_gettid);
}

BOOL CloseHandle(void *h)
{
    stand_log("CloseHandle(%p) -> 1", h);
    return 1;
}

/* ---- IME: the state of each top-level window is its _WIN32STAND_IME = {open, conversion, sentence} ---- */

#define WM_IME_NOTIFY 0x282
#define IMN_SETCONVERSIONMODE 6
#define IMN_SETSENTENCEMODE 7
#define IMN_SETOPENSTATUS 8

/* The default IME window of a window is its top-level window here: WM_IME_CONTROL sent to it is
   answered by the stand-in. */
HWND ImmGetDefaultIMEWnd(HWND h)
{
    HWND r = 0;
    stand_lock();
    if (h && stand_display()) {
        XWindowAttributes a;
        if (XGetWindowAttributes(stand_display(), (Window)h, &a))
            r = h;
    }
    stand_unlock();
    stand_log("ImmGetDefaultIMEWnd(0x%lx) -> 0x%lx", (unsigned long)h, (unsigned long)r);
    return r;
}

intptr_t stand_ime_control(HWND h, WPARAM command, LPARAM value)
{
    static const char *names[] = {"?", "IMC_GETCONVERSIONMODE", "IMC_SETCONVERSIONMODE", "IMC_GETSENTENCEMODE",
                                  "IMC_SETSENTENCEMODE", "IMC_GETOPENSTATUS", "IMC_SETOPENSTATUS"};
    Display *d = stand_display();
    intptr_t r = 0;
    int cmd = (int)(uint32_t)command, notify = 0;
    int32_t val = (int32_t)value;
    if (!d)
        return 0;
    stand_lock();
    Window top = stand_toplevel((Window)h);
    Atom prop = XInternAtom(d, "_WIN32STAND_IME", False);
    long state[3] = {0, 0x19, 8}; /* closed; native | full shape | roman; phrase predict */
    Atom type;
    int format;
    unsigned long n = 0, after;
    unsigned char *data = NULL;
    if (XGetWindowProperty(d, top, prop, 0, 3, False, XA_CARDINAL, &type, &format, &n, &after, &data) == Success && data) {
        if (n == 3)
            memcpy(state, data, sizeof state);
        XFree(data);
    }
    switch (cmd) {
    case 1: r = state[1]; break;
    case 3: r = state[2]; break;
    case 5: r = state[0]; break;
    case 2: state[1] = val; notify = IMN_SETCONVERSIONMODE; break;
    case 4: state[2] = val; notify = IMN_SETSENTENCEMODE; break;
    case 6: state[0] = val != 0; notify = IMN_SETOPENSTATUS; break;
    }
    if (notify)
        XChangeProperty(d, top, prop, XA_CARDINAL, 32, PropModeReplace, (unsigned char *)state, 3);
    XFlush(d);
    stand_unlock();
    /* As on Windows, the IME sends the window whose IME changed WM_IME_NOTIFY (WH_CALLWNDPROC hooks see it). */
    if (notify)
        stand_deliver(h, WM_IME_NOTIFY, notify, 0, 1);
    stand_log("SendMessageW(0x%lx, WM_IME_CONTROL, %s, %d) -> %ld {open %ld, conversion 0x%lx, sentence 0x%lx}", (unsigned long)h,
              cmd >= 1 && cmd <= 6 ? names[cmd] : "?", val, (long)r, state[0], state[1], state[2]);
    return r;
}

/* ---- GUI thread information ---- */

typedef struct {
    DWORD cbSize, flags;
    HWND hwndActive, hwndFocus, hwndCapture, hwndMenuOwner, hwndMoveSize, hwndCaret;
    RECT rcCaret;
} GUITHREADINFO;

/* The X server knows no caret. The focus is the X input focus when it lies in the active window,
   else the active window (also when no window holds the X input focus); a window that holds the X input focus is taken to show a caret, a blinking
   1-pixel bar at the top left of its client area (as a focused text box has on Windows). */
BOOL GetGUIThreadInfo(DWORD thread, GUITHREADINFO *info)
{
    if (!info)
        return 0;
    HWND active = stand_foreground(), focus = stand_focus();
    if (!focus) /* no window holds the X input focus (PointerRoot without a window manager): the active one has it */
        focus = active;
    int caret = focus && stand_toplevel(focus) == stand_toplevel(active);
    if (!caret)
        focus = active;
    DWORD size = info->cbSize;
    memset(info, 0, sizeof *info);
    info->cbSize = size;
    info->hwndActive = active;
    info->hwndFocus = focus;
    if (caret) {
        info->flags = 1; /* GUI_CARETBLINKING */
        info->hwndCaret = focus;
        info->rcCaret = (RECT){2, 2, 3, 18};
    }
    stand_log("GetGUIThreadInfo(%u) -> 1 {active 0x%lx, focus 0x%lx, caret 0x%lx%s}", thread, (unsigned long)active,
              (unsigned long)focus, (unsigned long)info->hwndCaret, caret ? " at 2,2,3,18" : "");
    return 1;
}

/* Mono draws its own scroll bars inside the control: there is no system scroll bar to show or hide. */
BOOL ShowScrollBar(HWND h, int bar, BOOL show)
{
    stand_log("ShowScrollBar(0x%lx, %d, %d) -> 1", (unsigned long)h, bar, show);
    return 1;
}
