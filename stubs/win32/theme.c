/* Stand-in for uxtheme.dll (SetWindowTheme) and comctl32.dll (_TrackMouseEvent). Mono draws
 * its controls itself, without visual styles, so turning a window's theme off has nothing left
 * to do; and Mono's Windows Forms driver already reports the pointer leaving a window, so the
 * request to be told succeeds. */
#include <stdint.h>

#define S_OK 0

int32_t SetWindowTheme(void *hwnd, const uint16_t *pszSubAppName, const uint16_t *pszSubIdList)
{
	(void)hwnd;
	(void)pszSubAppName;
	(void)pszSubIdList;
	return S_OK;
}

int _TrackMouseEvent(void *tme)
{
	(void)tme;
	return 1;
}
