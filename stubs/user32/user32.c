/* Stand-in for user32's RegisterHotKey and UnregisterHotKey where Windows is missing (libuser32.so,
 * reached through the dllmap in src/App.config). A hotkey is a key grabbed on the X root window on a
 * display connection of this library's own; a thread of its own waits for the presses and posts
 * WM_HOTKEY to the registering window the way Mono's Windows Forms takes a posted message: a
 * ClientMessage of type "_SWF_PostMessageAtom" holding {hwnd, message, wParam, lParam}. */
#include <X11/Xlib.h>
#include <X11/XF86keysym.h>
#include <X11/keysym.h>
#include <poll.h>
#include <pthread.h>

#define WM_HOTKEY 0x312
#define MAX_HOTKEYS 64

typedef struct { Window hwnd; int id, vk, modifiers; KeyCode code; unsigned int mask; } HotKey;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER; /* guards all below */
static Display *display;
static Atom post_atom;
static HotKey hotkeys[MAX_HOTKEYS];
static int count;
static int failed;
static XErrorHandler previous_handler;

/* Xlib has one error handler per process: take the errors of this connection, hand the others on. */
static int on_error(Display *d, XErrorEvent *e) {
    if (d == display) { failed = 1; return 0; }
    return previous_handler ? previous_handler(d, e) : 0;
}

/* The Windows virtual-key codes this stand-in knows. */
static KeySym keysym_of(int vk) {
    if (vk >= 'A' && vk <= 'Z') return XK_a + (vk - 'A');
    if (vk >= '0' && vk <= '9') return XK_0 + (vk - '0');
    if (vk >= 0x70 && vk <= 0x87) return XK_F1 + (vk - 0x70);
    switch (vk) {
    case 0xAD: return XF86XK_AudioMute;
    case 0xAE: return XF86XK_AudioLowerVolume;
    case 0xAF: return XF86XK_AudioRaiseVolume;
    case 0xB0: return XF86XK_AudioNext;
    case 0xB1: return XF86XK_AudioPrev;
    case 0xB2: return XF86XK_AudioStop;
    case 0xB3: return XF86XK_AudioPlay;
    }
    return NoSymbol;
}

static void post_hotkey(const HotKey *h) {
    XEvent ev = {0};
    ev.xclient.type = ClientMessage;
    ev.xclient.window = h->hwnd;
    ev.xclient.message_type = post_atom;
    ev.xclient.format = 32;
    ev.xclient.data.l[0] = (long)h->hwnd;
    ev.xclient.data.l[1] = WM_HOTKEY;
    ev.xclient.data.l[2] = h->id;
    ev.xclient.data.l[3] = ((long)h->vk << 16) | h->modifiers;
    XSendEvent(display, h->hwnd, False, NoEventMask, &ev);
    XFlush(display);
}

static void *wait_for_keys(void *unused) {
    struct pollfd fd = { ConnectionNumber(display), POLLIN, 0 };
    for (;;) {
        pthread_mutex_lock(&lock);
        while (XPending(display)) {
            XEvent ev;
            XNextEvent(display, &ev);
            if (ev.type != KeyPress) continue;
            unsigned int mask = ev.xkey.state & (ShiftMask | ControlMask | Mod1Mask);
            for (int i = 0; i < count; i++) {
                if (hotkeys[i].code != ev.xkey.keycode || hotkeys[i].mask != mask) continue;
                /* The press grabbed the whole keyboard: let the releases that follow reach the
                 * focused window, as on Windows, so that it sees its modifiers let go. */
                XUngrabKeyboard(display, CurrentTime);
                post_hotkey(&hotkeys[i]);
            }
        }
        pthread_mutex_unlock(&lock);
        poll(&fd, 1, 100);
    }
    return unused;
}

/* Opens the connection and starts the thread on the first call; False when there is no display. */
static int ready(void) {
    pthread_t thread;
    if (display) return 1;
    if (!(display = XOpenDisplay(NULL))) return 0;
    post_atom = XInternAtom(display, "_SWF_PostMessageAtom", False);
    previous_handler = XSetErrorHandler(on_error);
    pthread_create(&thread, NULL, wait_for_keys, NULL);
    pthread_detach(thread);
    return 1;
}

int RegisterHotKey(void *hWnd, int id, unsigned int fsModifiers, unsigned int vk) {
    int ok = 0;
    pthread_mutex_lock(&lock);
    KeySym sym = keysym_of(vk);
    if (sym != NoSymbol && count < MAX_HOTKEYS && ready()) {
        HotKey h = { (Window)hWnd, id, vk, fsModifiers, XKeysymToKeycode(display, sym),
                     (fsModifiers & 1 ? Mod1Mask : 0) | (fsModifiers & 2 ? ControlMask : 0) | (fsModifiers & 4 ? ShiftMask : 0) };
        ok = h.code != 0;
        for (int i = 0; ok && i < count; i++)
            if (hotkeys[i].code == h.code && hotkeys[i].mask == h.mask) ok = 0;
        if (ok) {
            failed = 0;
            XGrabKey(display, h.code, h.mask, DefaultRootWindow(display), False, GrabModeAsync, GrabModeAsync);
            XSync(display, False);
            ok = !failed;
        }
        if (ok) hotkeys[count++] = h;
    }
    pthread_mutex_unlock(&lock);
    return ok;
}

int UnregisterHotKey(void *hWnd, int id) {
    int ok = 0;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < count; i++) {
        if (hotkeys[i].hwnd != (Window)hWnd || hotkeys[i].id != id) continue;
        XUngrabKey(display, hotkeys[i].code, hotkeys[i].mask, DefaultRootWindow(display));
        XFlush(display);
        hotkeys[i] = hotkeys[--count];
        ok = 1;
        break;
    }
    pthread_mutex_unlock(&lock);
    return ok;
}
