/* Stand-in for user32.dll on X11: the entry points CTxt, CCmb, CButton (keybd_event), PHARDISPMAIN
 * and PharDispWindowSel (window picking, rectangles, title, move/resize, screen DC) call, plus those
 * PSCapt uses. Mono's Control.Handle is an X window id, so HWNDs are X window ids; a WinForms form's
 * Handle is its client window, whose parent is the top-level window holding the title.
 * Sizes follow the Declares: HWND arguments read as 32 bits (Integer or IntPtr), HWND/HDC and
 * "As Long" results pointer-sized, BOOL 32-bit, SHORT 16-bit. */
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>
#include <X11/keysym.h>
#include <X11/extensions/XTest.h>
#include <X11/extensions/XInput2.h>
#include <dlfcn.h>
#include <pthread.h>
#include <malloc.h>
#include <stdint.h>
#include <string.h>
#include <sys/mman.h>

typedef struct { int32_t left, top, right, bottom; } RECT;
typedef struct { int32_t x, y; } POINT;

static Display *dpy;
static Window root;
static int xi_opcode = -1;
static int pressed_since[8];      /* button pressed since the last GetAsyncKeyState call */
static int x_failed;
static XErrorHandler prev_handler;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;   /* PSCapt may call from its own thread */

static int on_error(Display *d, XErrorEvent *e)
{
    if (d == dpy) { x_failed = 1; return 0; }
    return prev_handler ? prev_handler(d, e) : 0;
}

/* Every call runs between enter() and leave(): our own connection, synchronous, with X errors
 * (a stale window id) turned into a failed call instead of an exit. */
static int enter(void)
{
    pthread_mutex_lock(&lock);
    if (!dpy) {
        dpy = XOpenDisplay(NULL);
        if (!dpy) { pthread_mutex_unlock(&lock); return 0; }
        XSynchronize(dpy, True);
        root = DefaultRootWindow(dpy);
    }
    x_failed = 0;
    prev_handler = XSetErrorHandler(on_error);
    return 1;
}

static void leave(void)
{
    XSync(dpy, False);
    XSetErrorHandler(prev_handler);
    pthread_mutex_unlock(&lock);
}

static Window parent_of(Window w)
{
    Window r, p = 0, *kids = NULL;
    unsigned int n;
    if (!XQueryTree(dpy, w, &r, &p, &kids, &n)) return 0;
    if (kids) XFree(kids);
    return p;
}

static int has_prop(Window w, const char *name)
{
    Atom a = XInternAtom(dpy, name, True), type = None;
    int fmt;
    unsigned long n, after;
    unsigned char *data = NULL;
    if (a == None) return 0;
    if (XGetWindowProperty(dpy, w, a, 0, 0, False, AnyPropertyType, &type, &fmt, &n, &after, &data) != Success)
        return 0;
    if (data) XFree(data);
    return type != None;
}

/* The window a HWND stands for as Windows sees it (title bar and frame included): a form's client
 * window stands for its top-level parent; under a window manager, the frame. Controls stand for
 * themselves. */
static Window outer(Window w)
{
    Window p = parent_of(w);
    if (!p || p == root) return w;
    if (has_prop(w, "WM_STATE")) return p == root ? w : outer(p);
    if (has_prop(p, "WM_STATE")) return outer(p);
    if (parent_of(p) == root) return p;
    return w;
}

/* Below a window manager's frame, the managed client (the one with WM_STATE). */
static Window client_of(Window w)
{
    Window r, p, *kids = NULL;
    unsigned int n, i;
    Window found = 0;
    if (has_prop(w, "WM_STATE")) return w;
    if (!XQueryTree(dpy, w, &r, &p, &kids, &n)) return 0;
    for (i = 0; i < n && !found; i++) found = client_of(kids[i]);
    if (kids) XFree(kids);
    return found;
}

