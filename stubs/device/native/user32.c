/* Stand-in for the two User32 calls of AddDeviceFrm (Declare ... Lib "User32"): Mono probes
   libUser32.so on the library path. Mono's Windows Forms has no window menu to change, so
   GetSystemMenu gives no menu and EnableMenuItem does nothing. */
void *GetSystemMenu(void *hwnd, int revert) { (void)hwnd; (void)revert; return 0; }
int EnableMenuItem(void *menu, int item, int enable) { (void)menu; (void)item; (void)enable; return 0; }
