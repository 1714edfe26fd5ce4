/*
 * Stand-in for the Windows API (user32, gdi32, dwmapi, shell32) that actCapture calls through
 * mdlWindowAPIs and clsWindow. Those DLLs do not exist on Linux; this library does what each
 * called function does, on the X server the program runs on (Xlib, X-Resource, XFixes,
 * Composite), and actCapture.exe.config maps the DLL names to it with Mono's <dllmap>. The
 * keyboard hook functions are in winapi_hook.c.
 *
 * Model: a window handle is an X window id; with no window manager the top-level windows are
 * the children of the root window and the z-order is the X stacking order. Mono hands out a
 * form's client window as its Handle: for this process's own windows the top-level window
 * that holds it is used. A window's rectangle is the whole window, its X border included, as
 * Windows' window rectangle is. Extended style and layered attributes are kept here per window.
 * The top-level windows are redirected (Composite, automatic: the screen looks the same) so that
 * each keeps its whole content, off the screen too, for PrintWindow.
 */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <X11/Xatom.h>
#include <X11/extensions/XRes.h>
#include <X11/extensions/Xcomposite.h>
#include <X11/extensions/Xfixes.h>
#include <dlfcn.h>
#include <iconv.h>
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

typedef struct { int32_t left, top, right, bottom; } RECT;
typedef struct { int32_t x, y; } POINT;
typedef struct { uint32_t length, flags, showCmd; POINT ptMin, ptMax; RECT rcNormal; } WINDOWPLACEMENT;
typedef struct {
    uint32_t cbSize; RECT rcWindow, rcClient; uint32_t dwStyle, dwExStyle, dwWindowStatus;
    uint32_t cxWindowBorders, cyWindowBorders; uint16_t atomWindowType, wCreatorVersion;
} WINDOWINFO;
typedef struct { uint32_t cbSize, flags; void *hCursor; POINT pt; } CURSORINFO;

#define WS_CHILD 0x40000000u
#define WS_MINIMIZE 0x20000000u
#define WS_VISIBLE 0x10000000u
#define WS_POPUP 0x80000000u
#define WS_EX_LAYERED 0x80000u
#define LWA_ALPHA 2
#define SCREEN_DC ((void *)0x5c5c0001)

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static Display *d;
static Window root;
static int failed;

static Display *dpy(void)
{
    if (!d) {
        d = XOpenDisplay(NULL);
        if (d) root = DefaultRootWindow(d);
    }
    return d;
}

/* X errors on this connection are caught and answered as a failed call. */
static int on_error(Display *x, XErrorEvent *e) { (void)x; (void)e; failed = 1; return 0; }
static int (*old_handler)(Display *, XErrorEvent *);

static int begin(void)
{
    static int redirected;
    int ev, er, major = 0, minor = 2;
    pthread_mutex_lock(&lock);
    if (!dpy()) { pthread_mutex_unlock(&lock); return 0; }
    XSync(d, False);
    old_handler = XSetErrorHandler(on_error);
    /* Once, for as long as this connection lives; other clients may ask for the same. */
    if (!redirected) {
        redirected = 1;
        if (XCompositeQueryExtension(d, &ev, &er) && XCompositeQueryVersion(d, &major, &minor)) {
            XCompositeRedirectSubwindows(d, root, CompositeRedirectAutomatic);
            XSync(d, False);
        }
    }
    failed = 0;
    return 1;
}

static void end(void)
{
    XSync(d, False);
    XSetErrorHandler(old_handler);
    pthread_mutex_unlock(&lock);
}

/* What the stand-in keeps per window. */
typedef struct { Window w; uint32_t exstyle, key, flags; unsigned char alpha, layered, minimized; } State;
static State states[1024];
static int nstates;

static State *state(Window w)
{
    for (int i = 0; i < nstates; i++) if (states[i].w == w) return &states[i];
    if (nstates == 1024) nstates = 0;
    memset(&states[nstates], 0, sizeof(State));
    states[nstates].w = w;
    return &states[nstates++];
}

static Window parent_of(Window w)
{
    Window r, p = 0, *c = NULL;
    unsigned int n;
    if (XQueryTree(d, w, &r, &p, &c, &n) && c) XFree(c);
    return failed ? 0 : p;
}

