/*
 * Wraps a COM tracking-layer object whose methods are all extern and carried out by the runtime on
 * that object. Each GeoEvent is created by AddEvent from a shape and a symbol index. It can then
 * be read back by index through get_Event, looked up by its tag string with FindEvent, or removed
 * singly with RemoveEvent or all together with ClearEvents. Refresh redraws, with an erase flag
 * and an optional rectangle.
 */
namespace MapObjects2
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport together with the Guid attribute makes creating this class create the COM object
    /// with that identifier.
    /// </summary>
    [ComImport, Guid("9BD6A67E-CE75-11D1-AF04-204C4F4F5020"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class TrackingLayerClass : IMoTrackingLayer, TrackingLayer
    {
        // Methods
        [DispId(10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName][return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern GeoEvent get_Event(int index);
        /// <summary>
        /// The index here is the same kind of index that get_Event takes.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RemoveEvent(int index);
        /// <summary>
        /// The shape is passed as an IDispatch object, and the returned GeoEvent is the new event.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern GeoEvent AddEvent([MarshalAs(UnmanagedType.IDispatch)] object shape, int SymbolIndex);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        public virtual extern void ClearEvents();
        /// <summary>
        /// The rect argument is optional and is marshalled as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        public virtual extern void Refresh(bool erase, [Optional, MarshalAs(UnmanagedType.Struct)] object rect);
        /// <summary>
        /// The Tag is marshalled as a BSTR.
        /// </summary>
        [DispId(8)][return: MarshalAs(UnmanagedType.Interface)][MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern GeoEvent FindEvent([MarshalAs(UnmanagedType.BStr)] string Tag);
    }
}
