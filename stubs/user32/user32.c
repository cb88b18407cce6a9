/* Stand-in for Windows' user32.dll, which can't be had here: built as libuser32.so beside LanbeLio.exe.
 * It does over X11 what LanbeLio's P/Invokes ask. Clipboard listeners hear of a new owner of CLIPBOARD
 * (XFixes) as WM_CLIPBOARDUPDATE; hotkeys are keys grabbed on the root window, heard as WM_HOTKEY. A
 * message goes to a Mono window as a ClientMessage of the atom "_SWF_PostMessageAtom", which Mono's
 * X11 driver turns into a posted window message. As in Windows, a destroyed window loses its hotkeys
 * and its clipboard listening. */
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>
#include <X11/extensions/Xfixes.h>
#include <pthread.h>
#include <poll.h>
#include <stdint.h>

#define WM_HOTKEY 0x0312
#define WM_CLIPBOARDUPDATE 0x031D
#define MAX_ENTRIES 32

typedef struct { intptr_t hwnd; int id; unsigned vk, mods; KeyCode code; unsigned state; } HotKey;

static Display *dpy;
static int fixes_event;
static intptr_t listeners[MAX_ENTRIES];
static HotKey hotkeys[MAX_ENTRIES];
static pthread_once_t once = PTHREAD_ONCE_INIT;
static int grab_failed;
/* NumLock and CapsLock must not stop a hotkey. */
static const unsigned lock_masks[] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };

static void grab(HotKey *key, int on);

static void post_message(intptr_t hwnd, long msg, long wparam, long lparam)
{
    XEvent ev = { 0 };
    ev.xclient.type = ClientMessage;
    ev.xclient.window = (Window)hwnd;
    ev.xclient.message_type = XInternAtom(dpy, "_SWF_PostMessageAtom", False);
    ev.xclient.format = 32;
    ev.xclient.data.l[0] = hwnd;
    ev.xclient.data.l[1] = msg;
    ev.xclient.data.l[2] = wparam;
    ev.xclient.data.l[3] = lparam;
    XSendEvent(dpy, (Window)hwnd, False, NoEventMask, &ev);
    XFlush(dpy);
}

static void *event_loop(void *unused)
{
    struct pollfd pfd = { ConnectionNumber(dpy), POLLIN, 0 };
    for (;;) {
        poll(&pfd, 1, 100);
        XLockDisplay(dpy);
        while (XPending(dpy)) {
            XEvent ev;
            XNextEvent(dpy, &ev);
            if (ev.type == fixes_event + XFixesSelectionNotify) {
                for (int i = 0; i < MAX_ENTRIES; i++)
                    if (listeners[i]) post_message(listeners[i], WM_CLIPBOARDUPDATE, 0, 0);
            } else if (ev.type == DestroyNotify) {
                for (int i = 0; i < MAX_ENTRIES; i++) {
                    if (listeners[i] == (intptr_t)ev.xdestroywindow.window) listeners[i] = 0;
                    if (hotkeys[i].hwnd == (intptr_t)ev.xdestroywindow.window) grab(&hotkeys[i], 0), hotkeys[i].hwnd = 0;
                }
            } else if (ev.type == KeyPress) {
                unsigned state = ev.xkey.state & ~(LockMask | Mod2Mask);
                for (int i = 0; i < MAX_ENTRIES; i++)
                    if (hotkeys[i].hwnd && hotkeys[i].code == ev.xkey.keycode && hotkeys[i].state == state)
                        post_message(hotkeys[i].hwnd, WM_HOTKEY, hotkeys[i].id, (hotkeys[i].vk << 16) | hotkeys[i].mods);
            }
        }
        XUnlockDisplay(dpy);
    }
    return NULL;
}

static void start(void)
{
    int error_base;
    pthread_t thread;
    dpy = XOpenDisplay(NULL);
    if (!dpy) return;
    if (XFixesQueryExtension(dpy, &fixes_event, &error_base))
        XFixesSelectSelectionInput(dpy, DefaultRootWindow(dpy), XInternAtom(dpy, "CLIPBOARD", False),
                                   XFixesSetSelectionOwnerNotifyMask);
    XFlush(dpy);
    pthread_create(&thread, NULL, event_loop, NULL);
}

static int connected(void)
{
    pthread_once(&once, start);
    return dpy != NULL;
}

int AddClipboardFormatListener(intptr_t hwnd)
{
    if (!connected()) return 0;
    XLockDisplay(dpy);
    int done = 0;
    for (int i = 0; i < MAX_ENTRIES && !done; i++)
        if (!listeners[i]) listeners[i] = hwnd, done = 1;
    XSelectInput(dpy, (Window)hwnd, StructureNotifyMask);
    XFlush(dpy);
    XUnlockDisplay(dpy);
    return done;
}

