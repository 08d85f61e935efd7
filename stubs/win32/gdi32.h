/* Stand-in for gdi32.dll (stubs/win32): device contexts are libgdiplus graphics, the form
 * that Mono's System.Drawing (Graphics.FromHdc) takes an HDC in. */
#ifndef WIN32STUB_GDI32_H
#define WIN32STUB_GDI32_H
#include <stdint.h>
/* A device context on an X window (user32 GetWindowDC) and its release (ReleaseDC). */
void *gdi_window_dc(intptr_t drawable, intptr_t display);
int gdi_release_window_dc(void *hdc);
#endif
