/*
 * Stand-in for the Windows low-level keyboard hook that clsKeyboardHooker installs through
 * mdlWindowAPIs: user32 SetWindowsHookExA (WH_KEYBOARD_LL only), UnhookWindowsHookEx,
 * CallNextHookEx and kernel32 GetModuleHandleA. Built into the same library as winapi.c.
 *
 * Each hook is a thread with its own two X connections (RECORD needs one for control and one
 * for data) that records the X server's key device events with the RECORD extension and calls
 * the hook procedure with HC_ACTION, WM_KEYDOWN/WM_KEYUP (WM_SYSKEYDOWN/WM_SYSKEYUP while Alt is
 * held without Ctrl) and a KBDLLHOOKSTRUCT whose vkCode is the Windows virtual-key code of the
 * key's unshifted keysym. The procedure runs on that thread, as Windows never does: the caller
 * moves its work to its own thread. UnhookWindowsHookEx stops and joins the thread.
 *
 * Windows keeps one keyboard state for all programs, while Mono follows Shift, Ctrl and Alt only
 * from the key events that reach its own windows: a modifier press or release that goes to another
 * program's window is also sent to a window of this process (XSendEvent), so that
 * Control.ModifierKeys stays in step.
 */
#include <X11/Xlib.h>
#include <X11/XKBlib.h>
#include <X11/Xproto.h>
#include <X11/keysym.h>
#include <X11/extensions/record.h>
#include <poll.h>
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include <unistd.h>

#define WH_KEYBOARD_LL 13
#define HC_ACTION 0
#define WM_KEYDOWN 0x100
#define WM_KEYUP 0x101
#define WM_SYSKEYDOWN 0x104
#define WM_SYSKEYUP 0x105
#define LLKHF_ALTDOWN 0x20
#define LLKHF_UP 0x80

typedef struct { uint32_t vkCode, scanCode, flags, time; uintptr_t dwExtraInfo; } KBDLLHOOKSTRUCT;
typedef intptr_t (*HOOKPROC)(int nCode, uintptr_t wParam, intptr_t lParam);

typedef struct Hook {
    HOOKPROC proc;
    pthread_t thread;
    volatile int stop;
    int ready; /* 0 starting, 1 running, -1 failed */
    pthread_mutex_t m;
    pthread_cond_t c;
    Display *ctrl, *data; /* used by the hook's thread only */
    struct Hook *next;
} Hook;

static pthread_mutex_t hooks_lock = PTHREAD_MUTEX_INITIALIZER;
static Hook *hooks;

