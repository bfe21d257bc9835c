/* Stand-in for Windows' user32 FlashWindow, which Wordfunc declares: there is no window
   manager call to make here, so it does nothing and returns 0. Mono loads it as libuser32.so. */
int FlashWindow(int hwnd, int bInvert)
{
    return 0;
}
