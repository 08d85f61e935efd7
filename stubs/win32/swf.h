/* Stand-in for the Windows DLLs (stubs/win32): calls into Mono's Windows Forms driver
 * (System.Windows.Forms.XplatUI) through Mono's embedding API, for the user32/gdi32
 * entry points that act on a window handle. */
#ifndef WIN32STUB_SWF_H
#define WIN32STUB_SWF_H
#include <stdint.h>
#include <mono/metadata/object.h>

/* System.Windows.Forms.FormWindowState */
enum { STATE_NORMAL = 0, STATE_MINIMIZED = 1, STATE_MAXIMIZED = 2 };

/* Calls the static method desc (":Method(signature)") of the class cls ("Namespace.Class")
 * of System.Windows.Forms; returns the boxed result, NULL on failure (ok = 0 also when it
 * threw). */
MonoObject *swf_invoke(const char *cls, const char *desc, void **args, int *ok);
/* Reads a static IntPtr field of a class of System.Windows.Forms. */
intptr_t swf_static_intptr(const char *cls, const char *field);
/* Reads an IntPtr field of an object. */
intptr_t swf_field_intptr(MonoObject *obj, const char *field);
/* The X display and the X window of a window handle (the whole window, with the non-client
 * area that Mono keeps around the client window). */
int swf_x11_window(void *hwnd, intptr_t *display, intptr_t *window);
/* Tells the driver the window's state as the window manager holds it, so that XplatUI's
 * SetWindowState(target) starts from it (Mono's own reading of _NET_WM_STATE takes the 64-bit
 * atom list for 32-bit items, and sees a maximized window as normal). target is the state
 * about to be set, or -1. */
void swf_sync_window_state(void *hwnd, int target);

/* A P/Invoke runs native code in GC-safe (blocking) mode, in which the embedding API may not be
 * called: an entry point that calls it starts with SWF_UNSAFE_REGION, which switches the thread
 * to GC-unsafe mode until the function returns. The runtime exports these two, its headers don't. */
void *mono_threads_enter_gc_unsafe_region(void **stackdata);
void mono_threads_exit_gc_unsafe_region(void *cookie, void **stackdata);
typedef struct {
	void *cookie, *stackdata;
} swf_region;
static inline void swf_region_exit(swf_region *r)
{
	mono_threads_exit_gc_unsafe_region(r->cookie, &r->stackdata);
}
#define SWF_UNSAFE_REGION \
	swf_region swf_region_ __attribute__((cleanup(swf_region_exit))); \
	swf_region_.cookie = mono_threads_enter_gc_unsafe_region(&swf_region_.stackdata)
#endif