/* The process of the client that made the window (also used by winapi_hook.c on its connection). */
int pid_on(Display *x, Window w)
{
    XResClientIdSpec spec = { w, XRES_CLIENT_ID_PID_MASK };
    long n = 0;
    XResClientIdValue *ids = NULL;
    int pid = 0;
    if (XResQueryClientIds(x, 1, &spec, &n, &ids) == Success) {
        for (long i = 0; i < n; i++)
            if (XResGetClientIdType(&ids[i]) == XRES_CLIENT_ID_PID) pid = XResGetClientPid(&ids[i]);
        XResClientIdsDestroy(n, ids);
    }
    return pid;
}

static int pid_of(Window w) { return pid_on(d, w); }

static Window toplevel_of(Window w)
{
    Window p;
    while (w && (p = parent_of(w)) && p != root) w = p;
    return w;
}

/* This process's own windows (Mono's client windows) stand for their top-level window. */
static Window resolve(void *h)
{
    Window w = (Window)(uintptr_t)h;
    if (w && w != root && parent_of(w) != root && pid_of(w) == getpid()) return toplevel_of(w);
    return w;
}

static int attrs(Window w, XWindowAttributes *a)
{
    return w && XGetWindowAttributes(d, w, a) && !failed;
}

/* The whole window in root coordinates: from its outer corner, border included on every side.
 * The window's attributes, read on the way, are left in a. */
static int root_rect(Window w, XWindowAttributes *a, RECT *r)
{
    Window child;
    int x, y;
    if (!attrs(w, a) || !XTranslateCoordinates(d, w, root, 0, 0, &x, &y, &child) || failed) return 0;
    r->left = x - a->border_width;
    r->top = y - a->border_width;
    r->right = r->left + a->width + 2 * a->border_width;
    r->bottom = r->top + a->height + 2 * a->border_width;
    return 1;
}

static uint32_t style_of(Window w, XWindowAttributes *a)
{
    uint32_t s = 0;
    if (a->map_state == IsViewable) s |= WS_VISIBLE;
    if (parent_of(w) != root) s |= WS_CHILD;
    else if (a->override_redirect) s |= WS_POPUP;
    if (state(w)->minimized) s |= WS_MINIMIZE;
    return s;
}

/* user32: GetWindow. XQueryTree lists bottom to top, so the first window is the last child. */
void *GetWindow(void *h, int cmd)
{
    Window found = 0;
    if (!begin()) return NULL;
    Window w = resolve(h), r, p, *c = NULL;
    unsigned int n = 0;
    if (cmd == 5) { /* GW_CHILD */
        if (XQueryTree(d, w, &r, &p, &c, &n) && n) found = c[n - 1];
    } else if (cmd == 4) { /* GW_OWNER */
        XGetTransientForHint(d, w, &found);
    } else if ((p = parent_of(w)) && XQueryTree(d, p, &r, &p, &c, &n)) {
        unsigned int i = 0;
        while (i < n && c[i] != w) i++;
        if (cmd == 0 && n) found = c[n - 1];
        else if (cmd == 1 && n) found = c[0];
        else if (cmd == 2 && i < n && i > 0) found = c[i - 1];
        else if (cmd == 3 && i + 1 < n) found = c[i + 1];
    }
    if (c) XFree(c);
    end();
    return failed ? NULL : (void *)(uintptr_t)found;
}

int IsWindowVisible(void *h)
{
    XWindowAttributes a;
    if (!begin()) return 0;
    int v = attrs(resolve(h), &a) && a.map_state == IsViewable;
    end();
    return v;
}

void *GetAncestor(void *h, int flags)
{
    if (!begin()) return NULL;
    Window w = resolve(h), owner;
    if (flags == 1) w = parent_of(w);
    else if (flags >= 2) w = toplevel_of(w);
    if (flags == 3)
        for (int i = 0; i < 32 && XGetTransientForHint(d, w, &owner) && owner && !failed; i++) w = owner;
    end();
    return failed ? NULL : (void *)(uintptr_t)w;
}

