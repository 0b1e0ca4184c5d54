/* Stand-in for Windows on this machine (no Windows here): gdi32 device contexts and user32 layered
   windows. A DC is a small record of this library; an HBITMAP is what Mono's Bitmap.GetHbitmap
   gives, a libgdiplus GpBitmap, read through libgdiplus.so.0. UpdateLayeredWindow gives the whole window the
   bitmap's point and size and paints the bitmap into a child X window of the top-level window at (0,0), above the
   form's client window wherever Mono puts that (marked _WIN32STAND_LAYER, taking no input), as its background
   pixmap, so the X server paints it again on every Expose and the form's own painting stays below it; transparent
   pixels are cut out of the top-level window with the SHAPE extension, the others are blended on
   black, as a premultiplied bitmap shows. */
#define _GNU_SOURCE
#include "stand.h"
#include <X11/Xatom.h>
#include <X11/Xutil.h>
#include <X11/extensions/shape.h>
#include <dlfcn.h>
#include <stdlib.h>
#include <string.h>

/* ---- libgdiplus ---- */

typedef struct { int32_t x, y, w, h; } GpRect;
typedef struct { uint32_t width, height; int32_t stride; int32_t format; void *scan0; uintptr_t reserved; } BitmapData;
#define PixelFormat32bppARGB 0x26200A

static struct {
    int (*width)(void *, uint32_t *);
    int (*height)(void *, uint32_t *);
    int (*pixel)(void *, int, int, uint32_t *);
    int (*lock)(void *, const GpRect *, uint32_t, int32_t, BitmapData *);
    int (*unlock)(void *, BitmapData *);
    int (*dispose)(void *);
    int loaded;
} gp;

static void *gdiplus_lib(void)
{
    static void *lib;
    if (!lib)
        lib = dlopen("libgdiplus.so.0", RTLD_NOW | RTLD_NOLOAD);
    if (!lib)
        lib = dlopen("libgdiplus.so.0", RTLD_NOW);
    if (!lib)
        lib = dlopen("libgdiplus.so", RTLD_NOW);
    return lib;
}

void *stand_gdip(const char *name)
{
    void *lib = gdiplus_lib();
    void *f = lib ? dlsym(lib, name) : NULL;
    if (!f)
        stand_log("libgdiplus: %s not found", name);
    return f;
}

static int gdiplus(void)
{
    if (!gp.loaded) {
        void *lib = gdiplus_lib();
        if (lib) {
            gp.width = dlsym(lib, "GdipGetImageWidth");
            gp.height = dlsym(lib, "GdipGetImageHeight");
            gp.pixel = dlsym(lib, "GdipBitmapGetPixel");
            gp.lock = dlsym(lib, "GdipBitmapLockBits");
            gp.unlock = dlsym(lib, "GdipBitmapUnlockBits");
            gp.dispose = dlsym(lib, "GdipDisposeImage");
        }
        gp.loaded = gp.width && gp.height && gp.pixel ? 1 : -1;
        if (gp.loaded < 0)
            stand_log("libgdiplus.so.0 could not be loaded: %s", dlerror());
    }
    return gp.loaded > 0;
}

/* Reads a GpBitmap as ARGB pixels (malloc'd, w*h). */
static uint32_t *read_bitmap(void *bmp, int *w, int *h)
{
    uint32_t bw = 0, bh = 0;
    if (!bmp || !gdiplus() || gp.width(bmp, &bw) || gp.height(bmp, &bh) || !bw || !bh)
        return NULL;
    uint32_t *px = malloc((size_t)bw * bh * 4);
    BitmapData data;
    GpRect rect = {0, 0, (int32_t)bw, (int32_t)bh};
    memset(&data, 0, sizeof data);
    if (gp.lock && gp.unlock && gp.lock(bmp, &rect, 1, PixelFormat32bppARGB, &data) == 0) {
        for (uint32_t y = 0; y < bh; y++)
            memcpy(px + (size_t)y * bw, (unsigned char *)data.scan0 + (size_t)y * data.stride, bw * 4);
        gp.unlock(bmp, &data);
    } else
        for (uint32_t y = 0; y < bh; y++)
            for (uint32_t x = 0; x < bw; x++)
                gp.pixel(bmp, (int)x, (int)y, &px[(size_t)y * bw + x]);
    *w = (int)bw;
    *h = (int)bh;
    return px;
}

