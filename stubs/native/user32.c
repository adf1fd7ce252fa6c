/* Stand-in for user32.dll on Linux (Mono loads libuser32.so beside the exe for DllImport
   "user32.dll"): the entry points TimeSnapper declares in Win32.vb, answered from the X server.
   Windows are X windows: the foreground window is the top-level window holding the input focus,
   its text is its title, its process is its _NET_WM_PID. Idle time comes from the X screen-saver
   extension (libXss) when the server and machine have it; otherwise input is reported as now (no
   idle). Hot keys are kept in a table as Windows keeps them; X11 delivers no WM_HOTKEY. */
#include <dlfcn.h>
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

typedef struct xcb_connection_t xcb_connection_t;
typedef struct { unsigned int sequence; } ck_t;
typedef struct { uint8_t type, pad; uint16_t seq; uint32_t length; } head_t;
typedef struct { head_t h; uint32_t focus; } focus_r;
typedef struct { head_t h; uint32_t root, parent; uint16_t n; uint8_t pad[14]; } tree_r;
typedef struct { head_t h; uint32_t atom; } atom_r;
typedef struct { head_t h; uint32_t type, bytes_after, value_len; uint8_t pad[12]; } prop_r;
typedef struct { head_t h; uint32_t root; int16_t x, y; uint16_t width, height, border; uint8_t pad[2]; } geom_r;
typedef struct { head_t h; uint32_t child; int16_t x, y; } xlate_r;

xcb_connection_t *xcb_connect(const char *, int *);
int xcb_connection_has_error(xcb_connection_t *);
void *xcb_request_check(xcb_connection_t *, ck_t);
ck_t xcb_get_input_focus(xcb_connection_t *);
focus_r *xcb_get_input_focus_reply(xcb_connection_t *, ck_t, void **);
ck_t xcb_query_tree(xcb_connection_t *, uint32_t);
tree_r *xcb_query_tree_reply(xcb_connection_t *, ck_t, void **);
ck_t xcb_intern_atom(xcb_connection_t *, uint8_t, uint16_t, const char *);
atom_r *xcb_intern_atom_reply(xcb_connection_t *, ck_t, void **);
ck_t xcb_get_property(xcb_connection_t *, uint8_t, uint32_t, uint32_t, uint32_t, uint32_t, uint32_t);
prop_r *xcb_get_property_reply(xcb_connection_t *, ck_t, void **);
ck_t xcb_get_geometry(xcb_connection_t *, uint32_t);
geom_r *xcb_get_geometry_reply(xcb_connection_t *, ck_t, void **);
ck_t xcb_translate_coordinates(xcb_connection_t *, uint32_t, uint32_t, int16_t, int16_t);
xlate_r *xcb_translate_coordinates_reply(xcb_connection_t *, ck_t, void **);
ck_t xcb_set_input_focus_checked(xcb_connection_t *, uint8_t, uint32_t, uint32_t);
ck_t xcb_configure_window_checked(xcb_connection_t *, uint32_t, uint16_t, const void *);
ck_t xcb_change_property_checked(xcb_connection_t *, uint8_t, uint32_t, uint32_t, uint32_t, uint8_t, uint32_t, const void *);

enum { ATOM_CARDINAL = 6, ATOM_STRING = 31, ATOM_WM_HINTS = 35, ATOM_WM_NAME = 39 };

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static xcb_connection_t *c;
static uint32_t NET_WM_NAME, UTF8_STRING, NET_WM_PID;

/* A request's reply, or NULL; an error (say, a window that has gone) is dropped here rather than
   left queued on the connection. */
#define REPLY(kind, ...) ({ void *e_ = NULL; void *r_ = xcb_##kind##_reply(c, xcb_##kind(c, ##__VA_ARGS__), &e_); free(e_); r_; })
#define CHECK(request, ...) ({ void *e_ = xcb_request_check(c, request##_checked(c, __VA_ARGS__)); free(e_); e_ == NULL; })

