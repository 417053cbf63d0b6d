/*
 * Stand-in for the Windows user32.dll, for running GameTimer under Mono on X11.
 * Only the member that frmMain.ToggleScreenSaverActive calls: SystemParametersInfoA with
 * SPI_SCREENSAVERACTIVE, which turns the X server's screen saver off (timeout 0) and on again
 * (the timeout it had before, or the server's default).
 */
#include <X11/Xlib.h>

#define SPI_SCREENSAVERACTIVE 17

static int savedTimeout = -1;

int SystemParametersInfoA(int action, int param, int pvParam, int winIni)
{
    Display *dpy;
    int timeout, interval, blanking, exposures;

    if (action != SPI_SCREENSAVERACTIVE || (dpy = XOpenDisplay(NULL)) == NULL)
        return 0;
    XGetScreenSaver(dpy, &timeout, &interval, &blanking, &exposures);
    if (param == 0 && timeout != 0)
        savedTimeout = timeout;
    XSetScreenSaver(dpy, param ? savedTimeout : 0, interval, blanking, exposures);
    XCloseDisplay(dpy);
    return 1;
}
