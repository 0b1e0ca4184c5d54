/* Stand-in for Windows on this machine (no Windows here): shell32 ID lists, file information and
   icons over the real file system. An ID list (PIDL) here is a chain of items {uint16 cb; byte
   kind; UTF-16 name, 0}: kind 0x1F a virtual folder named by its "::{CLSID}", 0x2F the file-system
   root "/", 0x31 one path component; the desktop is the empty list. Windows paths ("C:\a\b") are
   read as MONO_IOMAP reads them (no drive letter, '/' for '\', case-insensitive). Icons are
   libgdiplus bitmaps (Mono's HICON) loaded from the machine's icon theme (Adwaita). */
#define _GNU_SOURCE
#include "stand.h"
#include <X11/Xatom.h>
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <unistd.h>

#define S_OK 0
#define E_FAIL ((int32_t)0x80004005)
#define E_INVALIDARG ((int32_t)0x80070057)
#define E_NOTFOUND ((int32_t)0x80070002)

enum { KIND_VIRTUAL = 0x1F, KIND_ROOT = 0x2F, KIND_NAME = 0x31 };

/* ---- ID lists ---- */

typedef struct { char *items[64]; unsigned char kinds[64]; int n; } idlist;

static void idl_free(idlist *l)
{
    for (int i = 0; i < l->n; i++)
        free(l->items[i]);
    l->n = 0;
}

static void idl_add(idlist *l, unsigned char kind, const char *name)
{
    if (l->n < 64) {
        l->kinds[l->n] = kind;
        l->items[l->n++] = strdup(name);
    }
}

/* Encodes to a malloc'd PIDL (freed by Marshal.FreeCoTaskMem, which is free() under Mono). */
static void *idl_encode(const idlist *l)
{
    size_t size = 2;
    WCHAR buf[1024];
    for (int i = 0; i < l->n; i++)
        size += 3 + 2 * (stand_to_utf16(l->items[i], buf, 1024) + 1);
    unsigned char *p = malloc(size), *at = p;
    for (int i = 0; i < l->n; i++) {
        int n = stand_to_utf16(l->items[i], buf, 1024) + 1;
        uint16_t cb = (uint16_t)(3 + 2 * n);
        memcpy(at, &cb, 2);
        at[2] = l->kinds[i];
        memcpy(at + 3, buf, 2 * n);
        at += cb;
    }
    at[0] = at[1] = 0;
    return p;
}

static int idl_decode(const unsigned char *p, idlist *l)
{
    l->n = 0;
    if (!p)
        return 0;
    for (;;) {
        uint16_t cb;
        memcpy(&cb, p, 2);
        if (!cb)
            return 1;
        if (cb < 5 || l->n >= 64) {
            idl_free(l);
            return 0;
        }
        WCHAR name[1024];
        int chars = (cb - 3) / 2;
        if (chars > 1023)
            chars = 1023;
        memcpy(name, p + 3, chars * 2);
        name[chars] = 0;
        char *s = stand_utf8(name);
        idl_add(l, p[2], s);
        free(s);
        p += cb;
    }
}

/* The file-system path of an ID list; NULL for a virtual item. The desktop is the desktop folder. */
static char *idl_path(const idlist *l)
{
    if (l->n == 0) {
        const char *home = getenv("HOME");
        char *s;
        if (asprintf(&s, "%s/Desktop", home ? home : "") < 0)
            return NULL;
        return s;
    }
    if (l->kinds[0] != KIND_ROOT)
        return NULL;
    size_t size = 2;
    for (int i = 1; i < l->n; i++)
        size += strlen(l->items[i]) + 1;
    char *s = malloc(size);
    strcpy(s, "/");
    for (int i = 1; i < l->n; i++) {
        if (i > 1)
            strcat(s, "/");
        strcat(s, l->items[i]);
    }
    return s;
}

/* ---- virtual folders and special folders ---- */

