/* Stand-in for the Windows user32 function FindWindow that 005 OutlookWin32Window declares. Mono
 * loads this library for "user32.dll". There are no Win32 windows on this machine, so no window
 * has the class and caption asked for: the answer is always "not found" (NULL), as Windows gives
 * it then; the dialogs that take the handle as their owner have none. */
#include <stddef.h>

void *FindWindow(const void *class_name, const void *window_name) { (void)class_name; (void)window_name; return NULL; }
void *FindWindowA(const char *class_name, const char *window_name) { return FindWindow(class_name, window_name); }
void *FindWindowW(const void *class_name, const void *window_name) { return FindWindow(class_name, window_name); }
