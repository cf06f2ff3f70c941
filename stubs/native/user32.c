/* Stand-in for the Windows User32 library, which Linux lacks: the two calls the client makes.
   Built as libUser32.so beside GraphicalInterface.exe, where Mono finds it. */

/* Scrolling messages (WM_VSCROLL) are left to the toolkit; nothing is sent. */
void *SendMessageA(void *window, int message, int wParam, int lParam)
{
    return 0;
}

/* Windows are not flashed; 0 says the window was not active before. */
int FlashWindowEx(void *flashInfo)
{
    return 0;
}