typedef struct { const char *clsid, *display, *icon; int csidl; } virtual_folder;
static const virtual_folder virtuals[] = {
    {"::{20D04FE0-3AEA-1069-A2D8-08002B30309D}", "コンピューター", "computer", 0x11},
    {"::{F02C1A0D-BE21-4350-88B0-7367FC96EF3C}", "ネットワーク", "network-workgroup", 0x12},
    {"::{645FF040-5081-101B-9F08-00AA002F954E}", "ごみ箱", "user-trash", 0x0A},
    {"::{2227A280-3AEA-1069-A2DE-08002B30309D}", "プリンター", "printer", 0x04},
    {"::{21EC2020-3AEA-1069-A2DD-08002B30309D}", "コントロール パネル", "applications-system-symbolic.symbolic", 0x03},
    {"::{26EE0668-A00A-44D7-9371-BEB064C98683}", "コントロール パネル", "applications-system-symbolic.symbolic", -1},
    {"::{031E4825-7B94-4DC3-B131-E946B44C8DD5}", "ライブラリ", "folder-documents", -1},
};
#define NVIRTUAL (sizeof virtuals / sizeof virtuals[0])

static const virtual_folder *find_virtual(const char *clsid)
{
    for (size_t i = 0; i < NVIRTUAL; i++)
        if (!strcasecmp(virtuals[i].clsid, clsid))
            return &virtuals[i];
    return NULL;
}

/* Special folders where Mono's Environment.GetFolderPath puts them; the Windows folders under
   %SystemRoot% (stubs/windows). */
static char *special_path(int csidl)
{
    const char *home = getenv("HOME") ? getenv("HOME") : "";
    const char *root = getenv("SystemRoot") ? getenv("SystemRoot") : "/";
    const char *base = home, *sub = NULL;
    switch (csidl) {
    case 0x05: sub = ""; break;                       /* CSIDL_PERSONAL: Mono's MyDocuments is $HOME */
    case 0x06: sub = ".local/share/favorites"; break; /* CSIDL_FAVORITES */
    case 0x07: sub = ".config/autostart"; break;      /* CSIDL_STARTUP */
    case 0x08: sub = ".local/share/recent"; break;    /* CSIDL_RECENT */
    case 0x0D: sub = "Music"; break;
    case 0x0E: sub = "Videos"; break;
    case 0x10: sub = "Desktop"; break;
    case 0x14: base = root; sub = "Fonts"; break;     /* CSIDL_FONTS: %windir%\Fonts */
    case 0x15: sub = "Templates"; break;
    case 0x16: case 0x17: base = "/usr/share/applications"; sub = ""; break; /* common start menu, programs */
    case 0x19: sub = "Desktop"; break;                /* CSIDL_COMMON_DESKTOPDIRECTORY */
    case 0x1A: sub = ".config"; break;
    case 0x1C: sub = ".local/share"; break;
    case 0x23: base = "/usr/share"; sub = ""; break;
    case 0x24: base = root; sub = ""; break;          /* CSIDL_WINDOWS */
    case 0x25: base = root; sub = "System32"; break;  /* CSIDL_SYSTEM */
    case 0x27: sub = "Pictures"; break;
    case 0x28: sub = ""; break;                       /* CSIDL_PROFILE */
    case 0x2E: base = "/usr/share"; sub = ""; break;  /* CSIDL_COMMON_DOCUMENTS */
    case 0x35: sub = "Music"; break;
    case 0x36: sub = "Pictures"; break;
    case 0x37: sub = "Videos"; break;
    default: return NULL;
    }
    char *s;
    if (asprintf(&s, "%s%s%s", base, *sub ? "/" : "", sub) < 0)
        return NULL;
    return s;
}

