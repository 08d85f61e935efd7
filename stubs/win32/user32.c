/* Stand-in for user32.dll. Messages posted or sent to a window handle are handed to Mono's own
 * Windows Forms driver (XplatUI), so the form's WndProc gets them; for the WM_SYSCOMMAND
 * maximize/minimize/restore commands, which Mono's forms leave to the system, the stand-in then
 * does what Windows' default window procedure does and sets the window state. Window rectangles
 * and window device contexts come from the same driver. */
#include <stdint.h>
#include "swf.h"
#include "gdi32.h"

#define WM_SYSCOMMAND 0x0112
#define SC_MINIMIZE 0xF020
#define SC_MAXIMIZE 0xF030
#define SC_RESTORE 0xF120

typedef struct {
	int32_t left, top, right, bottom;
} RECT;

static void defsyscommand(void *hwnd, intptr_t wparam)
{
	int32_t state;
	int ok;
	void *args[2] = { &hwnd, &state };

	switch (wparam & 0xFFF0) {
	case SC_MAXIMIZE:
		state = STATE_MAXIMIZED;
		break;
	case SC_MINIMIZE:
		state = STATE_MINIMIZED;
		break;
	case SC_RESTORE:
		state = STATE_NORMAL;
		break;
	default:
		return;
	}
	swf_sync_window_state(hwnd, state);
	swf_invoke("System.Windows.Forms.XplatUI",
		":SetWindowState(intptr,System.Windows.Forms.FormWindowState)", args, &ok);
}

int PostMessageA(void *hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam)
{
	SWF_UNSAFE_REGION;
	int ok;
	void *args[4] = { &hwnd, &msg, &wparam, &lparam };
	MonoObject *r = swf_invoke("System.Windows.Forms.XplatUI",
		":PostMessage(intptr,System.Windows.Forms.Msg,intptr,intptr)", args, &ok);

	if (!ok || !r || !*(MonoBoolean *)mono_object_unbox(r))
		return 0;
	if (msg == WM_SYSCOMMAND)
		defsyscommand(hwnd, wparam);
	return 1;
}

intptr_t SendMessageA(void *hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam)
{
	SWF_UNSAFE_REGION;
	int ok;
	void *args[4] = { &hwnd, &msg, &wparam, &lparam };
	MonoObject *r = swf_invoke("System.Windows.Forms.XplatUI",
		":SendMessage(intptr,System.Windows.Forms.Msg,intptr,intptr)", args, &ok);

	if (!ok || !r)
		return 0;
	if (msg == WM_SYSCOMMAND)
		defsyscommand(hwnd, wparam);
	return *(intptr_t *)mono_object_unbox(r);
}

int GetWindowRect(void *hwnd, RECT *rect)
{
	SWF_UNSAFE_REGION;
	int32_t x = 0, y = 0, w = 0, h = 0, cw, ch;
	MonoBoolean toplevel;
	MonoBoolean withowner = 0;
	void *parent = NULL;
	int ok;
	void *pargs[2] = { &hwnd, &withowner };
	void *args[8] = { &hwnd, &toplevel, &x, &y, &w, &h, &cw, &ch };
	MonoObject *r;

	/* The frame that a window paints depends on its state, which Mono's Form.WindowState reads
	 * from the driver: bring that in line with the window manager first. */
	swf_sync_window_state(hwnd, -1);
	r = swf_invoke("System.Windows.Forms.XplatUI", ":GetParent(intptr,bool)", pargs, &ok);
	if (!ok || !r)
		return 0;
	parent = *(void **)mono_object_unbox(r);
	toplevel = parent == NULL;
	swf_invoke("System.Windows.Forms.XplatUI",
		":GetWindowPos(intptr,bool,int&,int&,int&,int&,int&,int&)", args, &ok);
	if (!ok)
		return 0;
	if (parent) {
		/* A child window's position is relative to its parent's client area. */
		void *cargs[3] = { &parent, &x, &y };
		swf_invoke("System.Windows.Forms.XplatUI", ":ClientToScreen(intptr,int&,int&)", cargs, &ok);
		if (!ok)
			return 0;
	}
	rect->left = x;
	rect->top = y;
	rect->right = x + w;
	rect->bottom = y + h;
	return 1;
}

void *GetWindowDC(void *hwnd)
{
	SWF_UNSAFE_REGION;
	intptr_t display, window;

	if (!swf_x11_window(hwnd, &display, &window))
		return NULL;
	return gdi_window_dc(window, display);
}

int ReleaseDC(void *hwnd, void *hdc)
{
	(void)hwnd;
	return gdi_release_window_dc(hdc);
}
