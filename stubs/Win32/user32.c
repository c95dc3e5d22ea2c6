/* Stand-in for the Windows user32.dll window calls that the code declares (ShowWindow,
 * SetForegroundWindow, GetWindow, SendMessage, LockWindowUpdate, Get/SetWindowPlacement,
 * GetKeyState). They only tune the screen, which Mono's Windows Forms draws itself: each does
 * nothing and answers "nothing done", "no window" or "no key held". Built as libuser32.so and,
 * for Lib "User32.dll", libUser32.so. */
#include <stdint.h>

int ShowWindow(void *hwnd, unsigned cmd) { return 0; }
int SetForegroundWindow(void *hwnd) { return 0; }
void *GetWindow(void *hwnd, int cmd) { return 0; }
intptr_t SendMessage(void *hwnd, int msg, int wparam, intptr_t lparam) { return 0; }
int LockWindowUpdate(int hwnd) { return 0; }
int GetWindowPlacement(void *hwnd, void *placement) { return 0; }
int SetWindowPlacement(void *hwnd, const void *placement) { return 0; }
short GetKeyState(int key) { return 0; }
