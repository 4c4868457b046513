/* Stand-in for the Windows gdi32 library, which is not to be had here: the functions that the
 * programs declare from it. There are no GDI device contexts under Mono, so these draw nothing
 * and answer as GDI does for a call that changed nothing. */
#include <stdint.h>

#define NULLREGION 1
int32_t SelectClipRgn(intptr_t hdc, intptr_t hrgn) { return NULLREGION; }
intptr_t SelectObject(intptr_t hdc, intptr_t h) { return 0; }
int32_t BitBlt(intptr_t hdc, int32_t x, int32_t y, int32_t cx, int32_t cy, intptr_t hdcSrc, int32_t x1, int32_t y1, int32_t rop) { return 1; }
int32_t DeleteObject(intptr_t h) { return h != 0; }
