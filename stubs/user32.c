/* Stand-in for the system's hotkey service (user32's RegisterHotKey and UnregisterHotKey).
   There is no system-wide hotkey here: both calls answer success, and a WM_HOTKEY message only
   reaches the main form when it is delivered to the form's WndProc. */
int RegisterHotKey(void *hwnd, int id, int modifiers, int key) { return 1; }
int UnregisterHotKey(void *hwnd, int id) { return 1; }