/* ---- device contexts and objects ---- */

#define DC_MAGIC 0x57444331u
typedef struct { uint32_t magic; HWND hwnd; void *bitmap; } dc;
static void *bitmaps[256]; /* objects selected into a DC: the HBITMAPs of GetHbitmap */

static dc *as_dc(void *h)
{
    dc *p = h;
    return (p && (uintptr_t)p > 0xFFFF && p->magic == DC_MAGIC) ? p : NULL;
}

static dc *new_dc(HWND hwnd)
{
    dc *p = calloc(1, sizeof *p);
    p->magic = DC_MAGIC;
    p->hwnd = hwnd;
    return p;
}

void *GetDC(HWND h)
{
    dc *p = new_dc(h);
    stand_log("GetDC(0x%lx) -> %p", (unsigned long)h, (void *)p);
    return p;
}

int ReleaseDC(HWND h, void *hdc)
{
    dc *p = as_dc(hdc);
    if (p) {
        p->magic = 0;
        free(p);
    }
    stand_log("ReleaseDC(0x%lx, %p) -> %d", (unsigned long)h, hdc, p != NULL);
    return p != NULL;
}

void *CreateCompatibleDC(void *hdc)
{
    dc *p = new_dc(0);
    stand_log("CreateCompatibleDC(%p) -> %p", hdc, (void *)p);
    return p;
}

BOOL DeleteDC(void *hdc)
{
    dc *p = as_dc(hdc);
    if (p) {
        p->magic = 0;
        free(p);
    }
    stand_log("DeleteDC(%p) -> %d", hdc, p != NULL);
    return p != NULL;
}

/* A DC starts with this stock bitmap selected, as on Windows. */
#define STOCK_BITMAP ((void *)(uintptr_t)0x5B)

void *SelectObject(void *hdc, void *obj)
{
    dc *p = as_dc(hdc);
    void *old = NULL;
    if (p) {
        old = p->bitmap ? p->bitmap : STOCK_BITMAP;
        p->bitmap = obj == STOCK_BITMAP ? NULL : obj;
        if (obj && obj != STOCK_BITMAP) {
            stand_lock();
            int free_slot = -1, known = 0;
            for (int i = 0; i < 256; i++) {
                known |= bitmaps[i] == obj;
                if (!bitmaps[i] && free_slot < 0)
                    free_slot = i;
            }
            if (!known && free_slot >= 0)
                bitmaps[free_slot] = obj;
            stand_unlock();
        }
    }
    stand_log("SelectObject(%p, %p) -> %p", hdc, obj, old);
    return old;
}

BOOL DeleteObject(void *obj)
{
    int disposed = 0;
    stand_lock();
    for (int i = 0; i < 256; i++)
        if (obj && bitmaps[i] == obj) {
            bitmaps[i] = NULL;
            if (gdiplus() && gp.dispose)
                disposed = gp.dispose(obj) == 0;
        }
    stand_unlock();
    stand_log("DeleteObject(%p) -> 1%s", obj, disposed ? " (bitmap disposed)" : "");
    return obj != NULL;
}

/* ---- layered windows ---- */

typedef struct { int32_t cx, cy; } SIZE;
typedef struct { unsigned char op, flags, constant_alpha, format; } BLENDFUNCTION;
#define ULW_COLORKEY 1
#define ULW_ALPHA 2
#define WS_EX_LAYERED 0x80000

