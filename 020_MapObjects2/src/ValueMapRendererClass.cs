/*
 * Wraps a COM value-map renderer. Its only member, get_Symbol, returns the Symbol at a short
 * index.
 */
namespace MapObjects2
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("9BD6A671-CE75-11D1-AF04-204C4F4F5020")]
    public class ValueMapRendererClass : IMoValueMapRenderer, ValueMapRenderer
    {
        // Methods
        [DispId(10)][return: MarshalAs(UnmanagedType.Interface)][SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern Symbol get_Symbol(short index);
    }
}
