/*
 * Numeric codes, hidden from type-library browsers, that classify a report definition element as
 * unknown, an object, a section, the areas or a style.
 */
namespace CrystalReportsControllersLib
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("9A9E8DB0-CE7E-493D-ABAA-A115E4775F7B"), TypeLibType(TypeLibTypeFlags.FHidden)]
    public enum CaReportDefTypeEnum
    {
        caReportDefType_Unknown = 0,
        caReportDefType_ReportObject = 1,
        caReportDefType_ReportSection = 2,
        caReportDefType_ReportAreas = 3,
        caReportDefType_ReportStyle = 4
    }
}
