/* Stand-in for the Windows gdi32.dll CreateSolidBrush, DeleteObject and SetBkColor that the code
 * declares. Mono's Windows Forms paints by itself, so a brush is a plain handle that nothing
 * draws with. Built as libgdi32.so; Mono's own config maps "gdi32" to libgdiplus, so the
 * declaring assembly's .config maps it here. */
#include <stdlib.h>

void *CreateSolidBrush(int color) { int *brush = malloc(sizeof(int)); if (brush) *brush = color; return brush; }
int DeleteObject(void *object) { free(object); return object != NULL; }
int SetBkColor(void *hdc, int color) { return 0xFFFFFFFF; }  /* CLR_INVALID: no device context here */