int GetClassNameA(void *h, char *buf, int max)
{
    XClassHint hint = { NULL, NULL };
    int len = 0;
    if (max <= 0) return 0;
    buf[0] = 0;
    if (!begin()) return 0;
    if (XGetClassHint(d, resolve(h), &hint) && hint.res_class) {
        strncpy(buf, hint.res_class, max - 1);
        buf[max - 1] = 0;
        len = strlen(buf);
    }
    if (hint.res_name) XFree(hint.res_name);
    if (hint.res_class) XFree(hint.res_class);
    end();
    return len;
}

/* The title in the ANSI code page of a Japanese Windows (CP932). */
static int window_text(Window w, char *buf, int max)
{
    Atom utf8 = XInternAtom(d, "UTF8_STRING", False), type;
    int format, len = 0;
    unsigned long n, after;
    unsigned char *text = NULL;
    const char *from = "UTF-8";
    XGetWindowProperty(d, w, XInternAtom(d, "_NET_WM_NAME", False), 0, 4096, False, utf8,
                       &type, &format, &n, &after, &text);
    if (!text || failed) {
        failed = 0;
        XGetWindowProperty(d, w, XA_WM_NAME, 0, 4096, False, AnyPropertyType, &type, &format, &n, &after, &text);
        if (type == XA_STRING) from = "ISO-8859-1";
    }
    if (text && !failed && max > 0) {
        iconv_t cv = iconv_open("CP932//TRANSLIT", from);
        char *in = (char *)text, *out = buf;
        size_t inl = n, outl = max - 1;
        if (cv == (iconv_t)-1 || iconv(cv, &in, &inl, &out, &outl) == (size_t)-1) {
            out = buf;
            for (unsigned long i = 0; i < n && out < buf + max - 1; i++) *out++ = text[i];
        }
        if (cv != (iconv_t)-1) iconv_close(cv);
        *out = 0;
        len = out - buf;
    } else if (max > 0) buf[0] = 0;
    if (text) XFree(text);
    return len;
}

/* user32: SendMessage. Only WM_GETTEXT has a meaning on X. */
intptr_t SendMessageA(void *h, int msg, intptr_t wParam, void *lParam)
{
    intptr_t r = 0;
    if (msg != 0x0D || !lParam || !begin()) return 0;
    r = window_text(resolve(h), lParam, (int)wParam);
    end();
    return r;
}

/* user32: SendMessageTimeout. A window that exists answers at once. */
intptr_t SendMessageTimeoutA(void *h, int msg, intptr_t wp, intptr_t lp, int flags, int timeout, intptr_t *result)
{
    XWindowAttributes a;
    (void)msg; (void)wp; (void)lp; (void)flags; (void)timeout;
    if (result) *result = 0;
    if (!begin()) return 0;
    int ok = attrs(resolve(h), &a);
    end();
    return ok;
}

int GetWindowRect(void *h, RECT *r)
{
    XWindowAttributes a;
    if (!begin()) return 0;
    int ok = root_rect(resolve(h), &a, r);
    end();
    return ok;
}

int GetWindowInfo(void *h, WINDOWINFO *wi)
{
    XWindowAttributes a;
    if (!begin()) return 0;
    Window w = resolve(h);
    int ok = root_rect(w, &a, &wi->rcWindow);
    if (ok) {
        wi->rcClient.left = wi->rcWindow.left + a.border_width;
        wi->rcClient.top = wi->rcWindow.top + a.border_width;
        wi->rcClient.right = wi->rcClient.left + a.width;
        wi->rcClient.bottom = wi->rcClient.top + a.height;
        wi->dwStyle = style_of(w, &a);
        wi->dwExStyle = state(w)->exstyle;
        wi->dwWindowStatus = 0;
        wi->cxWindowBorders = wi->cyWindowBorders = a.border_width;
        wi->atomWindowType = 0;
        wi->wCreatorVersion = 0;
    }
    end();
    return ok;
}

