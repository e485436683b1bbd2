/* Stand-in for user32.dll's SetForegroundWindow, a Windows DLL that this machine does not have:
   there is no window to raise, so it reports success. Built as libuser32.so beside the program. */
int SetForegroundWindow(void *hWnd)
{
    return 1;
}