static uint32_t vk_of(KeySym s, KeySym shifted, int numlock)
{
    if (numlock && shifted >= XK_KP_0 && shifted <= XK_KP_9) return 0x60 + (uint32_t)(shifted - XK_KP_0);
    if (numlock && shifted == XK_KP_Decimal) return 0x6E;
    if (s >= XK_a && s <= XK_z) return 0x41 + (uint32_t)(s - XK_a);
    if (s >= XK_A && s <= XK_Z) return 0x41 + (uint32_t)(s - XK_A);
    if (s >= XK_0 && s <= XK_9) return 0x30 + (uint32_t)(s - XK_0);
    if (s >= XK_F1 && s <= XK_F24) return 0x70 + (uint32_t)(s - XK_F1);
    if (s >= XK_KP_0 && s <= XK_KP_9) return 0x60 + (uint32_t)(s - XK_KP_0);
    switch (s) {
    case XK_BackSpace: return 0x08;
    case XK_Tab: case XK_ISO_Left_Tab: return 0x09;
    case XK_KP_Begin: return 0x0C;
    case XK_Return: case XK_KP_Enter: return 0x0D;
    case XK_Pause: return 0x13;
    case XK_Caps_Lock: return 0x14;
    case XK_Escape: return 0x1B;
    case XK_space: return 0x20;
    case XK_Prior: case XK_KP_Prior: return 0x21;
    case XK_Next: case XK_KP_Next: return 0x22;
    case XK_End: case XK_KP_End: return 0x23;
    case XK_Home: case XK_KP_Home: return 0x24;
    case XK_Left: case XK_KP_Left: return 0x25;
    case XK_Up: case XK_KP_Up: return 0x26;
    case XK_Right: case XK_KP_Right: return 0x27;
    case XK_Down: case XK_KP_Down: return 0x28;
    case XK_Print: case XK_Sys_Req: return 0x2C;
    case XK_Insert: case XK_KP_Insert: return 0x2D;
    case XK_Delete: case XK_KP_Delete: return 0x2E;
    case XK_Super_L: return 0x5B;
    case XK_Super_R: return 0x5C;
    case XK_Menu: return 0x5D;
    case XK_KP_Multiply: return 0x6A;
    case XK_KP_Add: return 0x6B;
    case XK_KP_Separator: return 0x6C;
    case XK_KP_Subtract: return 0x6D;
    case XK_KP_Decimal: return 0x6E;
    case XK_KP_Divide: return 0x6F;
    case XK_Num_Lock: return 0x90;
    case XK_Scroll_Lock: return 0x91;
    case XK_Shift_L: return 0xA0;
    case XK_Shift_R: return 0xA1;
    case XK_Control_L: return 0xA2;
    case XK_Control_R: return 0xA3;
    case XK_Alt_L: case XK_Meta_L: return 0xA4;
    case XK_Alt_R: case XK_Meta_R: case XK_ISO_Level3_Shift: return 0xA5;
    case XK_semicolon: return 0xBA;
    case XK_equal: case XK_plus: return 0xBB;
    case XK_comma: return 0xBC;
    case XK_minus: return 0xBD;
    case XK_period: return 0xBE;
    case XK_slash: return 0xBF;
    case XK_grave: return 0xC0;
    case XK_bracketleft: return 0xDB;
    case XK_backslash: return 0xDC;
    case XK_bracketright: return 0xDD;
    case XK_apostrophe: return 0xDE;
    }
    return 0;
}

int pid_on(Display *x, Window w); /* winapi.c */

/* Hands a modifier key event that went to another program's window to a window of this process. */
static void share_modifier(Display *x, int type, KeyCode code, unsigned int state, Time time)
{
    Window root = DefaultRootWindow(x), focus, r, p, *c = NULL;
    int revert, i;
    unsigned int n = 0, m;
    XGetInputFocus(x, &focus, &revert);
    if (focus == PointerRoot) XQueryPointer(x, root, &r, &focus, &i, &i, &i, &i, &m);
    if (focus > PointerRoot && pid_on(x, focus) == getpid()) return;
    if (XQueryTree(x, root, &r, &p, &c, &n))
        for (unsigned int k = 0; k < n; k++)
            if (pid_on(x, c[k]) == getpid()) {
                XKeyEvent e = { type, 0, True, x, c[k], root, None, time, 0, 0, 0, 0, state, code, True };
                XSendEvent(x, c[k], False, NoEventMask, (XEvent *)&e);
                XFlush(x);
                break;
            }
    if (c) XFree(c);
}

static void on_record(XPointer arg, XRecordInterceptData *r)
{
    Hook *h = (Hook *)arg;
    if (r->category == XRecordFromServer && r->data) {
        xEvent *ev = (xEvent *)r->data;
        int type = ev->u.u.type & 0x7f;
        if (type == KeyPress || type == KeyRelease) {
            KeyCode code = ev->u.u.detail;
            unsigned int state = ev->u.keyButtonPointer.state;
            KeySym s = XkbKeycodeToKeysym(h->ctrl, code, 0, 0);
            KeySym shifted = XkbKeycodeToKeysym(h->ctrl, code, 0, 1);
            KBDLLHOOKSTRUCT k = { vk_of(s, shifted, (state & Mod2Mask) != 0), (uint32_t)(code - 8) & 0xff, 0,
                                  ev->u.keyButtonPointer.time, 0 };
            int alt = (state & Mod1Mask) != 0 && (state & ControlMask) == 0;
            if (k.vkCode >= 0xA0 && k.vkCode <= 0xA5) share_modifier(h->ctrl, type, code, state, k.time);
            if (k.vkCode) {
                if (alt) k.flags |= LLKHF_ALTDOWN;
                if (type == KeyRelease) k.flags |= LLKHF_UP;
                h->proc(HC_ACTION, type == KeyPress ? (alt ? WM_SYSKEYDOWN : WM_KEYDOWN) : (alt ? WM_SYSKEYUP : WM_KEYUP),
                        (intptr_t)&k);
            }
        }
    }
    XRecordFreeData(r);
}