/* A child's normal position is relative to its parent, a top-level one is in screen coordinates. */
int GetWindowPlacement(void *h, WINDOWPLACEMENT *wp)
{
    XWindowAttributes a;
    if (!begin()) return 0;
    Window w = resolve(h);
    int ok = attrs(w, &a);
    if (ok) {
        wp->flags = 0;
        wp->showCmd = state(w)->minimized ? 2 : 1;
        wp->ptMin.x = wp->ptMin.y = wp->ptMax.x = wp->ptMax.y = -1;
        wp->rcNormal.left = a.x;
        wp->rcNormal.top = a.y;
        wp->rcNormal.right = a.x + a.width + 2 * a.border_width;
        wp->rcNormal.bottom = a.y + a.height + 2 * a.border_width;
    }
    end();
    return ok;
}

static void show(Window w, int cmd)
{
    State *s = state(w);
    if (cmd == 0) XUnmapWindow(d, w);
    else if (cmd == 2 || cmd == 6 || cmd == 7) { s->minimized = 1; XUnmapWindow(d, w); }
    else { s->minimized = 0; XMapWindow(d, w); }
}

int SetWindowPlacement(void *h, const WINDOWPLACEMENT *wp)
{
    XWindowAttributes a;
    if (!begin()) return 0;
    Window w = resolve(h);
    int ok = attrs(w, &a);
    if (ok) {
        int cw = wp->rcNormal.right - wp->rcNormal.left - 2 * a.border_width;
        int ch = wp->rcNormal.bottom - wp->rcNormal.top - 2 * a.border_width;
        XMoveResizeWindow(d, w, wp->rcNormal.left, wp->rcNormal.top, cw > 0 ? cw : 1, ch > 0 ? ch : 1);
        show(w, wp->showCmd);
    }
    end();
    return ok && !failed;
}

int ShowWindow(void *h, int cmd)
{
    XWindowAttributes a;
    if (!begin()) return 0;
    Window w = resolve(h);
    int was = attrs(w, &a) && a.map_state == IsViewable;
    if (w) show(w, cmd);
    end();
    return was;
}

int SetWindowPos(void *h, void *after, int x, int y, int cx, int cy, unsigned int flags)
{
    XWindowAttributes a;
    XWindowChanges ch;
    unsigned int mask = 0;
    if (!begin()) return 0;
    Window w = resolve(h);
    int ok = attrs(w, &a);
    if (ok) {
        intptr_t ia = (intptr_t)after;
        if (!(flags & 2)) { ch.x = x; ch.y = y; mask |= CWX | CWY; }
        if (!(flags & 1)) {
            ch.width = cx - 2 * a.border_width > 0 ? cx - 2 * a.border_width : 1;
            ch.height = cy - 2 * a.border_width > 0 ? cy - 2 * a.border_width : 1;
            mask |= CWWidth | CWHeight;
        }
        if (!(flags & 4)) {
            if (ia == 1) { ch.stack_mode = Below; mask |= CWStackMode; }
            else if (ia == 0 || ia == -1 || ia == -2) { ch.stack_mode = Above; mask |= CWStackMode; }
            else {
                Window s = resolve(after);
                if (s && s != w && parent_of(s) == parent_of(w)) {
                    ch.sibling = s; ch.stack_mode = Below; mask |= CWSibling | CWStackMode;
                }
            }
        }
        if (mask) XConfigureWindow(d, w, mask, &ch);
        if (flags & 0x40) show(w, 5);
        if (flags & 0x80) XUnmapWindow(d, w);
    }
    end();
    return ok && !failed;
}

/* The layered alpha is the window's _NET_WM_WINDOW_OPACITY (see the desktop thread below). */
static void set_opacity(Window w, State *s)
{
    Atom op = XInternAtom(d, "_NET_WM_WINDOW_OPACITY", False);
    if ((s->exstyle & WS_EX_LAYERED) && s->layered && (s->flags & LWA_ALPHA)) {
        unsigned long v = (unsigned long)s->alpha * 0x01010101ul;
        XChangeProperty(d, w, op, XA_CARDINAL, 32, PropModeReplace, (unsigned char *)&v, 1);
    } else XDeleteProperty(d, w, op);
}

int GetWindowLongA(void *h, int index)
{
    XWindowAttributes a;
    int v = 0;
    if (!begin()) return 0;
    Window w = resolve(h);
    if (index == -20) v = state(w)->exstyle;
    else if (index == -16 && attrs(w, &a)) v = style_of(w, &a);
    end();
    return v;
}

