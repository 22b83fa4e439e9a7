/*
 * Stand-in for the Windows user32.dll calls that PCSpeedDialer 2005 makes, for Mono on X11.
 * Built as libuser32.so beside PCSD2005.exe, where Mono looks for "user32".
 *
 * RegisterHotKey grabs the key combination on the X root window through a connection of its own;
 * a thread waits for the keys and posts WM_HOTKEY to the registering window as a ClientMessage of
 * type _SWF_PostMessageAtom, which Mono's WinForms hands to that window's WndProc. PostMessage is
 * delivered the same way. DestroyIcon frees the icons that libshell32.so makes.
 */
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <pthread.h>
#include <poll.h>
#include <stdint.h>

#define WM_HOTKEY 0x312
#define MOD_ALT 1
#define MOD_CONTROL 2
#define MOD_SHIFT 4
#define MOD_WIN 8
#define MAX_HOTKEYS 256

void shell32_destroy_icon(intptr_t hIcon);

struct hotkey { int used; unsigned long hwnd; int id; unsigned mods, vk, xmods; KeyCode keycode; };

static struct hotkey hotkeys[MAX_HOTKEYS];
static Display *dpy;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int access_denied;
/* Caps Lock and Num Lock held or not: each combination is grabbed with all four. */
static const unsigned lock_masks[] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };

static int on_error(Display *d, XErrorEvent *e)
{
	(void)d;
	if (e->error_code == BadAccess)
		access_denied = 1;
	return 0;
}

static void post(Display *d, unsigned long hwnd, unsigned long msg, long wParam, long lParam)
{
	XEvent ev = { 0 };
	ev.xclient.type = ClientMessage;
	ev.xclient.window = hwnd;
	ev.xclient.message_type = XInternAtom(d, "_SWF_PostMessageAtom", False);
	ev.xclient.format = 32;
	ev.xclient.data.l[0] = (long)hwnd;
	ev.xclient.data.l[1] = (long)msg;
	ev.xclient.data.l[2] = wParam;
	ev.xclient.data.l[3] = lParam;
	XSendEvent(d, hwnd, False, NoEventMask, &ev);
	XFlush(d);
}

static void *listen_keys(void *unused)
{
	(void)unused;
	for (;;) {
		struct pollfd p = { ConnectionNumber(dpy), POLLIN, 0 };
		poll(&p, 1, 200);
		pthread_mutex_lock(&lock);
		while (XPending(dpy)) {
			XEvent ev;
			XNextEvent(dpy, &ev);
			if (ev.type != KeyPress)
				continue;
			unsigned state = ev.xkey.state & (ShiftMask | ControlMask | Mod1Mask | Mod4Mask);
			for (int i = 0; i < MAX_HOTKEYS; i++) {
				struct hotkey *h = &hotkeys[i];
				if (h->used && h->keycode == ev.xkey.keycode && h->xmods == state) {
					post(dpy, h->hwnd, WM_HOTKEY, h->id, (long)((h->mods & 0xFFFF) | (h->vk << 16)));
					break;
				}
			}
		}
		pthread_mutex_unlock(&lock);
	}
	return NULL;
}

static KeySym keysym_of(unsigned vk)
{
	if (vk >= 'A' && vk <= 'Z') return XK_a + (vk - 'A');
	if (vk >= '0' && vk <= '9') return XK_0 + (vk - '0');
	if (vk >= 0x60 && vk <= 0x69) return XK_KP_0 + (vk - 0x60);
	if (vk >= 0x70 && vk <= 0x7B) return XK_F1 + (vk - 0x70);
	return NoSymbol;
}

static void grab(struct hotkey *h, int on)
{
	Window root = DefaultRootWindow(dpy);
	for (int i = 0; i < 4; i++) {
		if (on)
			XGrabKey(dpy, h->keycode, h->xmods | lock_masks[i], root, False, GrabModeAsync, GrabModeAsync);
		else
			XUngrabKey(dpy, h->keycode, h->xmods | lock_masks[i], root);
	}
}

int RegisterHotKey(void *hwnd, int id, unsigned mods, unsigned vk)
{
	int result = 0;
	pthread_mutex_lock(&lock);
	if (!dpy) {
		pthread_t t;
		if (!(dpy = XOpenDisplay(NULL)))
			goto done;
		pthread_create(&t, NULL, listen_keys, NULL);
		pthread_detach(t);
	}
	KeySym sym = keysym_of(vk);
	KeyCode keycode = sym == NoSymbol ? 0 : XKeysymToKeycode(dpy, sym);
	if (!keycode)
		goto done;
	unsigned xmods = (mods & MOD_ALT ? Mod1Mask : 0) | (mods & MOD_CONTROL ? ControlMask : 0) |
		(mods & MOD_SHIFT ? ShiftMask : 0) | (mods & MOD_WIN ? Mod4Mask : 0);
	struct hotkey *free_slot = NULL;
	for (int i = 0; i < MAX_HOTKEYS; i++) {
		if (hotkeys[i].used && hotkeys[i].keycode == keycode && hotkeys[i].xmods == xmods)
			goto done;
		if (!hotkeys[i].used && !free_slot)
			free_slot = &hotkeys[i];
	}
	if (!free_slot)
		goto done;
	struct hotkey h = { 1, (unsigned long)(uintptr_t)hwnd, id, mods, vk, xmods, keycode };
	XErrorHandler old = XSetErrorHandler(on_error);
	access_denied = 0;
	grab(&h, 1);
	XSync(dpy, False);
	if (access_denied) {
		/* Another X client holds the keys: release whatever part was granted. */
		grab(&h, 0);
		XSync(dpy, False);
	} else {
		*free_slot = h;
		result = 1;
	}
	XSetErrorHandler(old);
done:
	pthread_mutex_unlock(&lock);
	return result;
}

int UnregisterHotKey(void *hwnd, int id)
{
	int result = 0;
	pthread_mutex_lock(&lock);
	for (int i = 0; i < MAX_HOTKEYS && dpy; i++) {
		struct hotkey *h = &hotkeys[i];
		if (h->used && h->hwnd == (unsigned long)(uintptr_t)hwnd && h->id == id) {
			grab(h, 0);
			XSync(dpy, False);
			h->used = 0;
			result = 1;
			break;
		}
	}
	pthread_mutex_unlock(&lock);
	return result;
}

/* The same name gives the same number in every process, in the registered range &HC000-&HFFFF. */
unsigned RegisterWindowMessage(const char *name)
{
	uint32_t hash = 2166136261u;
	for (const unsigned char *c = (const unsigned char *)name; *c; c++)
		hash = (hash ^ *c) * 16777619u;
	return 0xC000 + hash % 0x4000;
}

int PostMessage(void *hwnd, unsigned msg, void *wParam, void *lParam)
{
	Display *d = XOpenDisplay(NULL);
	if (!d)
		return 0;
	XErrorHandler old = XSetErrorHandler(on_error);
	post(d, (unsigned long)(uintptr_t)hwnd, msg, (long)wParam, (long)lParam);
	XSync(d, False);
	XSetErrorHandler(old);
	XCloseDisplay(d);
	return 1;
}

/* Mono's ListView takes no image list by message (LVM_SETIMAGELIST). */
int SendMessage(void *hwnd, int msg, int wParam, intptr_t lParam)
{
	(void)hwnd; (void)msg; (void)wParam; (void)lParam;
	return 0;
}

int DestroyIcon(intptr_t hIcon)
{
	shell32_destroy_icon(hIcon);
	return 1;
}