int RemoveClipboardFormatListener(intptr_t hwnd)
{
    if (!connected()) return 0;
    int done = 0;
    XLockDisplay(dpy);
    for (int i = 0; i < MAX_ENTRIES; i++)
        if (listeners[i] == hwnd) listeners[i] = 0, done = 1;
    XUnlockDisplay(dpy);
    return done;
}

static int on_grab_error(Display *d, XErrorEvent *e)
{
    grab_failed = 1;
    return 0;
}

/* Windows' virtual-key codes of letters and digits are their ASCII codes; F1 is 0x70. */
static KeySym keysym_of(unsigned vk)
{
    if (vk >= 'A' && vk <= 'Z') return XK_a + (vk - 'A');
    if (vk >= '0' && vk <= '9') return XK_0 + (vk - '0');
    if (vk >= 0x70 && vk <= 0x87) return XK_F1 + (vk - 0x70);
    return NoSymbol;
}

static void grab(HotKey *key, int on)
{
    Window root = DefaultRootWindow(dpy);
    for (int i = 0; i < 4; i++) {
        if (on) XGrabKey(dpy, key->code, key->state | lock_masks[i], root, False, GrabModeAsync, GrabModeAsync);
        else XUngrabKey(dpy, key->code, key->state | lock_masks[i], root);
    }
}

/* Modifiers: 1 Alt, 2 Control, 4 Shift, 8 Windows key. */
int RegisterHotKey(intptr_t hwnd, int id, unsigned mods, unsigned vk)
{
    KeySym sym = keysym_of(vk);
    if (!connected() || sym == NoSymbol) return 0;
    HotKey key = { hwnd, id, vk, mods, XKeysymToKeycode(dpy, sym),
                   (mods & 1 ? Mod1Mask : 0) | (mods & 2 ? ControlMask : 0) | (mods & 4 ? ShiftMask : 0) | (mods & 8 ? Mod4Mask : 0) };
    int slot = -1;
    XLockDisplay(dpy);
    for (int i = MAX_ENTRIES - 1; i >= 0; i--) {
        if (!hotkeys[i].hwnd) slot = i;
        else if (hotkeys[i].code == key.code && hotkeys[i].state == key.state) slot = -2;
    }
    if (slot >= 0) {
        XSync(dpy, False);
        grab_failed = 0;
        int (*previous)(Display *, XErrorEvent *) = XSetErrorHandler(on_grab_error);
        grab(&key, 1);
        XSync(dpy, False);
        XSetErrorHandler(previous);
        if (grab_failed) grab(&key, 0), slot = -1;
        else hotkeys[slot] = key, XSelectInput(dpy, (Window)hwnd, StructureNotifyMask);
        XFlush(dpy);
    }
    XUnlockDisplay(dpy);
    return slot >= 0;
}

int UnregisterHotKey(intptr_t hwnd, int id)
{
    if (!connected()) return 0;
    int done = 0;
    XLockDisplay(dpy);
    for (int i = 0; i < MAX_ENTRIES; i++)
        if (hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            grab(&hotkeys[i], 0);
            hotkeys[i].hwnd = 0;
            done = 1;
        }
    XFlush(dpy);
    XUnlockDisplay(dpy);
    return done;
}

/* The window that has the input focus; with the focus following the pointer, the top-level
 * window under the pointer. */
intptr_t GetForegroundWindow(void)
{
    Window focus, root;
    int revert, x, y, wx, wy;
    unsigned mask;
    if (!connected()) return 0;
    XLockDisplay(dpy);
    XGetInputFocus(dpy, &focus, &revert);
    if (focus == PointerRoot)
        XQueryPointer(dpy, DefaultRootWindow(dpy), &root, &focus, &x, &y, &wx, &wy, &mask);
    XUnlockDisplay(dpy);
    return focus == PointerRoot ? 0 : (intptr_t)focus;
}

/* The process id in _NET_WM_PID of the window or of its nearest parent that has one. */
unsigned GetWindowThreadProcessId(intptr_t hwnd, unsigned *pid)
{
    Window window = (Window)hwnd, root, parent, *children;
    unsigned count;
    unsigned long found = 0;
    if (!connected()) return 0;
    XLockDisplay(dpy);
    Atom net_wm_pid = XInternAtom(dpy, "_NET_WM_PID", False);
    while (window && !found) {
        Atom type;
        int format;
        unsigned long items, rest;
        unsigned char *data = NULL;
        if (XGetWindowProperty(dpy, window, net_wm_pid, 0, 1, False, XA_CARDINAL, &type, &format,
                               &items, &rest, &data) == Success && data) {
            if (items == 1) found = *(unsigned long *)data;
            XFree(data);
        }
        if (found || !XQueryTree(dpy, window, &root, &parent, &children, &count)) break;
        if (children) XFree(children);
        window = parent == root ? 0 : parent;
    }
    XUnlockDisplay(dpy);
    if (pid) *pid = (unsigned)found;
    return (unsigned)found;
}
