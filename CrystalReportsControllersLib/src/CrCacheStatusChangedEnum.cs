/*
 * Hidden codes for cache status changes. Numbering starts at 1, so a value of 0 matches no member.
 */
namespace CrystalReportsControllersLib
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("B73E9163-9B10-11D3-8C8E-00A0C9E71919"), TypeLibType(TypeLibTypeFlags.FHidden)]
    public enum CrCacheStatusChangedEnum
    {
        /// <summary>
        /// TypeLibVar 0x40 hides this member and the next one from type-library browsers, while
        /// both stay usable from code.
        /// </summary>
        [TypeLibVar((short) 0x40)]
        crCacheStatus_RowsetDirty = 1,
        [TypeLibVar((short) 0x40)]
        crCacheStatus_TotallerDirty = 2,
        crCacheStatus_ClientSideClear = 3,
        crCacheStatus_ServerSideClear = 4
    }
}
