/*
 * Stand-in for the Windows gdi32.dll, for running GameTimer under Mono on X11.
 * Only the members that mdlMethods.FontSizeLarge calls: CreateDCA, GetDeviceCaps and DeleteDC.
 * The "display device context" is a connection to the X display the program runs on, and
 * LOGPIXELSX / LOGPIXELSY report that display's real DPI from its size in pixels and millimetres.
 */
#include <X11/Xlib.h>

#define LOGPIXELSX 88
#define LOGPIXELSY 90

void *CreateDCA(const char *driver, const char *device, const char *output, const void *initData)
{
    return XOpenDisplay(NULL);
}

int GetDeviceCaps(void *hdc, int index)
{
    Display *dpy = hdc;
    int scr;

    if (dpy == NULL)
        return 0;
    scr = DefaultScreen(dpy);
    if (index == LOGPIXELSX && DisplayWidthMM(dpy, scr) > 0)
        return (int)(DisplayWidth(dpy, scr) * 25.4 / DisplayWidthMM(dpy, scr) + 0.5);
    if (index == LOGPIXELSY && DisplayHeightMM(dpy, scr) > 0)
        return (int)(DisplayHeight(dpy, scr) * 25.4 / DisplayHeightMM(dpy, scr) + 0.5);
    return 0;
}

int DeleteDC(void *hdc)
{
    if (hdc == NULL)
        return 0;
    XCloseDisplay(hdc);
    return 1;
}
