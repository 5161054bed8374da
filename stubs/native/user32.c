/*
 * Stand-in for the Windows user32 entry points that MLauncher2 (002_MLauncher3) calls through
 * DllImport("user32"): FindWindow, ShowWindow, SetForegroundWindow, SetWindowPos.
 * Why: user32.dll does not exist on Linux and Mono maps none of these names, so each call would
 * throw DllNotFoundException. Built as libuser32.so, which Mono finds for "user32".
 * A plain stand-in: no window is ever found by caption (callers then open a new window), and the
 * window calls report success without doing anything (Mono's X11 windows are not Win32 windows).
 * Strings arrive as UTF-8 (CharSet.Auto is Ansi = UTF-8 under Mono on Linux); they are not read.
 */
#include <stddef.h>

void *FindWindow(const char *lpClassName, const char *lpWindowName)
{
    (void)lpClassName; (void)lpWindowName;
    return NULL;
}

int ShowWindow(void *hWnd, int nCmdShow)
{
    (void)hWnd; (void)nCmdShow;
    return 1;
}

int SetForegroundWindow(void *hWnd)
{
    (void)hWnd;
    return 1;
}

int SetWindowPos(void *hWnd, void *hWndInsertAfter, int X, int Y, int cx, int cy, unsigned int uFlags)
{
    (void)hWnd; (void)hWndInsertAfter; (void)X; (void)Y; (void)cx; (void)cy; (void)uFlags;
    return 1;
}
