/*
 * Stand-in for the three functions of Windows' user32 that GlobalData declares, for Mono on
 * Linux, which has no user32. Built as libuser32.so beside SEISMONET.exe, where Mono looks for
 * "user32". The window manager is the host here: z-order and activation are left to it, so each
 * call only answers as its callers expect.
 */

/* The previously active window: none known. */
int SetActiveWindow(int hwnd)
{
    (void)hwnd;
    return 0;
}

/* Success. */
int SetWindowPos(void *hwnd, void *hwnd_insert_after, int x, int y, int cx, int cy, int flags)
{
    (void)hwnd; (void)hwnd_insert_after; (void)x; (void)y; (void)cx; (void)cy; (void)flags;
    return 1;
}

/* The messages sent (WM_NCACTIVATE) need no answer. */
int SendMessageA(void *hwnd, int msg, int wparam, int lparam)
{
    (void)hwnd; (void)msg; (void)wparam; (void)lparam;
    return 0;
}
