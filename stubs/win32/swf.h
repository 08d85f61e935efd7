/* Stand-in for the Windows DLLs (stubs/win32): calls into Mono's Windows Forms driver
 * (System.Windows.Forms.XplatUI) through Mono's embedding API, for the user32/gdi32
 * entry points that act on a window handle. */
#ifndef WIN32STUB_SWF_H
#define WIN32STUB_SWF_H
#include <stdint.h>
#include <mono/metadata/object.h>

/* Calls a static method of System.Windows.Forms.XplatUI (or of another class of that
 * assembly, named "Namespace.Class:Method(signature)"); returns the boxed result, NULL on
 * failure. */
MonoObject *swf_invoke(const char *cls, const char *desc, void **args, int *ok);
/* Reads a static IntPtr field of a class of System.Windows.Forms. */
intptr_t swf_static_intptr(const char *cls, const char *field);
/* Reads an IntPtr field of an object. */
intptr_t swf_field_intptr(MonoObject *obj, const char *field);
#endif
