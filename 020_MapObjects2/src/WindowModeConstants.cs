/*
 * No values are written, so these modes are 0, 1 and 2 in declaration order.
 */
namespace MapObjects2
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("639BBF41-5EAF-11D2-AF8E-006097DA3688")]
    public enum WindowModeConstants
    {
        moWindowed,
        moOpaque,
        moTransparent
    }
}
