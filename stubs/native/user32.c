/* Stand-in for the five Windows user32.dll functions the desktop client declares
 * (modPDClient.vb), mapped by PowerDirectoryClient.exe.config. X11 without a window manager
 * has no foreground window to hand out: GetForegroundWindow gives 0 (no window), the title
 * functions give an empty title, and the focus calls report that nothing changed (0). */
int GetForegroundWindow(void) { return 0; }
int SetForegroundWindow(int hwnd) { return 0; }
int BringWindowToTop(int hwnd) { return 0; }
int GetWindowTextA(int hwnd, char *text, int max) { if (text && max > 0) text[0] = 0; return 0; }
int GetWindowTextLengthA(int hwnd) { return 0; }
