/* Stand-in for the user32.dll, gdi32.dll and kernel32.dll calls selviZo makes (CDPI_Class,
   ApiStuff_Module, the cursor loading of DPatternEditorControl and ctrlMidiBand_SmallList, and
   HideCaret in the tab viewer). There are no Win32 windows under Mono: the desktop reports 96 dpi,
   MulDiv is computed as Windows computes it, the screen size is read from the X display, and the
   window calls succeed without doing anything. Built as libwin32stub.so. */
#include <dlfcn.h>
#include <stdint.h>
#include <string.h>

/* kernel32: (a * b) / c with a 64-bit intermediate, rounded half away from zero; -1 when c is 0
   or the result does not fit. */
int MulDiv(int a, int b, int c)
{
    int64_t p, r;
    if (c == 0) return -1;
    p = (int64_t)a * b;
    if (c < 0) { p = -p; c = -c; }
    r = (p >= 0) ? (p + c / 2) / c : (p - c / 2) / c;
    if (r > 2147483647LL || r < -2147483647LL) return -1;
    return (int)r;
}

/* gdi32 / user32: the one device context is the screen. */
#define SCREEN_DC 1
int GetDC(int hwnd) { (void)hwnd; return SCREEN_DC; }
int ReleaseDC(int hwnd, int hdc) { (void)hwnd; return hdc == SCREEN_DC; }

int GetDeviceCaps(int hdc, int index)
{
    if (hdc != SCREEN_DC) return 0;
    if (index == 88 || index == 90) return 96; /* LOGPIXELSX, LOGPIXELSY */
    return 0;
}

/* SM_CXSCREEN (0) and SM_CYSCREEN (1) from the X display the program runs on; 0 without one. */
int GetSystemMetrics(int index)
{
    static void *x11;
    static void *(*open_display)(const char *);
    static int (*default_screen)(void *), (*width)(void *, int), (*height)(void *, int);
    static void *dpy;
    if (index != 0 && index != 1) return 0;
    if (!dpy) {
        if (!x11) x11 = dlopen("libX11.so.6", RTLD_LAZY);
        if (!x11) return 0;
        open_display = (void *(*)(const char *))dlsym(x11, "XOpenDisplay");
        default_screen = (int (*)(void *))dlsym(x11, "XDefaultScreen");
        width = (int (*)(void *, int))dlsym(x11, "XDisplayWidth");
        height = (int (*)(void *, int))dlsym(x11, "XDisplayHeight");
        if (!open_display || !default_screen || !width || !height) return 0;
        dpy = open_display(NULL);
        if (!dpy) return 0;
    }
    return index == 0 ? width(dpy, default_screen(dpy)) : height(dpy, default_screen(dpy));
}

/* user32 window calls: succeed and do nothing. */
int LockWindowUpdate(int hwnd) { (void)hwnd; return 1; }
int GetDlgItem(int hdlg, int id) { (void)hdlg; (void)id; return 0; }
int MoveWindow(int hwnd, int x, int y, int w, int h, int repaint)
{
    (void)hwnd; (void)x; (void)y; (void)w; (void)h; (void)repaint;
    return 1;
}
int SetWindowTextA(int hwnd, const char *text) { (void)hwnd; (void)text; return 1; }
int GetWindowRect(int hwnd, int32_t *rect) { (void)hwnd; memset(rect, 0, 4 * sizeof(int32_t)); return 1; }
int SendMessageA(int hwnd, int msg, int wparam, int lparam)
{
    (void)hwnd; (void)msg; (void)wparam; (void)lparam;
    return 0;
}
int HideCaret(intptr_t hwnd) { (void)hwnd; return 1; }

/* No Win32 cursor can be made here: NULL, as Windows returns when it cannot load the file. The
   program has already made the managed Cursor from the same file. */
intptr_t LoadCursorFromFile(const char *file) { (void)file; return 0; }
int DestroyCursor(intptr_t cursor) { return cursor != 0; }
