/* Stand-in for the two functions of Windows' user32.dll that the client declares. Mono has no
 * user32, so the build compiles this into libuser32.so beside the program, where Mono finds it for
 * "user32.dll". SetWindowPos does the one thing the client asks of it, putting a window at the
 * bottom (HWND_BOTTOM), through the X server that Mono's windows live on; AnimateWindow only
 * reports success, Mono shows the popup itself. */
#include <dlfcn.h>
#include <stddef.h>

typedef unsigned long XID;
static void *display;
static int (*query_tree)(void *, XID, XID *, XID *, XID **, unsigned int *);
static int (*lower_window)(void *, XID);
static int (*flush)(void *);
static int (*free_list)(void *);

int SetWindowPos(void *hWnd, void *hWndInsertAfter, int x, int y, int cx, int cy, unsigned int flags)
{
    XID window = (XID)hWnd, root, parent, *children;
    unsigned int count;

    if ((long)hWndInsertAfter != 1) /* HWND_BOTTOM */
        return 1;
    if (display == NULL) {
        void *x11 = dlopen("libX11.so.6", RTLD_NOW);
        void *(*open_display)(const char *) = x11 ? dlsym(x11, "XOpenDisplay") : NULL;
        if (open_display == NULL || (display = open_display(NULL)) == NULL)
            return 0;
        query_tree = dlsym(x11, "XQueryTree");
        lower_window = dlsym(x11, "XLowerWindow");
        flush = dlsym(x11, "XFlush");
        free_list = dlsym(x11, "XFree");
    }
    /* Mono's handle is the client window inside the form's top-level window: lower the latter. */
    while (query_tree(display, window, &root, &parent, &children, &count)) {
        if (children != NULL)
            free_list(children);
        if (parent == root)
            break;
        window = parent;
    }
    lower_window(display, window);
    flush(display);
    return 1;
}

int AnimateWindow(void *hWnd, int time, int flags)
{
    return 1;
}