static int outer_rect(Window w, int *x, int *y, int *cx, int *cy)
{
    XWindowAttributes a;
    Window child;
    w = outer(w);
    if (x_failed || !XGetWindowAttributes(dpy, w, &a)) return 0;
    if (!XTranslateCoordinates(dpy, w, root, 0, 0, x, y, &child)) return 0;
    *x -= a.border_width; *y -= a.border_width;
    *cx = a.width + 2 * a.border_width; *cy = a.height + 2 * a.border_width;
    return !x_failed;
}

intptr_t GetDesktopWindow(void)
{
    if (!enter()) return 0;
    leave();
    return (intptr_t)(uint32_t)root;
}

/* The top-level window under a screen point (the one holding the title), 0 if only the desktop. */
intptr_t WindowFromPoint(int32_t px, int32_t py)
{
    Window r, p, *kids = NULL, hit = 0;
    unsigned int n;
    int i;
    if (!enter()) return 0;
    if (XQueryTree(dpy, root, &r, &p, &kids, &n)) {
        for (i = (int)n - 1; i >= 0 && !hit; i--) {   /* top of the stack first */
            XWindowAttributes a;
            if (!XGetWindowAttributes(dpy, kids[i], &a) || a.map_state != IsViewable || a.class != InputOutput)
                continue;
            if (px >= a.x && py >= a.y && px < a.x + a.width + 2 * a.border_width && py < a.y + a.height + 2 * a.border_width) {
                Window c = client_of(kids[i]);
                hit = c ? c : kids[i];
            }
        }
        if (kids) XFree(kids);
    }
    leave();
    return x_failed ? 0 : (intptr_t)(uint32_t)hit;
}

int64_t GetWindowRect(int32_t hwnd, RECT *rc)
{
    int x, y, cx, cy, ok;
    if (!enter()) return 0;
    ok = outer_rect((Window)(uint32_t)hwnd, &x, &y, &cx, &cy);
    leave();
    if (!ok || x_failed) return 0;
    rc->left = x; rc->top = y; rc->right = x + cx; rc->bottom = y + cy;
    return 1;
}

/* Outer position and size, like Windows: a frame's extra size is taken off the client's. */
int32_t MoveWindow(int32_t hwnd, int32_t x, int32_t y, int32_t cx, int32_t cy, int32_t repaint)
{
    Window w = (Window)(uint32_t)hwnd, o, target;
    XWindowAttributes a, ta;
    if (!enter()) return 0;
    o = outer(w);
    target = client_of(o);
    if (!target) target = o;
    if (XGetWindowAttributes(dpy, o, &a) && XGetWindowAttributes(dpy, target, &ta)) {
        int dw = (a.width + 2 * a.border_width) - ta.width, dh = (a.height + 2 * a.border_width) - ta.height;
        if (cx - dw < 1) cx = dw + 1;
        if (cy - dh < 1) cy = dh + 1;
        XMoveResizeWindow(dpy, target, x, y, cx - dw, cy - dh);
    }
    leave();
    (void)repaint;
    return !x_failed;
}

static int read_text(Window w, char *buf, int max)
{
    Atom utf8 = XInternAtom(dpy, "UTF8_STRING", False), type;
    Atom net = XInternAtom(dpy, "_NET_WM_NAME", False);
    int fmt, len = -1;
    unsigned long n, after;
    unsigned char *data = NULL;
    if (XGetWindowProperty(dpy, w, net, 0, 1024, False, utf8, &type, &fmt, &n, &after, &data) == Success && data && type == utf8) {
        len = (int)n;
    } else {
        if (data) XFree(data);
        data = NULL;
        XTextProperty tp;
        if (XGetWMName(dpy, w, &tp) && tp.value) { data = tp.value; len = (int)tp.nitems; }
    }
    if (len >= 0) {
        if (len > max - 1) len = max - 1;
        memcpy(buf, data, len);
        buf[len] = 0;
    }
    if (data) XFree(data);
    return len;
}

