/*
 * Stand-in, under Mono on X11, for the Windows DLL functions that the desktop program's Win32 class
 * declares (user32 WindowFromPoint, GetAncestor, GetLastInputInfo and gdi32 CreateRoundRectRgn).
 * It is not part of the program: the with-win32 script beside it builds it and maps the DLLs to it.
 */
#include <stdint.h>
#include <time.h>
#include <X11/Xlib.h>
#include <X11/extensions/scrnsaver.h>

typedef struct { int x; int y; } POINT;
typedef struct { uint32_t cbSize; uint32_t dwTime; } LASTINPUTINFO;

/* libgdiplus, as Mono's System.Drawing uses it */
extern int GdipCreatePath(int iFillMode, void **ppPath);
extern int GdipAddPathArcI(void *pPath, int x, int y, int w, int h, float fStart, float fSweep);
extern int GdipClosePathFigure(void *pPath);
extern int GdipCreateRegionPath(void *pPath, void **ppRegion);
extern int GdipDeletePath(void *pPath);

static Display *g_pDisplay;

static Display *GetDisplay(void)
{
    if (g_pDisplay == NULL)
        g_pDisplay = XOpenDisplay(NULL);
    return g_pDisplay;
}

/* The rounded rectangle (corner ellipses w by h) as the GDI+ region that Region.FromHrgn takes. */
void *CreateRoundRectRgn(int x1, int y1, int x2, int y2, int w, int h)
{
    void *pPath = NULL, *pRegion = NULL;
    if (GdipCreatePath(0, &pPath) != 0)
        return NULL;
    GdipAddPathArcI(pPath, x1, y1, w, h, 180, 90);
    GdipAddPathArcI(pPath, x2 - w, y1, w, h, 270, 90);
    GdipAddPathArcI(pPath, x2 - w, y2 - h, w, h, 0, 90);
    GdipAddPathArcI(pPath, x1, y2 - h, w, h, 90, 90);
    GdipClosePathFigure(pPath);
    GdipCreateRegionPath(pPath, &pRegion);
    GdipDeletePath(pPath);
    return pRegion;
}

/* dwTime: the tick (ms) of the last input, from the screen saver extension's idle time. A value
 * within 50 ms of the last one given is the same input seen again, so the last one is kept. */
int GetLastInputInfo(LASTINPUTINFO *pInfo)
{
    static uint32_t s_intLastTick;
    static int s_blnHaveTick;
    struct timespec ts;
    XScreenSaverInfo *pSaver;
    Display *pDisplay = GetDisplay();
    int intEvent, intError;
    uint32_t intTick;

    if (pDisplay == NULL || !XScreenSaverQueryExtension(pDisplay, &intEvent, &intError))
        return 0;
    pSaver = XScreenSaverAllocInfo();
    if (pSaver == NULL)
        return 0;
    if (!XScreenSaverQueryInfo(pDisplay, DefaultRootWindow(pDisplay), pSaver)) {
        XFree(pSaver);
        return 0;
    }
    clock_gettime(CLOCK_MONOTONIC, &ts);
    intTick = (uint32_t)(ts.tv_sec * 1000 + ts.tv_nsec / 1000000) - (uint32_t)pSaver->idle;
    XFree(pSaver);

    if (!s_blnHaveTick || (int32_t)(intTick - s_intLastTick) > 50 || (int32_t)(s_intLastTick - intTick) > 50) {
        s_intLastTick = intTick;
        s_blnHaveTick = 1;
    }
    pInfo->dwTime = s_intLastTick;
    return 1;
}

/* The deepest X window that holds the screen point. */
void *WindowFromPoint(POINT pt)
{
    Display *pDisplay = GetDisplay();
    Window wRoot, wWindow, wChild;
    int x, y;

    if (pDisplay == NULL)
        return NULL;
    wRoot = DefaultRootWindow(pDisplay);
    wWindow = wRoot;
    while (XTranslateCoordinates(pDisplay, wRoot, wWindow, pt.x, pt.y, &x, &y, &wChild) && wChild != None)
        wWindow = wChild;
    return wWindow == wRoot ? NULL : (void *)wWindow;
}

/* With GetRoot, the window of the form that holds hWnd, which is how Mono gives a Form's Handle: the
 * X window just below the form's top-level client window, the one that carries WM_STATE, or the child
 * of the root when no window manager has framed it. */
void *GetAncestor(void *hWnd, unsigned int gaFlags)
{
    Display *pDisplay = GetDisplay();
    Window wWindow = (Window)hWnd, wBelow = (Window)hWnd, wRoot, wParent, *pChildren;
    Atom aWmState, aType;
    int intFormat;
    unsigned long intItems, intAfter;
    unsigned char *pData;
    unsigned int intChildren;

    if (pDisplay == NULL || hWnd == NULL)
        return NULL;
    aWmState = XInternAtom(pDisplay, "WM_STATE", False);
    for (;;) {
        pData = NULL;
        if (XGetWindowProperty(pDisplay, wWindow, aWmState, 0, 0, False, AnyPropertyType, &aType, &intFormat,
                               &intItems, &intAfter, &pData) != Success)
            return NULL;
        if (pData != NULL)
            XFree(pData);
        if (aType != None)
            return (void *)wBelow;
        if (!XQueryTree(pDisplay, wWindow, &wRoot, &wParent, &pChildren, &intChildren))
            return NULL;
        if (pChildren != NULL)
            XFree(pChildren);
        if (wParent == wRoot || wParent == None)
            return (void *)wBelow;
        wBelow = wWindow;
        wWindow = wParent;
    }
}