/* A Windows or Unix path as a Unix path of an existing file, matched case-insensitively. */
static char *resolve_path(const char *in)
{
    char *p = strdup(in);
    for (char *c = p; *c; c++)
        if (*c == '\\')
            *c = '/';
    char *start = p;
    if (((start[0] >= 'A' && start[0] <= 'Z') || (start[0] >= 'a' && start[0] <= 'z')) && start[1] == ':')
        start += 2;
    if (start[0] != '/') {
        free(p);
        return NULL;
    }
    char *out = calloc(1, strlen(start) * 2 + 2);
    strcpy(out, "/");
    char *save = NULL;
    for (char *part = strtok_r(start, "/", &save); part; part = strtok_r(NULL, "/", &save)) {
        size_t len = strlen(out);
        char *candidate = malloc(len + strlen(part) + 2);
        sprintf(candidate, "%s%s%s", out, len > 1 ? "/" : "", part);
        struct stat st;
        if (stat(candidate, &st) != 0) {
            DIR *dir = opendir(out);
            struct dirent *e;
            int found = 0;
            while (dir && (e = readdir(dir)))
                if (!strcasecmp(e->d_name, part)) {
                    sprintf(candidate, "%s%s%s", out, len > 1 ? "/" : "", e->d_name);
                    found = 1;
                    break;
                }
            if (dir)
                closedir(dir);
            if (!found) {
                free(candidate);
                free(out);
                free(p);
                return NULL;
            }
        }
        strcpy(out, candidate);
        free(candidate);
    }
    free(p);
    return out;
}

static void idl_from_path(const char *path, idlist *l)
{
    char *copy = strdup(path), *save = NULL;
    l->n = 0;
    idl_add(l, KIND_ROOT, "/");
    for (char *part = strtok_r(copy, "/", &save); part; part = strtok_r(NULL, "/", &save))
        idl_add(l, KIND_NAME, part);
    free(copy);
}

int32_t SHGetSpecialFolderLocation(HWND owner, int csidl, void **ppidl)
{
    idlist l = {.n = 0};
    int32_t hr = S_OK;
    char *path = NULL;
    csidl &= 0xFF;
    if (csidl != 0) { /* CSIDL_DESKTOP is the empty list */
        int found = 0;
        for (size_t i = 0; i < NVIRTUAL; i++)
            if (virtuals[i].csidl == csidl) {
                idl_add(&l, KIND_VIRTUAL, virtuals[i].clsid);
                found = 1;
            }
        if (!found && (path = special_path(csidl)))
            idl_from_path(path, &l);
        else if (!found)
            hr = E_INVALIDARG;
    }
    if (ppidl)
        *ppidl = hr == S_OK ? idl_encode(&l) : NULL;
    stand_log("SHGetSpecialFolderLocation(0x%x) -> 0x%x %s", csidl, (unsigned)hr, path ? path : (l.n ? l.items[0] : ""));
    free(path);
    idl_free(&l);
    return hr;
}

static int shell_name(const char *name, idlist *l)
{
    static const struct { const char *shell; int csidl; } names[] = {
        {"Desktop", 0x10}, {"Personal", 0x05}, {"MyComputerFolder", 0x11}, {"NetworkPlacesFolder", 0x12},
        {"RecycleBinFolder", 0x0A}, {"PrintersFolder", 0x04}, {"ControlPanelFolder", 0x03}, {"Fonts", 0x14},
        {"My Music", 0x0D}, {"My Pictures", 0x27}, {"My Video", 0x0E}, {"Windows", 0x24}, {"System", 0x25},
    };
    for (size_t i = 0; i < sizeof names / sizeof names[0]; i++)
        if (!strcasecmp(name, names[i].shell)) {
            void *pidl = NULL;
            if (SHGetSpecialFolderLocation(0, names[i].csidl, &pidl) != S_OK)
                return 0;
            idl_decode(pidl, l);
            free(pidl);
            return 1;
        }
    return 0;
}

int32_t SHParseDisplayName(const WCHAR *name, void *bindctx, void **ppidl, DWORD sfgao_in, DWORD *sfgao_out)
{
    char *s = stand_utf8(name);
    idlist l = {.n = 0};
    int32_t hr = E_NOTFOUND;
    if (sfgao_out)
        *sfgao_out = 0;
    if (s && !strncmp(s, "::", 2)) {
        const virtual_folder *v = find_virtual(s);
        if (v) {
            idl_add(&l, KIND_VIRTUAL, v->clsid);
            hr = S_OK;
        }
    } else if (s && !strncasecmp(s, "shell:", 6)) {
        if (shell_name(s + 6, &l))
            hr = S_OK;
    } else if (s) {
        char *path = resolve_path(s);
        if (path) {
            idl_from_path(path, &l);
            hr = S_OK;
            free(path);
        }
    }
    if (ppidl)
        *ppidl = hr == S_OK ? idl_encode(&l) : NULL;
    stand_log("SHParseDisplayName(\"%s\") -> 0x%x", s ? s : "", (unsigned)hr);
    idl_free(&l);
    free(s);
    return hr;
}

