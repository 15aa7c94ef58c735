/* Stand-in for the user32 call of 004 AlleVia.Common (FlashWindowEx, Threading/InstanceLockEx.cs); Mono finds it as
   libuser32.so beside the program. Under X11 a window "flashes" in the taskbar by its urgency hint: any flag but
   FLASHW_STOP sets the hint on the top-level window that holds hwnd (a Mono Windows Forms handle is an X window id),
   FLASHW_STOP clears it; the window manager shows it until the window is activated, as FLASHW_TIMERNOFG asks.
   libX11 is opened at run time, so no X headers are needed to build. Returns whether the hint was set before. */
#include <dlfcn.h>
#include <stddef.h>
#include <stdint.h>

typedef struct { long flags; int input, initial_state; unsigned long icon_pixmap, icon_window; int icon_x, icon_y;
                 unsigned long icon_mask, window_group; } XWMHints;
typedef struct { uint32_t cbSize; void *hwnd; uint32_t dwFlags, uCount, dwTimeout; } FLASHWINFO;
#define XUrgencyHint (1L << 8)

int FlashWindowEx(FLASHWINFO *info)
{
    void *x11 = dlopen("libX11.so.6", RTLD_LAZY), *display;
    void *(*open)(const char *); int (*close)(void *); int (*flush)(void *); int (*xfree)(void *);
    int (*query)(void *, unsigned long, unsigned long *, unsigned long *, unsigned long **, unsigned int *);
    XWMHints *(*get)(void *, unsigned long); int (*set)(void *, unsigned long, XWMHints *);
    unsigned long window = (unsigned long)(uintptr_t)info->hwnd, root, parent, *children;
    unsigned int count;
    int was = 0;
    XWMHints hints = { 0 }, *old;
    if (x11 == NULL) return 0;
    open = dlsym(x11, "XOpenDisplay"); close = dlsym(x11, "XCloseDisplay"); flush = dlsym(x11, "XFlush");
    xfree = dlsym(x11, "XFree"); query = dlsym(x11, "XQueryTree"); get = dlsym(x11, "XGetWMHints"); set = dlsym(x11, "XSetWMHints");
    if ((display = open(NULL)) != NULL)
    {
        /* climb to the child of the root window: the window the window manager manages */
        while (query(display, window, &root, &parent, &children, &count) && parent != root && parent != 0)
        {
            if (children) xfree(children);
            window = parent;
        }
        if ((old = get(display, window)) != NULL) { hints = *old; xfree(old); }
        was = (hints.flags & XUrgencyHint) != 0;
        hints.flags = info->dwFlags == 0 ? hints.flags & ~XUrgencyHint : hints.flags | XUrgencyHint;
        set(display, window, &hints);
        flush(display);
        close(display);
    }
    dlclose(x11);
    return was;
}
