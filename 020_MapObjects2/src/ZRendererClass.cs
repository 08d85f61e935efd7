/*
 * Wraps a COM Z-renderer that exposes per-index symbols and a colour ramp between two colours.
 */
namespace MapObjects2
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("0C8392E5-3CC4-11D2-8AF6-0060082D41FB"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class ZRendererClass : IMoZRenderer, ZRenderer
    {
        // Methods
        [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName][return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object get_Symbol(short index);
        /// <summary>
        /// Both colours are OLE_COLOR values carried as uint.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
        public virtual extern void RampColors([ComAliasName("stdole.OLE_COLOR")] uint startColor, [ComAliasName("stdole.OLE_COLOR")] uint endColor);
    }
}