#define SIGDN_NORMALDISPLAY 0
#define SIGDN_PARENTRELATIVEPARSING ((int32_t)0x80018001)
#define SIGDN_DESKTOPABSOLUTEPARSING ((int32_t)0x80028000)
#define SIGDN_FILESYSPATH ((int32_t)0x80058000)

static char *display_name(const idlist *l)
{
    if (l->n == 0)
        return strdup("デスクトップ");
    if (l->kinds[l->n - 1] == KIND_VIRTUAL) {
        const virtual_folder *v = find_virtual(l->items[l->n - 1]);
        return strdup(v ? v->display : l->items[l->n - 1]);
    }
    return strdup(l->items[l->n - 1]);
}

int32_t SHGetNameFromIDList(const void *pidl, int32_t sigdn, WCHAR **out)
{
    idlist l;
    char *name = NULL;
    int32_t hr = E_INVALIDARG;
    if (out)
        *out = NULL;
    if (pidl && idl_decode(pidl, &l)) {
        char *path = idl_path(&l);
        if (sigdn == SIGDN_FILESYSPATH)
            name = path ? strdup(path) : NULL;
        else if (sigdn == SIGDN_DESKTOPABSOLUTEPARSING)
            name = path ? strdup(path) : strdup(l.items[l.n - 1]);
        else
            name = display_name(&l);
        free(path);
        idl_free(&l);
    }
    if (name && out) {
        WCHAR buf[4096];
        int n = stand_to_utf16(name, buf, 4096);
        *out = malloc(2 * (n + 1));
        memcpy(*out, buf, 2 * (n + 1));
        hr = S_OK;
    }
    stand_log("SHGetNameFromIDList(%p, 0x%x) -> 0x%x \"%s\"", pidl, (unsigned)sigdn, (unsigned)hr, name ? name : "");
    free(name);
    return hr;
}

/* ---- icons ---- */

static void *icons[1024]; /* HICONs made here, freed by DestroyIcon */

static void *track(void *icon)
{
    stand_lock();
    for (int i = 0; icon && i < 1024; i++)
        if (!icons[i]) {
            icons[i] = icon;
            break;
        }
    stand_unlock();
    return icon;
}

static void *icon_from_file(const char *file)
{
    int (*from_file)(const WCHAR *, void **) = stand_gdip("GdipCreateBitmapFromFile");
    WCHAR wide[4096];
    void *bmp = NULL;
    stand_to_utf16(file, wide, 4096);
    if (from_file && from_file(wide, &bmp) != 0)
        bmp = NULL;
    return track(bmp);
}

static void *theme_icon(const char *name, int size)
{
    static const char *dirs[] = {"places", "devices", "mimetypes", "categories", "legacy", "apps", "status"};
    char file[512];
    for (size_t i = 0; i < sizeof dirs / sizeof dirs[0]; i++) {
        snprintf(file, sizeof file, "/usr/share/icons/Adwaita/%dx%d/%s/%s.png", size, size, dirs[i], name);
        if (access(file, R_OK) == 0)
            return icon_from_file(file);
    }
    return strcmp(name, "folder") ? theme_icon("folder", size) : NULL;
}