int SetWindowLongA(void *h, int index, int value)
{
    int old = 0;
    if (index != -20 || !begin()) return 0;
    Window w = resolve(h);
    State *s = state(w);
    old = s->exstyle;
    s->exstyle = value;
    if (!(value & WS_EX_LAYERED)) s->layered = 0;
    set_opacity(w, s);
    end();
    return old;
}

int GetLayeredWindowAttributes(void *h, uint32_t *key, unsigned char *alpha, uint32_t *flags)
{
    if (!begin()) return 0;
    State *s = state(resolve(h));
    int ok = (s->exstyle & WS_EX_LAYERED) && s->layered;
    if (ok) {
        if (key) *key = s->key;
        if (alpha) *alpha = s->alpha;
        if (flags) *flags = s->flags;
    }
    end();
    return ok;
}

int SetLayeredWindowAttributes(void *h, uint32_t key, unsigned char alpha, uint32_t flags)
{
    if (!begin()) return 0;
    Window w = resolve(h);
    State *s = state(w);
    int ok = (s->exstyle & WS_EX_LAYERED) != 0;
    if (ok) {
        s->key = key; s->alpha = alpha; s->flags = flags; s->layered = 1;
        set_opacity(w, s);
    }
    end();
    return ok;
}

/* Exposes the area so that the program that owns the window paints it again. */
int InvalidateRect(void *h, const RECT *r, int erase)
{
    (void)erase;
    if (!begin()) return 0;
    Window w = (Window)(uintptr_t)h;
    if (r) XClearArea(d, w, r->left, r->top, r->right - r->left, r->bottom - r->top, True);
    else XClearArea(d, w, 0, 0, 0, 0, True);
    end();
    return !failed;
}

int UpdateWindow(void *h)
{
    (void)h;
    if (!begin()) return 0;
    end();
    return 1;
}

int GetWindowThreadProcessId(void *h, int *pid)
{
    if (!begin()) return 0;
    int p = pid_of(resolve(h));
    end();
    if (pid) *pid = p;
    return p;
}

void *GetDC(void *h) { return h ? NULL : SCREEN_DC; }
int ReleaseDC(void *h, void *dc) { (void)h; return dc == SCREEN_DC; }

/* gdi32: GetPixel on the screen's DC reads the root window. */
uint32_t GetPixel(void *dc, int x, int y)
{
    uint32_t c = 0xFFFFFFFFu;
    if (dc != SCREEN_DC || !begin()) return c;
    XImage *img = XGetImage(d, root, x, y, 1, 1, AllPlanes, ZPixmap);
    if (img && !failed) {
        unsigned long p = XGetPixel(img, 0, 0);
        c = ((p >> 16) & 0xFF) | (p & 0xFF00) | ((p & 0xFF) << 16);
    }
    if (img) XDestroyImage(img);
    end();
    return c;
}

/* libgdiplus, already loaded by Mono's System.Drawing: an HDC there is its graphics. */
typedef int (*FromHDC)(void *, void **);
typedef int (*FromScan0)(int, int, int, int, void *, void **);
typedef int (*DrawImageI)(void *, void *, int, int);
typedef int (*Delete)(void *);

static int draw_argb(void *hdc, const uint32_t *px, int w, int h, int x, int y)
{
    static void *lib;
    if (!lib) lib = dlopen("libgdiplus.so.0", RTLD_LAZY);
    if (!lib) lib = dlopen("libgdiplus.so", RTLD_LAZY);
    if (!lib) return 0;
    FromHDC from_hdc = (FromHDC)dlsym(lib, "GdipCreateFromHDC");
    FromScan0 from_scan0 = (FromScan0)dlsym(lib, "GdipCreateBitmapFromScan0");
    DrawImageI draw = (DrawImageI)dlsym(lib, "GdipDrawImageI");
    Delete del_g = (Delete)dlsym(lib, "GdipDeleteGraphics"), del_i = (Delete)dlsym(lib, "GdipDisposeImage");
    void *g = NULL, *bmp = NULL;
    int ok = from_hdc && from_scan0 && draw && del_g && del_i && from_hdc(hdc, &g) == 0 &&
             from_scan0(w, h, w * 4, 0x26200A /* PixelFormat32bppARGB */, (void *)px, &bmp) == 0 &&
             draw(g, bmp, x, y) == 0;
    if (bmp) del_i(bmp);
    if (g) del_g(g);
    return ok;
}

