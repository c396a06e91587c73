/*
 * Stand-in for the Windows DLL user32.dll, for running the program under Mono on Linux.
 * Written only from the callers' needs (src/NativeMethods.vb, src/SystemWideHotkey.vb,
 * src/SendInput.vb, src/IconExtractor.vb): DestroyIcon, RegisterHotKey, UnregisterHotKey
 * and SendInput, done on the X display named by $DISPLAY.
 *
 * Hotkeys are passive key grabs on the root window of a connection of our own. A thread
 * waits for their KeyPress events and sends the registering window a ClientMessage of type
 * _SWF_PostMessageAtom, which Mono's X11 driver posts to it as WM_HOTKEY.
 * SendInput injects keys with the XTest extension and logs each one to stderr.
 * Every use of the connection is guarded by one mutex; the thread polls with select().
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <errno.h>
#include <pthread.h>
#include <sys/select.h>
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <X11/XF86keysym.h>
#include <X11/extensions/XTest.h>

#define WM_HOTKEY 0x312
#define INPUT_KEYBOARD 1
#define KEYEVENTF_KEYUP 2
#define ERROR_HOTKEY_ALREADY_REGISTERED 1409
#define ERROR_INVALID_PARAMETER 87

struct hotkey {
    unsigned long hwnd;
    int id;
    unsigned int mods;       /* Windows MOD_* bits */
    unsigned int vk;
    KeyCode code;
    unsigned int xmods;      /* the same as X modifier masks */
};

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static Display *dpy;
static Atom post_atom;
static int thread_started;
static struct hotkey *hotkeys;
static int nhotkeys, caphotkeys;

/* ---- X errors: caught only around our own requests, then the old handler is back ---- */

static int (*prev_handler)(Display *, XErrorEvent *);
static int trapped_error;

static int trap_handler(Display *d, XErrorEvent *e)
{
    if (d == dpy) {
        if (!trapped_error) trapped_error = e->error_code;
        return 0;
    }
    return prev_handler ? prev_handler(d, e) : 0;   /* another connection's error */
}

static void trap_begin(void)
{
    trapped_error = 0;
    prev_handler = XSetErrorHandler(trap_handler);
}

static int trap_end(void)
{
    XSync(dpy, False);
    XSetErrorHandler(prev_handler);
    return trapped_error;
}

/* ---- Windows virtual-key code -> X keysym ---- */

static KeySym vk_to_keysym(unsigned int vk)
{
    if (vk >= 0x41 && vk <= 0x5A) return XK_a + (vk - 0x41);
    if (vk >= 0x30 && vk <= 0x39) return XK_0 + (vk - 0x30);
    if (vk >= 0x70 && vk <= 0x87) return XK_F1 + (vk - 0x70);
    if (vk >= 0x60 && vk <= 0x69) return XK_KP_0 + (vk - 0x60);
    switch (vk) {
    case 0x08: return XK_BackSpace;
    case 0x09: return XK_Tab;
    case 0x0C: return XK_Clear;
    case 0x0D: return XK_Return;
    case 0x10: return XK_Shift_L;
    case 0x11: return XK_Control_L;
    case 0x12: return XK_Alt_L;
    case 0x13: return XK_Pause;
    case 0x14: return XK_Caps_Lock;
    case 0x1B: return XK_Escape;
    case 0x20: return XK_space;
    case 0x21: return XK_Prior;
    case 0x22: return XK_Next;
    case 0x23: return XK_End;
    case 0x24: return XK_Home;
    case 0x25: return XK_Left;
    case 0x26: return XK_Up;
    case 0x27: return XK_Right;
    case 0x28: return XK_Down;
    case 0x2C: return XK_Print;
    case 0x2D: return XK_Insert;
    case 0x2E: return XK_Delete;
    case 0x5B: return XK_Super_L;
    case 0x5C: return XK_Super_R;
    case 0x5D: return XK_Menu;
    case 0x6A: return XK_KP_Multiply;
    case 0x6B: return XK_KP_Add;
    case 0x6C: return XK_KP_Separator;
    case 0x6D: return XK_KP_Subtract;
    case 0x6E: return XK_KP_Decimal;
    case 0x6F: return XK_KP_Divide;
    case 0x90: return XK_Num_Lock;
    case 0x91: return XK_Scroll_Lock;
    case 0xA0: return XK_Shift_L;
    case 0xA1: return XK_Shift_R;
    case 0xA2: return XK_Control_L;
    case 0xA3: return XK_Control_R;
    case 0xA4: return XK_Alt_L;
    case 0xA5: return XK_Alt_R;
    case 0xA6: return XF86XK_Back;
    case 0xA7: return XF86XK_Forward;
    case 0xA8: return XF86XK_Refresh;
    case 0xA9: return XF86XK_Stop;
    case 0xAA: return XF86XK_Search;
    case 0xAB: return XF86XK_Favorites;
    case 0xAC: return XF86XK_HomePage;
    case 0xAD: return XF86XK_AudioMute;
    case 0xAE: return XF86XK_AudioLowerVolume;
    case 0xAF: return XF86XK_AudioRaiseVolume;
    case 0xB0: return XF86XK_AudioNext;
    case 0xB1: return XF86XK_AudioPrev;
    case 0xB2: return XF86XK_AudioStop;
    case 0xB3: return XF86XK_AudioPlay;
    case 0xB4: return XF86XK_Mail;
    case 0xB5: return XF86XK_AudioMedia;
    case 0xB6: return XF86XK_MyComputer;
    case 0xB7: return XF86XK_Calculator;
    case 0xBA: return XK_semicolon;
    case 0xBB: return XK_equal;
    case 0xBC: return XK_comma;
    case 0xBD: return XK_minus;
    case 0xBE: return XK_period;
    case 0xBF: return XK_slash;
    case 0xC0: return XK_grave;
    case 0xDB: return XK_bracketleft;
    case 0xDC: return XK_backslash;
    case 0xDD: return XK_bracketright;
    case 0xDE: return XK_apostrophe;
    }
    return NoSymbol;
}