/* ANSI buffer filled in place; returns the characters copied, 0 if none. */
int64_t GetWindowTextA(int32_t hwnd, char *buf, int32_t max)
{
    Window w = (Window)(uint32_t)hwnd;
    int len = -1;
    if (!buf || max <= 0) return 0;
    buf[0] = 0;
    if (!enter()) return 0;
    len = read_text(w, buf, max);
    if (len < 0 && !x_failed) {
        Window o = outer(w), c = client_of(o);
        if (c && c != w) len = read_text(c, buf, max);
        if (len < 0 && o != w && !x_failed) len = read_text(o, buf, max);
    }
    leave();
    if (len < 0 || x_failed) { buf[0] = 0; return 0; }
    return len;
}

int64_t GetCursorPos(POINT *pt)
{
    Window r, c;
    int rx, ry, wx, wy, ok;
    unsigned int mask;
    if (!enter()) return 0;
    ok = XQueryPointer(dpy, root, &r, &c, &rx, &ry, &wx, &wy, &mask);
    leave();
    if (!ok) return 0;
    pt->x = rx; pt->y = ry;
    return 1;
}

/* Mouse buttons (VK_LBUTTON 1, VK_RBUTTON 2, VK_MBUTTON 4): &H8000 while down, bit 0 if pressed
 * since the previous call (seen through XInput2 raw events), as Windows reports them. */
int16_t GetAsyncKeyState(int32_t vkey)
{
    static const int button_of[] = { 0, 1, 3, 0, 2 };
    static const unsigned int mask_of[] = { 0, Button1Mask, Button3Mask, 0, Button2Mask };
    Window r, c;
    int rx, ry, wx, wy, b;
    unsigned int mask = 0;
    int16_t state = 0;
    if (vkey < 1 || vkey > 4 || !button_of[vkey]) return 0;
    if (!enter()) return 0;
    if (xi_opcode == -1) {      /* from the first call on, button presses are counted */
        int ev, err;
        if (XQueryExtension(dpy, "XInputExtension", &xi_opcode, &ev, &err)) {
            unsigned char bits[XIMaskLen(XI_LASTEVENT)] = {0};
            XIEventMask m = { XIAllMasterDevices, sizeof bits, bits };
            XISetMask(bits, XI_RawButtonPress);
            XISelectEvents(dpy, root, &m, 1);
        } else xi_opcode = -2;
    }
    while (XPending(dpy)) {
        XEvent ev;
        XNextEvent(dpy, &ev);
        if (ev.type == GenericEvent && ev.xcookie.extension == xi_opcode && XGetEventData(dpy, &ev.xcookie)) {
            if (ev.xcookie.evtype == XI_RawButtonPress) {
                XIRawEvent *raw = ev.xcookie.data;
                if (raw->detail > 0 && raw->detail < 8) pressed_since[raw->detail] = 1;
            }
            XFreeEventData(dpy, &ev.xcookie);
        }
    }
    XQueryPointer(dpy, root, &r, &c, &rx, &ry, &wx, &wy, &mask);
    leave();
    b = button_of[vkey];
    if (mask & mask_of[vkey]) state |= 0x8000;
    if (pressed_since[b]) state |= 1;
    pressed_since[b] = 0;
    return state;
}

/* Raises the top-level window and gives it the keyboard; returns the previous focus window. */
intptr_t SetActiveWindow(int32_t hwnd)
{
    Window w = (Window)(uint32_t)hwnd, prev = 0, top, c;
    int revert;
    if (!enter()) return 0;
    XGetInputFocus(dpy, &prev, &revert);
    top = outer(w);
    c = client_of(top);
    XRaiseWindow(dpy, top);
    XSetInputFocus(dpy, c ? c : top, RevertToParent, CurrentTime);
    leave();
    if (x_failed) return 0;
    return prev > PointerRoot ? (intptr_t)(uint32_t)prev : 0;
}

/* VK_TAB and VK_SHIFT (the keys the controls send) through XTest; flag 2 is KEYEVENTF_KEYUP. */
void keybd_event(uint8_t vk, uint8_t scan, int32_t flags, int32_t extra)
{
    KeySym ks;
    KeyCode kc;
    switch (vk) {
    case 0x09: ks = XK_Tab; break;
    case 0x10: ks = XK_Shift_L; break;
    default: return;
    }
    if (!enter()) return;
    kc = XKeysymToKeycode(dpy, ks);
    if (kc) XTestFakeKeyEvent(dpy, kc, !(flags & 2), CurrentTime);
    leave();
    (void)scan; (void)extra;
}