/* user32: PrintWindow draws the whole window, border and parts off the screen included, from the
 * pixmap that holds its top-level window's content; a child is the part of it under the child. */
int PrintWindow(void *h, void *hdc, int flags)
{
    XWindowAttributes a, ta;
    RECT r, t;
    int ok = 0;
    (void)flags;
    if (!begin()) return 0;
    Window w = resolve(h), top = toplevel_of(w);
    if (root_rect(w, &a, &r) && a.map_state == IsViewable && root_rect(top, &ta, &t)) {
        int x0 = r.left > t.left ? r.left - t.left : 0, y0 = r.top > t.top ? r.top - t.top : 0;
        int x1 = (r.right < t.right ? r.right : t.right) - t.left;
        int y1 = (r.bottom < t.bottom ? r.bottom : t.bottom) - t.top;
        Pixmap pix = XCompositeNameWindowPixmap(d, top);
        XImage *img = x1 > x0 && y1 > y0 ? XGetImage(d, pix, x0, y0, x1 - x0, y1 - y0, AllPlanes, ZPixmap) : NULL;
        if (img && !failed) {
            int iw = x1 - x0, ih = y1 - y0;
            uint32_t *px = malloc((size_t)iw * ih * 4);
            for (int y = 0; px && y < ih; y++)
                for (int x = 0; x < iw; x++) px[y * iw + x] = 0xFF000000u | (uint32_t)(XGetPixel(img, x, y) & 0xFFFFFF);
            ok = px && draw_argb(hdc, px, iw, ih, x0 + t.left - r.left, y0 + t.top - r.top);
            free(px);
        }
        if (img) XDestroyImage(img);
        if (pix) XFreePixmap(d, pix);
    }
    end();
    return ok;
}

/* The cursor: XFixes gives its image, hotspot and a serial that serves as its handle. */
int GetCursorInfo(CURSORINFO *ci)
{
    Window r, c;
    int rx, ry, wx, wy;
    unsigned int m;
    if (!begin()) return 0;
    int ok = XQueryPointer(d, root, &r, &c, &rx, &ry, &wx, &wy, &m);
    XFixesCursorImage *img = ok ? XFixesGetCursorImage(d) : NULL;
    if (ok) {
        ci->flags = 1;
        ci->hCursor = (void *)(uintptr_t)(img && img->cursor_serial ? img->cursor_serial : 1);
        ci->pt.x = rx;
        ci->pt.y = ry;
    }
    if (img) XFree(img);
    end();
    return ok;
}

/* ICONINFO: only fIcon and the hotspot are written; no bitmaps are made. */
int GetIconInfo(void *icon, uint32_t *ii)
{
    (void)icon;
    if (!begin()) return 0;
    XFixesCursorImage *img = XFixesGetCursorImage(d);
    if (img) {
        ii[0] = 0;
        ii[1] = img->xhot;
        ii[2] = img->yhot;
        XFree(img);
    }
    end();
    return img != NULL;
}

/* GetIconInfo makes no bitmaps here, so there is nothing to delete: as Windows does for a NULL
 * handle, this answers 0. */
int DeleteObject(void *obj) { (void)obj; return 0; }

int DrawIcon(void *hdc, int x, int y, void *icon)
{
    int ok = 0;
    (void)icon;
    if (!begin()) return 0;
    XFixesCursorImage *img = XFixesGetCursorImage(d);
    if (img) {
        uint32_t *px = malloc((size_t)img->width * img->height * 4);
        for (int i = 0; px && i < img->width * img->height; i++) px[i] = (uint32_t)img->pixels[i];
        ok = px && draw_argb(hdc, px, img->width, img->height, x, y);
        free(px);
        XFree(img);
    }
    end();
    return ok;
}

/* dwmapi: no compositor runs here. */
int DwmIsCompositionEnabled(int *enabled) { if (enabled) *enabled = 0; return 0; }

