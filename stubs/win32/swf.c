/* Stand-in for the Windows DLLs (stubs/win32): the bridge to Mono's Windows Forms driver.
 * Windows DLL calls on a window handle are carried out by System.Windows.Forms.XplatUI, found
 * through Mono's embedding API (the runtime's symbols are those of the running mono). */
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