static unsigned int mods_to_x(unsigned int mods)
{
    unsigned int m = 0;
    if (mods & 1) m |= Mod1Mask;
    if (mods & 2) m |= ControlMask;
    if (mods & 4) m |= ShiftMask;
    if (mods & 8) m |= Mod4Mask;
    return m;
}

/* The grab is repeated with CapsLock and NumLock on, which X counts as modifiers. */
static const unsigned int lock_variants[4] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };

/* Called with the lock held. */
static Display *display(void)
{
    if (!dpy) {
        dpy = XOpenDisplay(NULL);
        if (!dpy) {
            fprintf(stderr, "user32 stand-in: cannot open X display \"%s\"\n",
                    getenv("DISPLAY") ? getenv("DISPLAY") : "");
            return NULL;
        }
        post_atom = XInternAtom(dpy, "_SWF_PostMessageAtom", False);
    }
    return dpy;
}

/* Called with the lock held, for a KeyPress on a grabbed key. */
static void key_pressed(const XKeyEvent *ke)
{
    unsigned int state = ke->state & (ShiftMask | ControlMask | Mod1Mask | Mod4Mask);
    int i;
    for (i = 0; i < nhotkeys; i++) {
        struct hotkey *h = &hotkeys[i];
        XEvent ev = { 0 };
        if (h->code != ke->keycode || h->xmods != state) continue;
        ev.xclient.type = ClientMessage;
        ev.xclient.window = (Window)h->hwnd;
        ev.xclient.message_type = post_atom;
        ev.xclient.format = 32;
        ev.xclient.data.l[0] = (long)h->hwnd;
        ev.xclient.data.l[1] = WM_HOTKEY;
        ev.xclient.data.l[2] = h->id;
        ev.xclient.data.l[3] = (long)((h->vk << 16) | (h->mods & 0xF));
        trap_begin();                    /* the window may be gone: BadWindow */
        XSendEvent(dpy, (Window)h->hwnd, False, NoEventMask, &ev);
        XFlush(dpy);
        trap_end();
        break;
    }
}

static void *event_thread(void *arg)
{
    int fd;
    (void)arg;
    pthread_mutex_lock(&lock);
    fd = ConnectionNumber(dpy);
    pthread_mutex_unlock(&lock);
    for (;;) {
        fd_set set;
        struct timeval tv = { 0, 50000 };
        FD_ZERO(&set);
        FD_SET(fd, &set);
        select(fd + 1, &set, NULL, NULL, &tv);
        pthread_mutex_lock(&lock);
        while (XPending(dpy)) {
            XEvent ev;
            XNextEvent(dpy, &ev);
            if (ev.type == KeyPress) key_pressed(&ev.xkey);
        }
        pthread_mutex_unlock(&lock);
    }
    return NULL;
}

int DestroyIcon(void *hIcon)
{
    (void)hIcon;
    return 1;
}