int DwmGetWindowAttribute(void *h, int attr, RECT *r, int size)
{
    if (attr != 9 || size < (int)sizeof(RECT)) return 0x80070057; /* E_INVALIDARG */
    return GetWindowRect(h, r) ? 0 : 0x80004005;
}

/* shell32: X has no shell icons, so no icon is given. */
void *SHGetFileInfoA(const char *path, int attr, void *info, int size, int flags)
{
    (void)path; (void)attr; (void)info; (void)size; (void)flags;
    return NULL;
}

/*
 * The desktop's own duties, done on a thread of this library since neither a window manager nor a
 * compositor runs here. Windows activates a window that is shown or brought forward: this thread
 * answers the _NET_ACTIVE_WINDOW requests that Mono sends to the root window, so forms get their
 * Activated event, the focus and the top place. A compositor would not draw a fully transparent
 * window (Form.Opacity 0, or a layered window with alpha 0): such a window is taken off the screen
 * while its _NET_WM_WINDOW_OPACITY is 0 and put back when it is not.
 */
static Window faded[256];
static int nfaded;

static void follow_opacity(Display *x, Atom op, Window w)
{
    Atom type;
    int format, i;
    unsigned long n = 0, after;
    unsigned char *v = NULL;
    XWindowAttributes a;
    if (!XGetWindowAttributes(x, w, &a) || failed) return;
    XGetWindowProperty(x, w, op, 0, 1, False, XA_CARDINAL, &type, &format, &n, &after, &v);
    int clear = v && n == 1 && *(unsigned long *)v == 0;
    if (v) XFree(v);
    for (i = 0; i < nfaded && faded[i] != w; i++) {}
    if (clear) {
        if (i == nfaded && nfaded < 256) faded[nfaded++] = w;
        if (a.map_state != IsUnmapped) XUnmapWindow(x, w);
    } else if (i < nfaded) {
        faded[i] = faded[--nfaded];
        XMapWindow(x, w);
    }
}

static void *desktop(void *arg)
{
    (void)arg;
    Display *x = XOpenDisplay(NULL);
    if (!x) return NULL;
    Window r = DefaultRootWindow(x), rr, pp, *c = NULL;
    unsigned int n = 0;
    Atom active = XInternAtom(x, "_NET_ACTIVE_WINDOW", False);
    Atom op = XInternAtom(x, "_NET_WM_WINDOW_OPACITY", False);
    XSelectInput(x, r, SubstructureNotifyMask);
    if (XQueryTree(x, r, &rr, &pp, &c, &n))
        for (unsigned int i = 0; i < n; i++) XSelectInput(x, c[i], PropertyChangeMask);
    if (c) XFree(c);
    for (;;) {
        XEvent e;
        XNextEvent(x, &e);
        pthread_mutex_lock(&lock);
        XSync(x, False);
        failed = 0;
        old_handler = XSetErrorHandler(on_error);
        if (e.type == CreateNotify && e.xcreatewindow.parent == r) {
            XSelectInput(x, e.xcreatewindow.window, PropertyChangeMask);
        } else if (e.type == MapNotify && e.xmap.event == r) {
            follow_opacity(x, op, e.xmap.window);
        } else if (e.type == PropertyNotify && e.xproperty.atom == op) {
            follow_opacity(x, op, e.xproperty.window);
        } else if (e.type == ClientMessage && e.xclient.message_type == active && e.xclient.window != r) {
            long w = (long)e.xclient.window;
            XWindowAttributes a;
            if (XGetWindowAttributes(x, w, &a) && !failed) {
                XChangeProperty(x, r, active, XA_WINDOW, 32, PropModeReplace, (unsigned char *)&w, 1);
                XRaiseWindow(x, w);
                if (a.map_state == IsViewable) XSetInputFocus(x, w, RevertToPointerRoot, CurrentTime);
            }
        }
        XSync(x, False);
        XSetErrorHandler(old_handler);
        pthread_mutex_unlock(&lock);
    }
    return NULL;
}

__attribute__((constructor)) static void start_desktop(void)
{
    pthread_t t;
    if (pthread_create(&t, NULL, desktop, NULL) == 0) pthread_detach(t);
}