static uint32_t atom(const char *name)
{
    atom_r *r = REPLY(intern_atom, 0, strlen(name), name);
    uint32_t a = r ? r->atom : 0;
    free(r);
    return a;
}

static xcb_connection_t *conn(void)
{
    pthread_mutex_lock(&lock);
    if (!c) {
        xcb_connection_t *x = xcb_connect(NULL, NULL);
        if (xcb_connection_has_error(x)) x = NULL;
        c = x;
        if (c) { NET_WM_NAME = atom("_NET_WM_NAME"); UTF8_STRING = atom("UTF8_STRING"); NET_WM_PID = atom("_NET_WM_PID"); }
    }
    pthread_mutex_unlock(&lock);
    return c;
}

/* The property's value (caller frees the reply), or NULL if the window has none. */
static prop_r *property(uint32_t w, uint32_t prop, uint32_t type)
{
    prop_r *r = REPLY(get_property, 0, w, prop, type, 0, 4096);
    if (r && r->value_len == 0) { free(r); r = NULL; }
    return r;
}
#define VALUE(r) ((char *)(r) + 32)

static uint32_t tick(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC_COARSE, &ts); /* the clock of Mono's Environment.TickCount */
    return (uint32_t)((uint64_t)ts.tv_sec * 1000 + ts.tv_nsec / 1000000);
}

typedef struct { uint32_t cbSize, dwTime; } LASTINPUTINFO;
typedef struct { unsigned long window; int state, kind; unsigned long til_or_since, idle, eventMask; } XSSInfo;

int GetLastInputInfo(LASTINPUTINFO *plii)
{
    static int tried;
    static void *dpy;
    static unsigned long root;
    static int (*query)(void *, unsigned long, XSSInfo *);
    XSSInfo info;
    uint32_t idle = 0;
    if (plii->cbSize != sizeof *plii) return 0;
    pthread_mutex_lock(&lock);
    if (!tried) {
        void *x11 = dlopen("libX11.so.6", RTLD_LAZY), *xss = dlopen("libXss.so.1", RTLD_LAZY);
        void *(*open)(const char *) = x11 ? dlsym(x11, "XOpenDisplay") : NULL;
        unsigned long (*rootOf)(void *) = x11 ? dlsym(x11, "XDefaultRootWindow") : NULL;
        int (*has)(void *, int *, int *) = xss ? dlsym(xss, "XScreenSaverQueryExtension") : NULL;
        int ev, err;
        tried = 1;
        if (open && rootOf && has && (dpy = open(NULL)) && has(dpy, &ev, &err)) {
            root = rootOf(dpy);
            query = dlsym(xss, "XScreenSaverQueryInfo");
        }
    }
    if (query && query(dpy, root, &info)) idle = (uint32_t)info.idle;
    pthread_mutex_unlock(&lock);
    plii->dwTime = tick() - idle;
    return 1;
}

/* The top-level window holding w: the first of w and its parents that has a title, else the one
   just below the root (WinForms under Mono draws a form in a child of its titled window). */
static uint32_t top(uint32_t w)
{
    while (w > 1) { /* 0 = None, 1 = PointerRoot: no window */
        prop_r *name = property(w, ATOM_WM_NAME, ATOM_STRING);
        tree_r *t;
        uint32_t parent, root;
        if (name) { free(name); return w; }
        if (!(t = REPLY(query_tree, w))) return 0;
        parent = t->parent; root = t->root;
        free(t);
        if (w == root) return 0;
        if (parent == root) return w;
        w = parent;
    }
    return 0;
}
#define TOP(hWnd) top((uint32_t)(uintptr_t)(hWnd))

void *GetForegroundWindow(void)
{
    focus_r *f;
    uint32_t w;
    if (!conn() || !(f = REPLY(get_input_focus))) return NULL;
    w = f->focus;
    free(f);
    return (void *)(uintptr_t)top(w);
}