/* A device context for System.Drawing's Graphics.FromHdc, which (libgdiplus's GdipCreateFromHDC)
 * takes it as a GDI+ graphics of an X drawable: one made by GdipCreateFromXDrawable_linux for
 * the window, copied below 2 GB because the Declare returns the DC As Integer. It is kept for the
 * next GetDC of the same window, as a class DC is on Windows. */
static void *dc;
static Window dc_win;

intptr_t GetDC(intptr_t hwnd)
{
    typedef int (*create_fn)(Drawable, Display *, void **);
    Window w;
    void *lib, *g = NULL, *low;
    create_fn create;
    if (!enter()) return 0;
    w = hwnd ? (Window)hwnd : root;
    if (!dc || dc_win != w) {
        lib = dlopen("libgdiplus.so.0", RTLD_NOW | RTLD_GLOBAL);
        if (!lib) lib = dlopen("libgdiplus.so", RTLD_NOW | RTLD_GLOBAL);
        create = lib ? (create_fn)dlsym(lib, "GdipCreateFromXDrawable_linux") : NULL;
        if (create && create(w, dpy, &g) == 0 && g) {
            size_t size = malloc_usable_size(g);
            low = mmap(NULL, size, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
            if (low != MAP_FAILED) {
                memcpy(low, g, size);
                dc = low;
                dc_win = w;
            }
        }
    }
    leave();
    return dc && dc_win == w ? (intptr_t)dc : 0;
}

/* 1 for the DC GetDC gave for the window (it stays kept), 0 for any other. */
int64_t ReleaseDC(int32_t hwnd, intptr_t hdc)
{
    return dc && hdc == (intptr_t)dc && dc_win == (hwnd ? (Window)(uint32_t)hwnd : root);
}

/* Clears (rx,ry,cx,cy) in root coordinates on w and every window below it, each sending itself
 * an Expose so its owner repaints. */
static void expose_tree(Window w, int wx, int wy, int rx, int ry, int cx, int cy)
{
    XWindowAttributes a;
    Window r, p, *kids = NULL;
    unsigned int n, i;
    if (!XGetWindowAttributes(dpy, w, &a) || a.map_state != IsViewable || a.class != InputOutput) return;
    if (rx + cx <= wx || ry + cy <= wy || rx >= wx + a.width || ry >= wy + a.height) return;
    XClearArea(dpy, w, rx - wx, ry - wy, cx, cy, True);
    if (!XQueryTree(dpy, w, &r, &p, &kids, &n)) return;
    for (i = 0; i < n; i++) {
        XWindowAttributes k;
        if (XGetWindowAttributes(dpy, kids[i], &k))
            expose_tree(kids[i], wx + k.x + k.border_width, wy + k.y + k.border_width, rx, ry, cx, cy);
    }
    if (kids) XFree(kids);
}

/* With no window (the desktop), every window over the rectangle repaints it, as on Windows. */
int32_t InvalidateRect(intptr_t hwnd, const RECT *rc, int32_t erase)
{
    int x = 0, y = 0, cx, cy;
    if (!enter()) return 0;
    cx = DisplayWidth(dpy, DefaultScreen(dpy));
    cy = DisplayHeight(dpy, DefaultScreen(dpy));
    if (rc) { x = rc->left; y = rc->top; cx = rc->right - rc->left; cy = rc->bottom - rc->top; }
    if (cx > 0 && cy > 0) {
        if (!hwnd) {
            /* 2 pixels more each side: the selector's 2-pixel pen straddles the rectangle's edge,
             * and what it draws outside would stay on the screen */
            expose_tree(root, 0, 0, x - 2, y - 2, cx + 4, cy + 4);
        } else {
            XClearArea(dpy, (Window)hwnd, x, y, cx, cy, True);
        }
    }
    leave();
    (void)erase;
    return !x_failed;
}
