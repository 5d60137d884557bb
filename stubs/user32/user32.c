/* Stand-in for the functions of the Windows user32 DLL that SHANUEPTR declares, built as
 * libuser32.so for Mono's P/Invoke, over the X display: a window handle is the X window id,
 * the top-level windows are the programs' windows (under a window manager's frames, where one
 * runs), a window's text is its WM_NAME and its class the class part of WM_CLASS. */
#include <stdint.h>
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xutil.h>

typedef int (*enum_proc)(intptr_t hwnd, intptr_t lparam);

static int ignore_errors(Display *d, XErrorEvent *e) { (void)d; (void)e; return 0; }

static Display *display(void)
{
    static Display *d;
    if (!d && (d = XOpenDisplay(NULL))) XSetErrorHandler(ignore_errors);
    return d;
}

/* Calls proc for each child of parent, descending when recurse is set, until proc returns 0. */
static int each_child(Window parent, enum_proc proc, intptr_t lparam, int recurse)
{
    Window root, up, *children = NULL;
    unsigned int count = 0;
    int go_on = 1;
    if (!XQueryTree(display(), parent, &root, &up, &children, &count)) return 1;
    for (unsigned int i = 0; i < count && go_on; i++) {
        go_on = proc((intptr_t)children[i], lparam);
        if (go_on && recurse) go_on = each_child(children[i], proc, lparam, 1);
    }
    if (children) XFree(children);
    return go_on;
}

/* The window at or below w that has WM_STATE, which a window manager sets on the programs'
 * windows it manages inside its frames; 0 when there is none. */
static Window with_state(Window w)
{
    static Atom wm_state;
    Atom type = None;
    int format;
    unsigned long count, after;
    unsigned char *data = NULL;
    Window root, up, *children = NULL, found = 0;
    unsigned int n = 0;
    if (!wm_state) wm_state = XInternAtom(display(), "WM_STATE", False);
    XGetWindowProperty(display(), w, wm_state, 0, 0, False, AnyPropertyType, &type, &format,
                       &count, &after, &data);
    if (data) XFree(data);
    if (type != None) return w;
    if (XQueryTree(display(), w, &root, &up, &children, &n))
        for (unsigned int i = 0; i < n && !found; i++) found = with_state(children[i]);
    if (children) XFree(children);
    return found;
}

/* A top-level window: the program's window in a frame, or the root's child itself. */
static Window client_of(Window w)
{
    Window found = with_state(w);
    return found ? found : w;
}

int EnumWindows(enum_proc proc, intptr_t lparam)
{
    Window root, up, *children = NULL;
    unsigned int count = 0;
    if (!display()) return 0;
    if (XQueryTree(display(), DefaultRootWindow(display()), &root, &up, &children, &count))
        for (unsigned int i = 0; i < count && proc((intptr_t)client_of(children[i]), lparam); i++)
            ;
    if (children) XFree(children);
    return 1;
}

int EnumChildWindows(intptr_t parent, enum_proc proc, intptr_t lparam)
{
    if (!display()) return 0;
    each_child((Window)parent, proc, lparam, 1);
    return 1;
}

/* Copies text into buf as Windows does: cut to size, terminated; returns the chars copied. */
static int copy_out(const char *text, char *buf, int size)
{
    int n = text ? (int)strlen(text) : 0;
    if (size <= 0) return 0;
    if (n > size - 1) n = size - 1;
    memcpy(buf, text ? text : "", n);
    buf[n] = 0;
    return n;
}

int GetWindowTextA(intptr_t hwnd, char *buf, int size)
{
    char *name = NULL;
    if (!display() || !XFetchName(display(), (Window)hwnd, &name)) return copy_out("", buf, size);
    int n = copy_out(name, buf, size);
    XFree(name);
    return n;
}

int GetClassNameA(intptr_t hwnd, char *buf, int size)
{
    XClassHint hint = {0};
    if (!display() || !XGetClassHint(display(), (Window)hwnd, &hint)) return copy_out("", buf, size);
    int n = copy_out(hint.res_class, buf, size);
    XFree(hint.res_name);
    XFree(hint.res_class);
    return n;
}

#define WM_GETTEXT 0x000D

/* Only WM_GETTEXT is answered: the window's text as UTF-16 into lparam, at most wparam chars
 * with the null; returns the chars copied. Any other message returns 0. */
intptr_t SendMessageW(intptr_t hwnd, unsigned int msg, intptr_t wparam, intptr_t lparam)
{
    char text[1024];
    uint16_t *out = (uint16_t *)lparam;
    int n, i;
    if (msg != WM_GETTEXT || wparam <= 0 || !out) return 0;
    n = GetWindowTextA(hwnd, text, sizeof text);
    if (n > wparam - 1) n = (int)wparam - 1;
    for (i = 0; i < n; i++) out[i] = (unsigned char)text[i];
    out[n] = 0;
    return n;
}