static void started(Hook *h, int ready)
{
    pthread_mutex_lock(&h->m);
    h->ready = ready;
    pthread_cond_signal(&h->c);
    pthread_mutex_unlock(&h->m);
}

static void *watch(void *arg)
{
    Hook *h = (Hook *)arg;
    Display *ctrl = h->ctrl = XOpenDisplay(NULL);
    XRecordContext ctx = 0;
    XRecordRange *range = NULL;
    XRecordClientSpec all = XRecordAllClients;
    int major, minor;
    h->data = ctrl ? XOpenDisplay(NULL) : NULL;
    if (h->data && XRecordQueryVersion(ctrl, &major, &minor) && (range = XRecordAllocRange())) {
        range->device_events.first = KeyPress;
        range->device_events.last = KeyRelease;
        ctx = XRecordCreateContext(ctrl, 0, &all, 1, &range, 1);
        XFree(range);
        XSync(ctrl, False);
    }
    if (!ctx || !XRecordEnableContextAsync(h->data, ctx, on_record, (XPointer)h)) {
        if (ctx) XRecordFreeContext(ctrl, ctx);
        if (h->data) XCloseDisplay(h->data);
        if (ctrl) XCloseDisplay(ctrl);
        started(h, -1);
        return NULL;
    }
    started(h, 1);
    struct pollfd p = { ConnectionNumber(h->data), POLLIN, 0 };
    while (!h->stop) {
        poll(&p, 1, 20);
        XRecordProcessReplies(h->data);
    }
    XRecordDisableContext(ctrl, ctx);
    XRecordFreeContext(ctrl, ctx);
    XSync(ctrl, False);
    XCloseDisplay(h->data);
    XCloseDisplay(ctrl);
    return NULL;
}

void *SetWindowsHookExA(int idHook, HOOKPROC proc, void *hMod, uint32_t threadId)
{
    (void)hMod; (void)threadId;
    if (idHook != WH_KEYBOARD_LL || !proc) return NULL;
    Hook *h = calloc(1, sizeof(Hook));
    if (!h) return NULL;
    h->proc = proc;
    pthread_mutex_init(&h->m, NULL);
    pthread_cond_init(&h->c, NULL);
    if (pthread_create(&h->thread, NULL, watch, h) != 0) { free(h); return NULL; }
    pthread_mutex_lock(&h->m);
    while (h->ready == 0) pthread_cond_wait(&h->c, &h->m);
    pthread_mutex_unlock(&h->m);
    if (h->ready < 0) {
        pthread_join(h->thread, NULL);
        free(h);
        return NULL;
    }
    pthread_mutex_lock(&hooks_lock);
    h->next = hooks;
    hooks = h;
    pthread_mutex_unlock(&hooks_lock);
    return h;
}

int UnhookWindowsHookEx(void *hhk)
{
    Hook **p, *h = NULL;
    pthread_mutex_lock(&hooks_lock);
    for (p = &hooks; *p; p = &(*p)->next)
        if (*p == hhk) { h = *p; *p = h->next; break; }
    pthread_mutex_unlock(&hooks_lock);
    if (!h) return 0;
    h->stop = 1;
    pthread_join(h->thread, NULL);
    free(h);
    return 1;
}

intptr_t CallNextHookEx(void *hhk, int nCode, uintptr_t wParam, intptr_t lParam)
{
    (void)hhk; (void)nCode; (void)wParam; (void)lParam;
    return 0;
}

/* Any module name gives the same pseudo handle: only non-NULL matters to the callers. */
void *GetModuleHandleA(const char *lpModuleName)
{
    (void)lpModuleName;
    return (void *)0x400000;
}
