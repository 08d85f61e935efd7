/*
 * The values are out of declaration order: Max is 0, Min is 1 and Mean is 2.
 */
namespace MapObjects2
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("CA6C8A50-40D5-11D2-8AFA-0060082D41FB")]
    public enum ZValueCalcConstants
    {
        moMaxZValue = 0,
        moMeanZValue = 2,
        moMinZValue = 1
    }
}
