/* Stand-in for the Windows user32 library, which is not to be had here: the functions that the
 * programs declare from it. Mono draws the windows itself, so window messages sent this way reach
 * no window and return 0, and there is no Windows device context to hand out. */
#include <stdint.h>

intptr_t SendMessage(intptr_t hWnd, int32_t msg, intptr_t wParam, intptr_t lParam) { return 0; }
intptr_t GetDCEx(intptr_t hWnd, intptr_t hrgnClip, int32_t flags) { return 0; }
int32_t ReleaseDC(intptr_t hWnd, intptr_t hDC) { return hDC != 0; }