int RegisterHotKey(void *hWnd, int id, unsigned int fsModifiers, unsigned int vk)
{
    struct hotkey h;
    Window root;
    KeySym sym;
    int i, result = 0, err = 0;

    pthread_mutex_lock(&lock);
    if (!display()) { err = ERROR_INVALID_PARAMETER; goto out; }

    sym = vk_to_keysym(vk);
    h.hwnd = (unsigned long)(uintptr_t)hWnd;
    h.id = id;
    h.mods = fsModifiers;
    h.vk = vk;
    h.code = sym == NoSymbol ? 0 : XKeysymToKeycode(dpy, sym);
    h.xmods = mods_to_x(fsModifiers);
    if (!h.code) { err = ERROR_INVALID_PARAMETER; goto out; }

    for (i = 0; i < nhotkeys; i++)
        if (hotkeys[i].code == h.code && hotkeys[i].xmods == h.xmods) {
            err = ERROR_HOTKEY_ALREADY_REGISTERED;
            goto out;
        }

    root = DefaultRootWindow(dpy);
    trap_begin();
    for (i = 0; i < 4; i++)
        XGrabKey(dpy, h.code, h.xmods | lock_variants[i], root, False, GrabModeAsync, GrabModeAsync);
    if (trap_end()) {
        /* BadAccess: another client holds it. Drop whichever variants did get grabbed. */
        for (i = 0; i < 4; i++)
            XUngrabKey(dpy, h.code, h.xmods | lock_variants[i], root);
        XSync(dpy, False);
        err = ERROR_HOTKEY_ALREADY_REGISTERED;
        goto out;
    }

    if (nhotkeys == caphotkeys) {
        int cap = caphotkeys ? caphotkeys * 2 : 8;
        struct hotkey *n = realloc(hotkeys, (size_t)cap * sizeof *n);
        if (!n) goto out;
        hotkeys = n;
        caphotkeys = cap;
    }
    hotkeys[nhotkeys++] = h;
    result = 1;

    if (!thread_started) {
        pthread_t t;
        if (pthread_create(&t, NULL, event_thread, NULL) == 0) {
            pthread_detach(t);
            thread_started = 1;
        }
    }
out:
    pthread_mutex_unlock(&lock);
    if (err) errno = err;                /* Mono reads errno for Marshal.GetLastWin32Error */
    return result;
}

int UnregisterHotKey(void *hWnd, int id)
{
    unsigned long hwnd = (unsigned long)(uintptr_t)hWnd;
    int i, j, result = 0;

    pthread_mutex_lock(&lock);
    for (i = 0; i < nhotkeys; i++) {
        if (hotkeys[i].hwnd != hwnd || hotkeys[i].id != id) continue;
        for (j = 0; j < 4; j++)
            XUngrabKey(dpy, hotkeys[i].code, hotkeys[i].xmods | lock_variants[j], DefaultRootWindow(dpy));
        XFlush(dpy);
        hotkeys[i] = hotkeys[--nhotkeys];
        result = 1;
        break;
    }
    pthread_mutex_unlock(&lock);
    return result;
}

/* INPUT as Windows x64 lays it out: int type; then at offset 8 the union, of which the
 * keyboard member is KEYBDINPUT { WORD wVk; WORD wScan; DWORD dwFlags; DWORD time;
 * ULONG_PTR dwExtraInfo; }. The array is stepped through by cbSize (40). */
unsigned int SendInput(unsigned int nInputs, void *pInputs, int cbSize)
{
    const unsigned char *p = pInputs;
    unsigned int i;

    if (!pInputs || cbSize < 16) { errno = ERROR_INVALID_PARAMETER; return 0; }

    pthread_mutex_lock(&lock);
    if (!display()) { pthread_mutex_unlock(&lock); return 0; }
    trap_begin();
    for (i = 0; i < nInputs; i++, p += cbSize) {
        int type = *(const int32_t *)p;
        unsigned int vk = *(const uint16_t *)(p + 8);
        uint32_t flags = *(const uint32_t *)(p + 12);
        int down = !(flags & KEYEVENTF_KEYUP);
        KeySym sym;
        KeyCode code;
        const char *name;

        if (type != INPUT_KEYBOARD) {
            fprintf(stderr, "SendInput: input of type %d ignored\n", type);
            continue;
        }
        sym = vk_to_keysym(vk);
        code = sym == NoSymbol ? 0 : XKeysymToKeycode(dpy, sym);
        name = sym == NoSymbol ? NULL : XKeysymToString(sym);
        if (!code) {
            fprintf(stderr, "SendInput: %s vk=0x%02X %s (no key on this display)\n",
                    down ? "down" : "up", vk, name ? name : "?");
            continue;
        }
        XTestFakeKeyEvent(dpy, code, down, CurrentTime);
        XFlush(dpy);
        fprintf(stderr, "SendInput: %s vk=0x%02X %s\n", down ? "down" : "up", vk, name);
    }
    trap_end();
    pthread_mutex_unlock(&lock);
    return nInputs;
}
