/* Stand-in for the Windows DLLs (stubs/win32): the bridge to Mono's Windows Forms driver.
 * Windows DLL calls on a window handle are carried out by System.Windows.Forms.XplatUI, found
 * through Mono's embedding API (the runtime's symbols are those of the running mono). */
#include <dlfcn.h>
#include <string.h>
#include <mono/jit/jit.h>
#include <mono/metadata/appdomain.h>
#include <mono/metadata/assembly.h>
#include <mono/metadata/class.h>
#include <mono/metadata/debug-helpers.h>
#include <mono/metadata/image.h>
#include <mono/metadata/threads.h>
#include "swf.h"

static MonoClass *swf_class(const char *cls)
{
	char ns[128];
	const char *dot = strrchr(cls, '.');
	MonoImage *image;

	mono_thread_attach(mono_get_root_domain());
	image = mono_image_loaded("System.Windows.Forms");
	if (!image || !dot || (size_t)(dot - cls) >= sizeof ns)
		return NULL;
	memcpy(ns, cls, dot - cls);
	ns[dot - cls] = 0;
	return mono_class_from_name(image, ns, dot + 1);
}

MonoObject *swf_invoke(const char *cls, const char *desc, void **args, int *ok)
{
	MonoClass *klass = swf_class(cls);
	MonoMethodDesc *md;
	MonoMethod *method;
	MonoObject *exc = NULL, *result;

	*ok = 0;
	if (!klass)
		return NULL;
	md = mono_method_desc_new(desc, 1);
	method = md ? mono_method_desc_search_in_class(md, klass) : NULL;
	if (md)
		mono_method_desc_free(md);
	if (!method)
		return NULL;
	result = mono_runtime_invoke(method, NULL, args, &exc);
	*ok = exc == NULL;
	return exc ? NULL : result;
}

intptr_t swf_static_intptr(const char *cls, const char *field)
{
	MonoClass *klass = swf_class(cls);
	MonoClassField *f = klass ? mono_class_get_field_from_name(klass, field) : NULL;
	MonoVTable *vt;
	intptr_t value = 0;

	if (!f)
		return 0;
	vt = mono_class_vtable(mono_get_root_domain(), klass);
	if (vt)
		mono_field_static_get_value(vt, f, &value);
	return value;
}

intptr_t swf_field_intptr(MonoObject *obj, const char *field)
{
	MonoClassField *f;
	intptr_t value = 0;

	if (!obj)
		return 0;
	f = mono_class_get_field_from_name(mono_object_get_class(obj), field);
	if (f)
		mono_field_get_value(obj, f, &value);
	return value;
}

int swf_x11_window(void *hwnd, intptr_t *display, intptr_t *window)
{
	int ok;
	void *args[1] = { &hwnd };
	MonoObject *obj = swf_invoke("System.Windows.Forms.Hwnd", ":ObjectFromHandle(intptr)", args, &ok);

	*window = ok ? swf_field_intptr(obj, "whole_window") : 0;
	*display = swf_static_intptr("System.Windows.Forms.XplatUIX11", "DisplayHandle");
	return *window && *display;
}

/* The state that the window manager gives the window in its _NET_WM_STATE property. */
static int x11_window_state(intptr_t display, intptr_t window)
{
	typedef unsigned long (*intern_t)(intptr_t, const char *, int);
	typedef int (*property_t)(intptr_t, intptr_t, unsigned long, long, long, int, unsigned long,
		unsigned long *, int *, unsigned long *, unsigned long *, unsigned char **);
	typedef int (*free_t)(void *);
	static intern_t intern;
	static property_t property;
	static free_t xfree;
	unsigned long type, count = 0, after, *atoms = NULL, hidden, horz, vert;
	int format, state = STATE_NORMAL, maximized = 0;

	if (!intern) {
		void *lib = dlopen("libX11.so.6", RTLD_NOW);
		if (!lib)
			return -1;
		property = (property_t)dlsym(lib, "XGetWindowProperty");
		xfree = (free_t)dlsym(lib, "XFree");
		intern = (intern_t)dlsym(lib, "XInternAtom");
	}
	if (!intern || !property || !xfree)
		return -1;
	hidden = intern(display, "_NET_WM_STATE_HIDDEN", 0);
	horz = intern(display, "_NET_WM_STATE_MAXIMIZED_HORZ", 0);
	vert = intern(display, "_NET_WM_STATE_MAXIMIZED_VERT", 0);
	/* 4 is XA_ATOM; Xlib hands 32-bit items back as longs. */
	if (property(display, window, intern(display, "_NET_WM_STATE", 0), 0, 256, 0, 4,
		&type, &format, &count, &after, (unsigned char **)&atoms) != 0)
		return -1;
	for (unsigned long i = 0; atoms && i < count; i++) {
		if (atoms[i] == hidden)
			state = STATE_MINIMIZED;
		else if (atoms[i] == horz || atoms[i] == vert)
			maximized++;
	}
	if (atoms)
		xfree(atoms);
	if (state == STATE_NORMAL && maximized == 2)
		state = STATE_MAXIMIZED;
	return state;
}

void swf_sync_window_state(void *hwnd, int target)
{
	int ok, state;
	intptr_t display, window;
	void *args[1] = { &hwnd };
	MonoObject *obj = swf_invoke("System.Windows.Forms.Hwnd", ":ObjectFromHandle(intptr)", args, &ok);
	MonoClass *driver = swf_class("System.Windows.Forms.XplatUIX11");
	MonoClassField *lockfield = driver ? mono_class_get_field_from_name(driver, "XlibLock") : NULL;
	MonoClassField *cached = obj ? mono_class_get_field_from_name(mono_object_get_class(obj), "cached_window_state") : NULL;
	MonoObject *lock = NULL;

	if (!ok || !cached || !lockfield || !swf_x11_window(hwnd, &display, &window))
		return;
	mono_field_static_get_value(mono_class_vtable(mono_get_root_domain(), driver), lockfield, &lock);
	if (!lock)
		return;
	mono_monitor_enter(lock);
	state = x11_window_state(display, window);
	mono_monitor_exit(lock);
	/* Minimizing a maximized window keeps it maximized underneath, as on Windows, so that
	 * restoring it brings it back maximized; from a normal state the driver only iconifies. */
	if (state == STATE_MAXIMIZED && target == STATE_MINIMIZED)
		state = STATE_NORMAL;
	if (state >= 0)
		mono_field_set_value(obj, cached, &state);
}