static const char *type_icon(const char *path, int directory)
{
    static const struct { const char *ext, *icon; } types[] = {
        {"exe", "application-x-executable"}, {"com", "application-x-executable"}, {"bat", "application-x-executable"},
        {"cmd", "application-x-executable"}, {"msi", "application-x-executable"}, {"sh", "application-x-executable"},
        {"png", "image-x-generic"}, {"jpg", "image-x-generic"}, {"jpeg", "image-x-generic"}, {"gif", "image-x-generic"},
        {"bmp", "image-x-generic"}, {"ico", "image-x-generic"}, {"mp3", "audio-x-generic"}, {"wav", "audio-x-generic"},
        {"wma", "audio-x-generic"}, {"ogg", "audio-x-generic"}, {"mp4", "video-x-generic"}, {"avi", "video-x-generic"},
        {"wmv", "video-x-generic"}, {"mpg", "video-x-generic"}, {"htm", "text-html"}, {"html", "text-html"},
        {"url", "text-html"}, {"zip", "package-x-generic"}, {"lzh", "package-x-generic"}, {"7z", "package-x-generic"},
        {"rar", "package-x-generic"}, {"gz", "package-x-generic"}, {"cab", "package-x-generic"},
    };
    if (directory)
        return strcmp(path, "/") ? "folder" : "drive-harddisk";
    const char *dot = strrchr(path, '.'), *slash = strrchr(path, '/');
    if (dot && (!slash || dot > slash))
        for (size_t i = 0; i < sizeof types / sizeof types[0]; i++)
            if (!strcasecmp(dot + 1, types[i].ext))
                return types[i].icon;
    struct stat st;
    if (stat(path, &st) == 0 && (st.st_mode & S_IXUSR))
        return "application-x-executable";
    return "text-x-generic";
}

/* The icon of a file: an .ico file is its own icon, others get their type's icon. */
static void *file_icon(const char *path, int directory, int size)
{
    const char *dot = strrchr(path, '.');
    if (!directory && dot && !strcasecmp(dot, ".ico")) {
        void *icon = icon_from_file(path);
        if (icon)
            return icon;
    }
    return theme_icon(type_icon(path, directory), size);
}

BOOL DestroyIcon(void *icon)
{
    int found = 0;
    int (*dispose)(void *) = stand_gdip("GdipDisposeImage");
    stand_lock();
    for (int i = 0; i < 1024 && icon; i++)
        if (icons[i] == icon) {
            icons[i] = NULL;
            found = 1;
        }
    stand_unlock();
    if (found && dispose)
        dispose(icon);
    stand_log("DestroyIcon(%p) -> %d", icon, found);
    return found;
}

void *CopyIcon(void *icon)
{
    int (*clone)(void *, void **) = stand_gdip("GdipCloneImage");
    void *copy = NULL;
    if (icon && clone && clone(icon, &copy) != 0)
        copy = NULL;
    track(copy);
    stand_log("CopyIcon(%p) -> %p", icon, copy);
    return copy;
}

typedef struct {
    void *hIcon;
    int32_t iIcon;
    DWORD dwAttributes;
    WCHAR szDisplayName[260];
    WCHAR szTypeName[80];
} SHFILEINFOW;

#define SHGFI_SMALLICON 0x1
#define SHGFI_PIDL 0x8
#define SHGFI_USEFILEATTRIBUTES 0x10
#define SHGFI_ICON 0x100
#define SHGFI_DISPLAYNAME 0x200
#define SHGFI_TYPENAME 0x400
#define SHGFI_ATTRIBUTES 0x800
#define SFGAO_FOLDER 0x20000000
#define SFGAO_FILESYSTEM 0x40000000
#define SFGAO_HASSUBFOLDER 0x80000000