int GetWindowText(void *hWnd, char *text, int max)
{
    prop_r *r;
    int n = 0;
    uint32_t w;
    if (max <= 0) return 0;
    text[0] = 0;
    if (!conn() || !(w = TOP(hWnd))) return 0;
    if (!(r = property(w, NET_WM_NAME, UTF8_STRING))) r = property(w, ATOM_WM_NAME, ATOM_STRING);
    if (r) {
        n = r->value_len < (uint32_t)max - 1 ? (int)r->value_len : max - 1;
        memcpy(text, VALUE(r), n);
        while (n > 0 && n < (int)r->value_len && ((unsigned char)text[n] & 0xC0) == 0x80) n--; /* whole UTF-8 characters only */
        free(r);
    }
    text[n] = 0;
    return n;
}

int GetWindowThreadProcessId(void *hWnd, uint32_t *pid)
{
    prop_r *r;
    uint32_t p = 0;
    if (conn() && (r = property(TOP(hWnd), NET_WM_PID, ATOM_CARDINAL))) { memcpy(&p, VALUE(r), 4); free(r); }
    if (pid) *pid = p;
    return (int)p; /* a process's main thread has the process's id */
}

typedef struct { int32_t left, top, right, bottom; } RECT;

int GetWindowRect(void *hWnd, RECT *rect)
{
    geom_r *g;
    xlate_r *t;
    uint32_t w;
    if (!conn() || !(w = TOP(hWnd)) || !(g = REPLY(get_geometry, w))) return 0;
    t = REPLY(translate_coordinates, w, g->root, 0, 0);
    if (t) {
        rect->left = t->x; rect->top = t->y;
        rect->right = t->x + g->width; rect->bottom = t->y + g->height;
    }
    free(g);
    free(t);
    return t != NULL;
}

int SetForegroundWindow(void *hWnd)
{
    static const uint32_t above = 0;
    uint32_t w;
    if (!conn() || !(w = TOP(hWnd))) return 0;
    CHECK(xcb_configure_window, w, 64 /* stack mode */, &above);
    return CHECK(xcb_set_input_focus, 2 /* revert to parent */, (uint32_t)(uintptr_t)hWnd, 0);
}

/* Sets the window's urgency hint, the X11 way to ask for attention; returns whether it was the
   foreground window. */
int FlashWindow(void *hWnd, int invert)
{
    uint32_t w = conn() ? TOP(hWnd) : 0;
    int active = w && (uintptr_t)GetForegroundWindow() == w;
    if (w && invert) {
        uint32_t hints[9] = {0};
        prop_r *r = property(w, ATOM_WM_HINTS, ATOM_WM_HINTS);
        if (r) { memcpy(hints, VALUE(r), r->value_len < 9 ? r->value_len * 4 : sizeof hints); free(r); }
        hints[0] |= 256; /* XUrgencyHint */
        CHECK(xcb_change_property, 0 /* replace */, w, ATOM_WM_HINTS, ATOM_WM_HINTS, 32, 9, hints);
    }
    return active;
}

/* Icons are never made here (see shell32.c); a handle is accepted as Windows accepts a valid one. */
int DestroyIcon(void *hIcon)
{
    return hIcon != NULL;
}

static struct { void *hWnd; int id; unsigned mods, vk; } keys[64];
static int nkeys;

int RegisterHotKey(void *hWnd, int id, unsigned mods, unsigned vk)
{
    int i, ok = nkeys < 64;
    pthread_mutex_lock(&lock);
    for (i = 0; i < nkeys; i++)
        if (keys[i].mods == mods && keys[i].vk == vk) ok = 0; /* already registered */
    if (ok) { keys[nkeys].hWnd = hWnd; keys[nkeys].id = id; keys[nkeys].mods = mods; keys[nkeys].vk = vk; nkeys++; }
    pthread_mutex_unlock(&lock);
    return ok;
}

int UnregisterHotKey(void *hWnd, int id)
{
    int i, ok = 0;
    pthread_mutex_lock(&lock);
    for (i = 0; i < nkeys && !ok; i++)
        if (keys[i].hWnd == hWnd && keys[i].id == id) { keys[i] = keys[--nkeys]; ok = 1; }
    pthread_mutex_unlock(&lock);
    return ok;
}
