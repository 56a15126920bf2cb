/* Stand-in for the two user32 functions that Form1 declares, for Mono on X11 (Mono loads it as
   libuser32.so for Lib "user32"). RegisterHotKey grabs the modifiers + key on the root window, and
   each press of it posts WM_HOTKEY with the registered id to the registering window's WndProc.
   Modifier bits and key codes are those of Win32 that Timer1_Tick uses. */
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <pthread.h>
#include <poll.h>

#define WM_HOTKEY 0x312
#define MAX_KEYS 16

static struct { long hwnd; int id, keycode; unsigned mods; } keys[MAX_KEYS];
static int count;
static Display *dpy;
static Atom post_atom;
static int grab_failed;
static XErrorHandler previous;
/* NumLock, CapsLock and both together must not stop the hotkey. */
static const unsigned locks[] = { 0, Mod2Mask, LockMask, Mod2Mask | LockMask };

static KeySym keysym_of(int vk)
{
    if (vk >= 0x41 && vk <= 0x5A) return XK_a + (vk - 0x41);
    if (vk >= 0x70 && vk <= 0x78) return XK_F1 + (vk - 0x70);
    switch (vk) {
    case 0x1B: return XK_Escape;
    case 0x23: return XK_End;
    case 0x0D: return XK_Return;
    case 0x24: return XK_Home;
    case 0x2D: return XK_Insert;
    case 0x2E: return XK_Delete;
    case 0x22: return XK_Next;
    case 0x21: return XK_Prior;
    }
    return NoSymbol;
}

static unsigned x_mods(int mods)
{
    return (mods & 1 ? Mod1Mask : 0) | (mods & 2 ? ControlMask : 0) | (mods & 4 ? ShiftMask : 0) | (mods & 8 ? Mod4Mask : 0);
}

static int on_error(Display *d, XErrorEvent *e)
{
    if (d != dpy) return previous(d, e);
    grab_failed = 1;
    return 0;
}

/* Hands each grabbed key press to the registering window as the message Mono's X11 driver posts. */
static void *listen_keys(void *unused)
{
    struct pollfd fd = { ConnectionNumber(dpy), POLLIN, 0 };
    for (;;) {
        poll(&fd, 1, 100);
        XLockDisplay(dpy);
        while (XPending(dpy)) {
            XEvent ev;
            XNextEvent(dpy, &ev);
            if (ev.type != KeyPress) continue;
            unsigned state = ev.xkey.state & (ShiftMask | ControlMask | Mod1Mask | Mod4Mask);
            for (int i = 0; i < count; i++) {
                if (keys[i].keycode != (int)ev.xkey.keycode || keys[i].mods != state) continue;
                XEvent msg = { 0 };
                msg.xclient.type = ClientMessage;
                msg.xclient.window = keys[i].hwnd;
                msg.xclient.message_type = post_atom;
                msg.xclient.format = 32;
                msg.xclient.data.l[0] = keys[i].hwnd;
                msg.xclient.data.l[1] = WM_HOTKEY;
                msg.xclient.data.l[2] = keys[i].id;
                XSendEvent(dpy, keys[i].hwnd, False, 0, &msg);
            }
            XFlush(dpy);
        }
        XUnlockDisplay(dpy);
    }
    return unused;
}

static void grab(int keycode, unsigned mods, int on)
{
    for (int i = 0; i < 4; i++) {
        if (on) XGrabKey(dpy, keycode, mods | locks[i], DefaultRootWindow(dpy), False, GrabModeAsync, GrabModeAsync);
        else XUngrabKey(dpy, keycode, mods | locks[i], DefaultRootWindow(dpy));
    }
}

int RegisterHotKey(void *hwnd, int id, int mods, int vk)
{
    KeySym sym = keysym_of(vk);
    if (!dpy) {
        XInitThreads();
        if (!(dpy = XOpenDisplay(NULL))) return 0;
        post_atom = XInternAtom(dpy, "_SWF_PostMessageAtom", False);
        pthread_t thread;
        pthread_create(&thread, NULL, listen_keys, NULL);
    }
    if (sym == NoSymbol || count == MAX_KEYS) return 0;
    XLockDisplay(dpy);
    int keycode = XKeysymToKeycode(dpy, sym);
    unsigned xm = x_mods(mods);
    for (int i = 0; i < count; i++)
        if (keys[i].keycode == keycode && keys[i].mods == xm) keycode = 0;
    if (keycode) {
        grab_failed = 0;
        previous = XSetErrorHandler(on_error);
        grab(keycode, xm, 1);
        XSync(dpy, False);
        XSetErrorHandler(previous);
        if (grab_failed) {
            grab(keycode, xm, 0);
            keycode = 0;
        } else {
            keys[count].hwnd = (long)hwnd;
            keys[count].id = id;
            keys[count].keycode = keycode;
            keys[count++].mods = xm;
        }
    }
    XUnlockDisplay(dpy);
    return keycode != 0;
}

int UnregisterHotKey(void *hwnd, int id)
{
    int found = 0;
    if (!dpy) return 0;
    XLockDisplay(dpy);
    for (int i = 0; i < count; i++) {
        if (keys[i].hwnd != (long)hwnd || keys[i].id != id) continue;
        grab(keys[i].keycode, keys[i].mods, 0);
        keys[i--] = keys[--count];
        found = 1;
    }
    /* No flush: Timer1_Tick registers again at once, and listen_keys' XPending flushes within 100 ms. */
    XUnlockDisplay(dpy);
    return found;
}