static Window layer_of(Display *d, Window parent, int w, int h)
{
    Window r, p, *kids = NULL, layer = 0;
    unsigned int n = 0;
    Atom mark = XInternAtom(d, "_WIN32STAND_LAYER", False);
    if (XQueryTree(d, parent, &r, &p, &kids, &n))
        for (unsigned int i = 0; i < n && !layer; i++) {
            Atom type = None;
            int format;
            unsigned long items, after;
            unsigned char *data = NULL;
            XGetWindowProperty(d, kids[i], mark, 0, 1, False, AnyPropertyType, &type, &format, &items, &after, &data);
            if (data)
                XFree(data);
            if (type != None)
                layer = kids[i];
        }
    if (kids)
        XFree(kids);
    if (!layer) {
        XSetWindowAttributes a;
        a.background_pixmap = None;
        layer = XCreateWindow(d, parent, 0, 0, w, h, 0, CopyFromParent, InputOutput, CopyFromParent, CWBackPixmap, &a);
        long one = 1;
        XChangeProperty(d, layer, mark, XA_CARDINAL, 32, PropModeReplace, (unsigned char *)&one, 1);
    }
    XMoveResizeWindow(d, layer, 0, 0, w, h);
    /* It takes no input: the pointer reaches the form's child controls below it, as on Windows. */
    XShapeCombineRectangles(d, layer, ShapeInput, 0, 0, NULL, 0, ShapeSet, Unsorted);
    XMapRaised(d, layer);
    return layer;
}

static void paint_layer(Display *d, Window top, const uint32_t *px, int w, int h, const BLENDFUNCTION *blend,
                        uint32_t key, DWORD flags)
{
    int screen = DefaultScreen(d);
    Visual *vis = DefaultVisual(d, screen);
    int depth = DefaultDepth(d, screen);
    unsigned int constant = blend ? blend->constant_alpha : 255;
    int use_alpha = (flags & ULW_ALPHA) && blend;
    int rowbytes = (w + 7) / 8, cut = 0;
    unsigned char *mask = calloc((size_t)rowbytes * h, 1);
    uint32_t *out = malloc((size_t)w * h * 4);
    for (int i = 0; i < w * h; i++) {
        uint32_t c = px[i];
        unsigned int a = use_alpha ? ((c >> 24) * constant / 255) : 255;
        unsigned int r = (c >> 16) & 255, g = (c >> 8) & 255, b = c & 255;
        int visible = a > 0 && !((flags & ULW_COLORKEY) && ((b << 16) | (g << 8) | r) == (key & 0xFFFFFF));
        if (visible)
            mask[(i / w) * rowbytes + (i % w) / 8] |= 1 << (i % 8);
        else
            cut = 1;
        out[i] = ((r * a / 255) << 16) | ((g * a / 255) << 8) | (b * a / 255);
    }
    XImage *img = XCreateImage(d, vis, depth, ZPixmap, 0, (char *)out, w, h, 32, w * 4);
    Pixmap pm = XCreatePixmap(d, DefaultRootWindow(d), w, h, depth);
    GC gc = XCreateGC(d, pm, 0, NULL);
    XPutImage(d, pm, gc, img, 0, 0, 0, 0, w, h);
    XFreeGC(d, gc);
    XDestroyImage(img); /* frees out */
    Window layer = layer_of(d, top, w, h);
    XSetWindowBackgroundPixmap(d, layer, pm);
    XFreePixmap(d, pm);
    XClearWindow(d, layer);
    if (cut) {
        Pixmap shape = XCreateBitmapFromData(d, top, (char *)mask, w, h);
        XShapeCombineMask(d, top, ShapeBounding, 0, 0, shape, ShapeSet);
        XFreePixmap(d, shape);
    } else
        XShapeCombineMask(d, top, ShapeBounding, 0, 0, None, ShapeSet);
    free(mask);
    XFlush(d);
}

