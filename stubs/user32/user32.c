/* Stand-in for Windows' user32 hot keys (RegisterHotKey/UnregisterHotKey) on X11, for Mono.
   RegisterHotKey grabs the key on the root window of the X display and a listening thread posts
   WM_HOTKEY to the window through Mono's _SWF_PostMessageAtom client message. Only the Print key
   (VK_SNAPSHOT) is known; modifiers are taken as none. */
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <pthread.h>
#include <poll.h>
#include <stdint.h>
#include <string.h>

#define WM_HOTKEY 0x312
#define VK_SNAPSHOT 44

typedef struct {
    Display *dpy;
    Window hwnd;
    int id, keycode, stop, used;
    pthread_t thread;
} hotkey;

static hotkey keys[16];
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int grab_failed;

static int on_error(Display *d, XErrorEvent *e) { (void)d; if (e->error_code == BadAccess) grab_failed = 1; return 0; }

static void *listen_keys(void *arg)
{
    hotkey *k = arg;
    Atom post = XInternAtom(k->dpy, "_SWF_PostMessageAtom", False);
    struct pollfd pfd = { ConnectionNumber(k->dpy), POLLIN, 0 };
    while (!__atomic_load_n(&k->stop, __ATOMIC_SEQ_CST)) {
        while (XPending(k->dpy)) {
            XEvent ev;
            XNextEvent(k->dpy, &ev);
            if (ev.type != KeyPress) continue;
            XEvent msg;
            memset(&msg, 0, sizeof msg);
            msg.xclient.type = ClientMessage;
            msg.xclient.window = k->hwnd;
            msg.xclient.message_type = post;
            msg.xclient.format = 32;
            msg.xclient.data.l[0] = (long)k->hwnd;
            msg.xclient.data.l[1] = WM_HOTKEY;
            msg.xclient.data.l[2] = k->id;
            msg.xclient.data.l[3] = 0;
            XSendEvent(k->dpy, k->hwnd, False, 0, &msg);
            XFlush(k->dpy);
        }
        poll(&pfd, 1, 100);
    }
    XUngrabKey(k->dpy, k->keycode, AnyModifier, DefaultRootWindow(k->dpy));
    XCloseDisplay(k->dpy);
    return NULL;
}

int RegisterHotKey(intptr_t hwnd, int id, int modifiers, int vk)
{
    (void)modifiers;
    if (vk != VK_SNAPSHOT) return 0;
    Display *dpy = XOpenDisplay(NULL);
    if (!dpy) return 0;
    int keycode = XKeysymToKeycode(dpy, XK_Print);
    pthread_mutex_lock(&lock);
    grab_failed = 0;
    XErrorHandler old = XSetErrorHandler(on_error);
    XGrabKey(dpy, keycode, AnyModifier, DefaultRootWindow(dpy), False, GrabModeAsync, GrabModeAsync);
    XSync(dpy, False);
    XSetErrorHandler(old);
    hotkey *k = NULL;
    for (int i = 0; i < 16 && !grab_failed; i++)
        if (!keys[i].used) { k = &keys[i]; break; }
    if (!k) { pthread_mutex_unlock(&lock); XCloseDisplay(dpy); return 0; }
    k->dpy = dpy; k->hwnd = (Window)hwnd; k->id = id; k->keycode = keycode; k->stop = 0; k->used = 1;
    pthread_create(&k->thread, NULL, listen_keys, k);
    pthread_mutex_unlock(&lock);
    return 1;
}

int UnregisterHotKey(intptr_t hwnd, int id)
{
    int found = 0;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < 16; i++) {
        hotkey *k = &keys[i];
        if (!k->used || k->hwnd != (Window)hwnd || k->id != id) continue;
        __atomic_store_n(&k->stop, 1, __ATOMIC_SEQ_CST);
        pthread_join(k->thread, NULL);
        k->used = 0;
        found = 1;
    }
    pthread_mutex_unlock(&lock);
    return found;
}
