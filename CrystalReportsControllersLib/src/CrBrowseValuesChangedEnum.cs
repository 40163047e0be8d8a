/*
 * Hidden enumeration codes that name which part of the browse values changed: the browse size, the
 * table or the fields.
 */
namespace CrystalReportsControllersLib
{
    using System;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FHidden), Guid("B73E9164-9B10-11D3-8C8E-00A0C9E71919")]
    public enum CrBrowseValuesChangedEnum
    {
        crBrowseValues_BrowseSize = 0,
        crBrowseValues_Table = 1,
        crBrowseValues_Fields = 2
    }
}