BOOL UpdateLayeredWindow(HWND h, void *hdcDst, const POINT *dst, const SIZE *size, void *hdcSrc, const POINT *src,
                         uint32_t key, const BLENDFUNCTION *blend, DWORD flags)
{
    int ok = 0, w = 0, hh = 0;
    dc *s = as_dc(hdcSrc);
    uint32_t *px = s ? read_bitmap(s->bitmap, &w, &hh) : NULL;
    stand_lock();
    Display *d = stand_display();
    if (d && h) {
        Window top = stand_toplevel((Window)h);
        if (dst || size)
            stand_place(top, dst ? dst->x : 0, dst ? dst->y : 0, size ? size->cx : 0, size ? size->cy : 0, dst != NULL,
                        size != NULL);
        if (px) {
            int ox = src ? src->x : 0, oy = src ? src->y : 0;
            int cw = size ? size->cx : w, ch = size ? size->cy : hh;
            if (cw > w - ox) cw = w - ox;
            if (ch > hh - oy) ch = hh - oy;
            if (cw > 0 && ch > 0) {
                uint32_t *part = malloc((size_t)cw * ch * 4);
                for (int y = 0; y < ch; y++)
                    memcpy(part + (size_t)y * cw, px + (size_t)(y + oy) * w + ox, (size_t)cw * 4);
                paint_layer(d, top, part, cw, ch, blend, key, flags);
                free(part);
                ok = 1;
            }
        } else
            ok = size || dst;
        stand_add_exstyle(h, WS_EX_LAYERED);
        XFlush(d);
    }
    stand_unlock();
    free(px);
    stand_log("UpdateLayeredWindow(0x%lx, %p, {%d,%d}, {%d,%d}, %p, {%d,%d}, 0x%x, {alpha %u, format %u}, 0x%x) -> %d (bitmap %dx%d)",
              (unsigned long)h, hdcDst, dst ? dst->x : 0, dst ? dst->y : 0, size ? size->cx : 0, size ? size->cy : 0, hdcSrc,
              src ? src->x : 0, src ? src->y : 0, key, blend ? blend->constant_alpha : 0, blend ? blend->format : 0, flags, ok, w, hh);
    return ok;
}

/* SetLayeredWindowAttributes keeps its values on the top-level window (_WIN32STAND_LAYERED =
   {key, alpha, flags}) and publishes the alpha as _NET_WM_WINDOW_OPACITY. */
BOOL SetLayeredWindowAttributes(HWND h, uint32_t key, unsigned char alpha, DWORD flags)
{
    int ok = 0;
    stand_lock();
    Display *d = stand_display();
    if (d && h) {
        Window top = stand_toplevel((Window)h);
        long v[3] = {(long)key, alpha, (long)flags};
        XChangeProperty(d, top, XInternAtom(d, "_WIN32STAND_LAYERED", False), XA_CARDINAL, 32, PropModeReplace, (unsigned char *)v, 3);
        if (flags & 2) {
            long opacity = (long)((unsigned long)alpha * 0xFFFFFFFFul / 255);
            XChangeProperty(d, top, XInternAtom(d, "_NET_WM_WINDOW_OPACITY", False), XA_CARDINAL, 32, PropModeReplace, (unsigned char *)&opacity, 1);
        }
        stand_add_exstyle(h, WS_EX_LAYERED);
        XFlush(d);
        ok = 1;
    }
    stand_unlock();
    stand_log("SetLayeredWindowAttributes(0x%lx, 0x%x, %u, 0x%x) -> %d", (unsigned long)h, key, alpha, flags, ok);
    return ok;
}

BOOL GetLayeredWindowAttributes(HWND h, uint32_t *key, unsigned char *alpha, DWORD *flags)
{
    int ok = 0;
    long v[3] = {0, 0, 0};
    stand_lock();
    Display *d = stand_display();
    if (d && h) {
        Atom type;
        int format;
        unsigned long n = 0, after;
        unsigned char *data = NULL;
        if (XGetWindowProperty(d, stand_toplevel((Window)h), XInternAtom(d, "_WIN32STAND_LAYERED", False), 0, 3, False,
                               XA_CARDINAL, &type, &format, &n, &after, &data) == Success && data) {
            if (n == 3) {
                memcpy(v, data, sizeof v);
                ok = 1;
            }
            XFree(data);
        }
    }
    stand_unlock();
    if (ok) {
        if (key) *key = (uint32_t)v[0];
        if (alpha) *alpha = (unsigned char)v[1];
        if (flags) *flags = (DWORD)v[2];
    }
    stand_log("GetLayeredWindowAttributes(0x%lx) -> %d {key 0x%lx, alpha %ld, flags 0x%lx}", (unsigned long)h, ok, v[0], v[1], v[2]);
    return ok;
}