uintptr_t SHGetFileInfoW(const void *path_or_pidl, DWORD attributes, SHFILEINFOW *info, UINT size, UINT flags)
{
    char *path = NULL, *display = NULL;
    const char *icon_name = NULL;
    int directory = 0, ok = 0;
    if (flags & SHGFI_PIDL) {
        idlist l;
        if (idl_decode(path_or_pidl, &l)) {
            path = idl_path(&l);
            display = display_name(&l);
            if (!path && l.n) {
                const virtual_folder *v = find_virtual(l.items[l.n - 1]);
                icon_name = v ? v->icon : "folder";
                directory = 1;
            } else if (!l.n)
                icon_name = "user-desktop";
            idl_free(&l);
            ok = 1;
        }
    } else if (path_or_pidl) {
        char *given = stand_utf8(path_or_pidl);
        path = (flags & SHGFI_USEFILEATTRIBUTES) ? NULL : resolve_path(given);
        if (!path && (flags & SHGFI_USEFILEATTRIBUTES))
            path = strdup(given);
        if (path) {
            const char *slash = strrchr(path, '/');
            display = strdup(slash && slash[1] ? slash + 1 : path);
            ok = 1;
        }
        free(given);
    }
    if (ok && path && !icon_name) {
        struct stat st;
        directory = (flags & SHGFI_USEFILEATTRIBUTES) ? (attributes & 0x10) != 0 : (stat(path, &st) == 0 && S_ISDIR(st.st_mode));
    }
    if (ok && info) {
        memset(info, 0, sizeof *info);
        int px = (flags & SHGFI_SMALLICON) ? 16 : 32;
        if (flags & SHGFI_ICON)
            info->hIcon = icon_name ? theme_icon(icon_name, px) : file_icon(path, directory, px);
        if (flags & SHGFI_DISPLAYNAME)
            stand_to_utf16(display ? display : "", info->szDisplayName, 260);
        if (flags & SHGFI_TYPENAME)
            stand_to_utf16(directory ? "ファイル フォルダー" : "ファイル", info->szTypeName, 80);
        if (flags & SHGFI_ATTRIBUTES)
            info->dwAttributes = (directory ? SFGAO_FOLDER | SFGAO_HASSUBFOLDER : 0) | (path ? SFGAO_FILESYSTEM : 0);
    }
    stand_log("SHGetFileInfoW(%s, 0x%x, 0x%x) -> %d {icon %p, name \"%s\"}", path ? path : (flags & SHGFI_PIDL ? "pidl" : "?"),
              attributes, flags, ok, ok && info ? info->hIcon : NULL, display ? display : "");
    free(path);
    free(display);
    return ok;
}

/* Each file holds one icon here: an .ico file its own, others their type's. */
UINT ExtractIconExW(const WCHAR *file, int index, void **large, void **small, UINT count)
{
    char *given = stand_utf8(file);
    char *path = given ? resolve_path(given) : NULL;
    UINT r = 0;
    struct stat st;
    int directory = path && stat(path, &st) == 0 && S_ISDIR(st.st_mode);
    if (path && index == -1 && !large && !small)
        r = 1;
    else if (path && index == 0 && count > 0) {
        if (large)
            large[0] = file_icon(path, directory, 32);
        if (small)
            small[0] = file_icon(path, directory, 16);
        r = 1;
    }
    stand_log("ExtractIconExW(\"%s\", %d, %u) -> %u", given ? given : "", index, count, r);
    free(given);
    free(path);
    return r;
}

/* ---- window icons ---- */

void *stand_window_icon(HWND h, int small)
{
    Display *d = stand_display();
    if (!d || !h)
        return NULL;
    stand_lock();
    Window top = stand_toplevel((Window)h);
    Atom type;
    int format;
    unsigned long n = 0, after;
    unsigned char *data = NULL;
    void *bmp = NULL;
    if (XGetWindowProperty(d, top, XInternAtom(d, "_NET_WM_ICON", False), 0, 1 << 20, False, XA_CARDINAL, &type, &format,
                           &n, &after, &data) == Success && data && format == 32) {
        long *v = (long *)data, *best = NULL;
        int want = small ? 16 : 32;
        /* The image nearest to the wanted size. */
        for (unsigned long i = 0; i + 2 <= n;) {
            long w = v[i], hh = v[i + 1];
            if (w <= 0 || hh <= 0 || i + 2 + (unsigned long)(w * hh) > n)
                break;
            if (!best || labs(w - want) < labs(best[0] - want))
                best = v + i;
            i += 2 + w * hh;
        }
        int (*create)(int, int, int, int, void *, void **) = stand_gdip("GdipCreateBitmapFromScan0");
        int (*set)(void *, int, int, uint32_t) = stand_gdip("GdipBitmapSetPixel");
        if (best && create && set && create((int)best[0], (int)best[1], 0, 0x26200A, NULL, &bmp) == 0)
            for (long y = 0; y < best[1]; y++)
                for (long x = 0; x < best[0]; x++)
                    set(bmp, (int)x, (int)y, (uint32_t)best[2 + y * best[0] + x]);
    }
    if (data)
        XFree(data);
    stand_unlock();
    return track(bmp);
}
