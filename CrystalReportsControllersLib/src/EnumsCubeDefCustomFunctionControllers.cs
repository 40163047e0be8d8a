/*
 * Declares the .NET side of a COM type library for report controllers: enums for error codes, item
 * kinds, fetch states, change notices and event dispatch IDs, plus two COM-imported classes. Calls
 * on CubeDefControllerClass and CustomFunctionControllerClass have no managed body and go straight
 * to the COM object named by each class's Guid, through the interfaces the class lists. Strings
 * cross as BSTRs, model objects as interface pointers and enums as their int values. Events come
 * in through the interfaces named in ComSourceInterfaces. Each enum member crosses as its number,
 * so renumbering one changes what the COM side sends or receives; warning CS1591 for missing XML
 * docs is off until the matching restore at the end.
 */
#pragma warning disable 1591

namespace CrystalReportsControllersLib
{
    /// <summary>
    /// Error codes held as negative ints, the enum's default underlying type. From
    /// crErrInvalidTableAlias each member is one above the one before it, up to
    /// crErrReportSourceNotReady. The values then jump by seven to crErrInvalidPageRange. An int
    /// that falls in that gap converts to an unnamed value, which ToString prints as a number and
    /// Enum.IsDefined rejects.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("50A042B3-E687-11D4-9E43-00902741EE80")]
    public enum CrControllersErrorCodeEnum
    {
        /// <summary>
        /// Lowest value in the run. Adding an offset from here gives a later member, for example
        /// -2147213311 + 16 = -2147213295, which is crErrRowsetNotFetched.
        /// </summary>
        crErrInvalidTableAlias = -2147213311,
        crErrFieldNotFound = -2147213310,
        crErrSortNotFound = -2147213309,
        crErrGroupNotFound = -2147213308,
        crErrFieldAlreadyExists = -2147213307,
        crErrGroupAlreadyExists = -2147213306,
        crErrSortAlreadyExists = -2147213305,
        crErrInvalidSummaryField = -2147213304,
        crErrInvalidParameterField = -2147213303,
        crErrInvalidFormulaField = -2147213302,
        crErrInvalidGroup = -2147213301,
        crErrInvalidSort = -2147213300,
        crErrInvalidFilterItem = -2147213299,
        /// <summary>
        /// TypeLibVar FHidden only hides the member from type library browsers. In C# it stays an
        /// ordinary member with value -2147213298, and the visible member after it still counts up
        /// by one.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrConnectionDirectoryNotFetched = -2147213298,
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrInvalidReportObjectName = -2147213297,
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrInvalidReportSectionName = -2147213296,
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrRowsetNotFetched = -2147213295,
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrTotallerNotFetched = -2147213294,
        /// <summary>
        /// Hidden and visible members share one consecutive run, so hiding or unhiding a member
        /// never shifts the numbers that follow.
        /// </summary>
        crErrInvalidTableLink = -2147213293,
        crErrTableLinkNotFound = -2147213292,
        crErrTableAliasAlreadyExists = -2147213291,
        crErrTableNotFound = -2147213290,
        crErrInvalidFieldHeading = -2147213289,
        crErrInvalidTable = -2147213288,
        crErrInvalidChartObject = -2147213287,
        /// <summary>
        /// Another hidden member inside the run; the neighbours -2147213287 and -2147213285 keep
        /// the one-step spacing around it.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrInvalidReportAreaName = -2147213286,
        crErrReportObjectNotFound = -2147213285,
        crErrInvalidReportObject = -2147213284,
        crErrInvalidFieldObject = -2147213283,
        crErrInvalidTextObject = -2147213282,
        crErrObjectAlreadyExists = -2147213281,
        crErrAreaNotFound = -2147213280,
        crErrSectionNotFound = -2147213279,
        crErrInvalidSection = -2147213278,
        crErrInvalidArea = -2147213277,
        crErrInvalidCustomFunction = -2147213276,
        crErrSubreportNotFound = -2147213275,
        crErrConnectionDirManagerInvalidState = -2147213274,
        crErrInvalidBookmarkObjectName = -2147213273,
        crErrInvalidDataSource = -2147213272,
        /// <summary>
        /// Last member before the gap; -2147213270 through -2147213265 have no name in this enum.
        /// </summary>
        crErrReportSourceNotReady = -2147213271,
        /// <summary>
        /// The run resumes seven above crErrReportSourceNotReady and climbs by one to
        /// crErrInvalidCrossTabObject.
        /// </summary>
        crErrInvalidPageRange = -2147213264,
        crErrInvalidPrintPaperSize = -2147213263,
        /// <summary>
        /// Highest value; a trailing comma after the last member is legal C# and adds nothing.
        /// </summary>
        crErrInvalidCrossTabObject = -2147213262,
    }
    
    /// <summary>
    /// Kinds of cube definition item, numbered 0 to 3 in the order listed. Because 0 is
    /// crCubeDefType_Unknown, an enum field left at its default reads as Unknown. The type-level
    /// FHidden attribute only affects type library browsing.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("38397307-F07A-11D3-9DED-00902741EE80")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrCubeDefTypeEnum
    {
        crCubeDefType_Unknown = 0,
        crCubeDefType_Measure = 1,
        crCubeDefType_Dimension = 2,
        crCubeDefType_HierarchyLevel = 3,
    }
    
    /// <summary>
    /// Filter kinds numbered 0 to 3. There is no Unknown member, so
    /// default(CrDataDefFilterTypeEnum), and any unset field of this type, reads as
    /// crDataDefFilterTypeGroup.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("302EDE3D-D812-11D3-9DDD-00902741EE80")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrDataDefFilterTypeEnum
    {
        crDataDefFilterTypeGroup = 0,
        crDataDefFilterTypeRecord = 1,
        crDataDefFilterTypeViewTime = 2,
        crDataDefFilterTypeSavedData = 3,
    }
    
    /// <summary>
    /// Data definition item kinds, numbered 0 to 9 without gaps. 0 is Unknown, so an unset value
    /// reads as that.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("AAA79774-432D-4D01-8E61-C865D024DE73")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrDataDefTypeEnum
    {
        crDataDefType_Unknown = 0,
        crDataDefType_ResultField = 1,
        crDataDefType_Group = 2,
        crDataDefType_Sort = 3,
        crDataDefType_Filter = 4,
        crDataDefType_GroupFilter = 5,
        crDataDefType_ParameterField = 6,
        crDataDefType_FormulaField = 7,
        crDataDefType_ParameterFieldCurrentValues = 8,
        /// <summary>
        /// Highest value; an int above 9 cast to this enum gives an unnamed value that matches no
        /// case.
        /// </summary>
        crDataDefType_GroupConditionField = 9,
    }
    
    /// <summary>
    /// Database item kinds numbered 0 to 5, with 0 as Unknown.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("BBD3243B-A451-4DBC-8037-AE2A220EB6B6")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrDatabaseTypeEnum
    {
        crDatabaseType_Unknown = 0,
        crDatabaseType_ConnInfo = 1,
        crDatabaseType_Table = 2,
        crDatabaseType_TableLink = 3,
        crDatabaseType_Field = 4,
        /// <summary>
        /// Hidden in the type library only; as a C# member it still exists with value 5 and can be
        /// compared and switched on like the others.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crDatabaseType_ConnectionParameters = 5,
    }
    
    /// <summary>
    /// General error codes split by sign. There are four positive members, all hidden, 0 for
    /// crErrSucceeded, and negatives for the rest. Members are not listed in value order, so
    /// reading the enum top to bottom gives no numeric ranking.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C09955CF-4555-11D3-9D7F-00902741EE80")]
    public enum CrErrorCodeEnum
    {
        /// <summary>
        /// The positive members run downward from 266246 to 266241. 266244 and 266243 have no name,
        /// so those numbers convert to unnamed values.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrNewerVersion = 266246,
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrOlderVersion = 266245,
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrLinkingWarning = 266242,
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrWarning = 266241,
        /// <summary>
        /// Zero is also default(CrErrorCodeEnum), so a field that was never set reads as
        /// crErrSucceeded.
        /// </summary>
        crErrSucceeded = 0,
        /// <summary>
        /// These first three negatives stand apart from the run that follows. crErrFailed at
        /// -2147467259 and crErrNotSupported at -2147467231 are 28 apart, and crErrInvalidIndex
        /// lies between them in value.
        /// </summary>
        crErrFailed = -2147467259,
        crErrInvalidIndex = -2147352565,
        crErrNotSupported = -2147467231,
        /// <summary>
        /// From here each member is one above the previous, up to crErrSSOContextExpired. The one
        /// exception is -2147217396, between crErrEnterpriseLogonFailed and
        /// crErrServerProgrammingError, which has no name.
        /// </summary>
        crErrServerUnavailable = -2147217407,
        crErrCancelled = -2147217406,
        crErrNullResultInfo = -2147217405,
        crErrServerOutOfMemory = -2147217404,
        crErrServerConfigError = -2147217403,
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrDirectoryItemLogonFailed = -2147217402,
        crErrAgentTimeout = -2147217401,
        crErrVersionTooNew = -2147217400,
        crErrVersionTooOld = -2147217399,
        crErrInvalidChartType = -2147217398,
        crErrEnterpriseLogonFailed = -2147217397,
        /// <summary>
        /// Two above crErrEnterpriseLogonFailed, because -2147217396 is skipped.
        /// </summary>
        crErrServerProgrammingError = -2147217395,
        crErrMissingParameterValueError = -2147217394,
        crErrDBLogonFailed = -2147217393,
        crErrFileExists = -2147217392,
        /// <summary>
        /// Hidden only in the type library; it keeps its place in the one-step run at -2147217391.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrDirectoryItemUnknownLogonFailed = -2147217391,
        crErrServerNotFound = -2147217390,
        crErrChannelNotReady = -2147217389,
        crErrInternal = -2147217388,
        crErrConnectServer = -2147217387,
        crErrExceedAgentLimit = -2147217386,
        crErrRequestTimeout = -2147217385,
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrExceedLicenceLimit = -2147217384,
        [System.Runtime.InteropServices.TypeLibVarAttribute(System.Runtime.InteropServices.TypeLibVarFlags.FHidden)]
        crErrFormulaParseError = -2147217383,
        crErrInvalidParameterValue = -2147217382,
        /// <summary>
        /// End of the run. -2147217381 is 26 above crErrServerUnavailable, which makes 27 values in
        /// the range, one of them unnamed.
        /// </summary>
        crErrSSOContextExpired = -2147217381,
    }
    
    /// <summary>
    /// Fetch progress numbered 0 to 4 in the order listed. Cancelled = 3 sits below Completed = 4,
    /// so a test such as status &gt;= crFetchingStatusProcessing also matches Cancelled; compare
    /// for equality when only one state counts.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("A09E9432-6349-11D4-9E18-00902741EE80")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrFetchingStatusEnum
    {
        crFetchingStatusPending = 0,
        crFetchingStatusStarted = 1,
        crFetchingStatusProcessing = 2,
        crFetchingStatusCancelled = 3,
        crFetchingStatusCompleted = 4,
    }
    
    /// <summary>
    /// Numbered 0 to 3. Value 1 and value 2 each use one bit, and 3 equals 1 | 2, which fits a name
    /// joining WithNoCurrentValues and InUse. The enum has no [Flags] attribute, so combinations
    /// are plain ints, not flagged values.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("915051D6-FF44-4676-8B0B-4F38E79C8DC2")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrGetPromptParameterFieldsOptionsEnum
    {
        crGetPromptParameterFieldsAll = 0,
        crGetPromptParameterFieldsAllWithNoCurrentValues = 1,
        crGetPromptParameterFieldsInUse = 2,
        crGetPromptParameterFieldsInUseWithNoCurrentValues = 3,
    }
    
    /// <summary>
    /// Two area properties at 0 and 1. This type carries no TypeLibType attribute, so unlike most
    /// enums here it is not marked hidden. Its default value is crReportAreaPropertyName.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("84615B3D-55BB-4400-A851-E0C9C12ED9E7")]
    public enum CrReportAreaPropertyEnum
    {
        crReportAreaPropertyName = 0,
        crReportAreaPropertyFormat = 1,
    }
    
    /// <summary>
    /// Report definition item kinds numbered 0 to 5, with 0 as Unknown.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("0C00DE2B-598C-4446-9A76-37692F70861B")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrReportDefTypeEnum
    {
        crReportDefType_Unknown = 0,
        crReportDefType_Definition = 1,
        crReportDefType_AreaPair = 2,
        crReportDefType_Area = 3,
        crReportDefType_Section = 4,
        crReportDefType_ReportObject = 5,
    }
    
    /// <summary>
    /// Section properties 0 to 2, also not marked hidden. An unset value reads as
    /// crReportSectionPropertyName.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("5566111B-A81D-4246-B275-AC2830678E3A")]
    public enum CrReportSectionPropertyEnum
    {
        crReportSectionPropertyName = 0,
        crReportSectionPropertyFormat = 1,
        crReportSectionPropertyHeight = 2,
    }
    
    /// <summary>
    /// Only member is 0, so the default value and this member are the same.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("B73E9166-9B10-11D3-8C8E-00A0C9E71919")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrRowsetBatchChangedEnum
    {
        crRowsetBatch_MoreBatch = 0,
    }
    
    /// <summary>
    /// The first three values 1, 2 and 4 each use a distinct bit. The type has no [Flags]
    /// attribute, so an OR of them, such as 3, has no name.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("B73E9161-9B10-11D3-8C8E-00A0C9E71919")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrRowsetChangedEnum
    {
        crRowset_TotalRecordNumber = 1,
        crRowset_TotalRecordKnown = 2,
        crRowset_MetaData = 4,
        /// <summary>
        /// 65535 has all sixteen low bits set. A bit test such as (value &amp; crRowset_MetaData)
        /// != 0 is therefore true for it as well; use == to tell crRowset_NewRowset apart.
        /// </summary>
        crRowset_NewRowset = 65535,
    }
    
    /// <summary>
    /// Single option at 1 with nothing named at 0. default(CrRowsetRefreshOptionsEnum) is the
    /// unnamed value 0, which ToString prints as "0".
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("D58205A7-A5E7-4734-904C-7F895569EFEB")]
    public enum CrRowsetRefreshOptionsEnum
    {
        crRowsetRefreshClearParameterCurrentValues = 1,
    }
    
    /// <summary>
    /// Only member is 0, so it is also the default.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("B73E9165-9B10-11D3-8C8E-00A0C9E71919")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrSearchResultChangedEnum
    {
        crSearchResult_MoreResult = 0,
    }
    
    /// <summary>
    /// Distinct bits 1, 2 and 4 with no [Flags] attribute. A combined value such as 3 or 7 has no
    /// name, and ToString prints it as a number.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("B73E9162-9B10-11D3-8C8E-00A0C9E71919")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum CrTotallerChangedEnum
    {
        crTotaller_DisplayName = 1,
        crTotaller_NodeDetails = 2,
        crTotaller_NodeChildren = 4,
    }

    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("72A240A4-057E-476E-8700-59E64CDE35A0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate | System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("CrystalReportsControllersLib._ISCRCubeDefControllerEvents\0\0")]
    public partial class CubeDefControllerClass : ISCRCubeDefController, CubeDefController, _ISCRCubeDefControllerEvents_Event
    {
        /// <summary>
        /// Declared extern with no body; because the class is COM-imported, the runtime sends the
        /// call to the COM object at DispId 2. pVal is passed as a raw IUnknown pointer. The member
        /// is hidden in the type library and paired with Unadvise at DispId 3.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void Advise([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pVal);
        
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void Unadvise([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pVal);
        
        /// <summary>
        /// pDataDefinition goes in as an interface pointer, in-direction only. In COM interop the
        /// bool result is marshalled by default as a VARIANT_BOOL and converted back to true or
        /// false.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern bool Fix([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.DataDefinition pDataDefinition);
        
        /// <summary>
        /// The caller's field is passed in-only as an interface pointer. The yes-or-no answer comes
        /// wholly from the COM implementation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual extern bool CanUseAsMeasureField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);
        
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        public virtual extern bool CanUseAsHierarchyLevelField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);
        
        /// <summary>
        /// SummaryOperation crosses as its int value. The int result is produced by the COM object
        /// and returned unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        public virtual extern int AddMeasure([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field, [System.Runtime.InteropServices.InAttribute()] CrystalReportsDataDefModelLib.CrSummaryOperationEnum SummaryOperation);
        
        /// <summary>
        /// Takes a plain int index; what counts as a valid index is decided on the COM side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern void RemoveMeasure([System.Runtime.InteropServices.InAttribute()] int Index);
        
        /// <summary>
        /// Adding a dimension from a HierarchyLevel and adding one from a field use separate names
        /// and DispIds, 11 and 12, because dispatch IDs give each method one entry and allow no
        /// overloads.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        public virtual extern int AddDimension([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.HierarchyLevel HierarchyLevel);
        
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        public virtual extern int AddDimensionByField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);
        
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        public virtual extern void RemoveDimension([System.Runtime.InteropServices.InAttribute()] int Index);
        
        /// <summary>
        /// The dimension and level go in as interface pointers, and AtLevel as an int. The by-field
        /// variant at DispId 15 has the same shape with an ISCRField in place of the level.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        public virtual extern int AddHierarchyLevel([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] int AtLevel, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.HierarchyLevel HierarchyLevel);
        
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern int AddHierarchyLevelByField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] int AtLevel, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);
        
        /// <summary>
        /// Identifies the level by dimension plus int position instead of by object, unlike the add
        /// methods.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void RemoveHierarchyLevel([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] int AtLevel);
        
        /// <summary>
        /// NewName is converted to a BSTR for the call; a null string marshals as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void ModifyMeasureName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Measure Measure, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string NewName);
        
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        public virtual extern void ModifyDimensionName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string NewName);
        
        [System.Runtime.InteropServices.DispIdAttribute(19)]
        public virtual extern void ModifyHierarchyLevelName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] int AtLevel, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string NewName);
        
        /// <summary>
        /// HasLevelAll crosses as a VARIANT_BOOL by default, and NewLevelAllName as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        public virtual extern void ModifyHierarchyLevelAll([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] bool HasLevelAll, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string NewLevelAllName);
        
        /// <summary>
        /// options passes as the int value of a CrDateHierarchyOptionsEnum from the cube model
        /// library; RemoveDimensionDateTimeOptions takes the same pair.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(21)]
        public virtual extern void AddDimensionDateTimeOptions([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] CrystalReportsCubeDefModelLib.CrDateHierarchyOptionsEnum options);
        
        [System.Runtime.InteropServices.DispIdAttribute(22)]
        public virtual extern void RemoveDimensionDateTimeOptions([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] CrystalReportsCubeDefModelLib.CrDateHierarchyOptionsEnum options);
        
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        public virtual extern void ModifyMeasureOperation([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Measure Measure, [System.Runtime.InteropServices.InAttribute()] CrystalReportsDataDefModelLib.CrSummaryOperationEnum SummaryOperation);
        
        /// <summary>
        /// The Find methods return an int from COM. Whether a miss is a sentinel value or a failure
        /// is left to the COM implementation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(24)]
        public virtual extern int FindMeasure([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Measure Measure);
        
        [System.Runtime.InteropServices.DispIdAttribute(25)]
        public virtual extern int FindMeasureByName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string MeasureName);
        
        [System.Runtime.InteropServices.DispIdAttribute(26)]
        public virtual extern int FindDimension([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension);
        
        [System.Runtime.InteropServices.DispIdAttribute(27)]
        public virtual extern int FindDimensionByName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DimensionName);
        
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        public virtual extern int FindHierarchyLevel([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.HierarchyLevel HierarchyLevel);
        
        /// <summary>
        /// Looks up a level by date option instead of by object or name; options crosses as an int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(29)]
        public virtual extern int FindDateTimeHierarchyLevel([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] CrystalReportsCubeDefModelLib.CrDateHierarchyOptionsEnum options);
        
        [System.Runtime.InteropServices.DispIdAttribute(30)]
        public virtual extern int FindHierarchyLevelByName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string HieraracyLevelName);
        
        /// <summary>
        /// The BSTR that comes back is turned into a .NET string, and the marshaller frees the
        /// native copy.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(31)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string MakeMeasureDefaultName([System.Runtime.InteropServices.InAttribute()] CrystalReportsDataDefModelLib.CrSummaryOperationEnum SummaryOperation, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);
        
        /// <summary>
        /// Highest DispId in the class. The visible methods take IDs 6 through 32 with none
        /// skipped, after the hidden 2 and 3.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(32)]
        public virtual extern void MakeDefaultCubeDefinition([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.DataDefinition DataDefinition);
    }

    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("1534AC50-55AC-4BAE-B020-608A0C0E2500")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("CrystalReportsControllersLib._ISCRCustomFunctionControllerEvents\0\0")]
    public partial class CustomFunctionControllerClass : ISCRCustomFunctionController, CustomFunctionController, _ISCRCustomFunctionControllerEvents_Event
    {
        /// <summary>
        /// Same COM-forwarding pattern as the other class, but here pVal also carries an
        /// InAttribute that marks it as in-only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void Advise([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pVal);
        
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void Unadvise([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pVal);
        
        /// <summary>
        /// The returned interface pointer is wrapped in a runtime-callable wrapper typed as
        /// CustomFunctions.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CrystalReportsDataDefModelLib.CustomFunctions GetCustomFunctions();
        
        /// <summary>
        /// OldCustomFunction is marshalled as a VARIANT, so any value the marshaller can turn into
        /// a VARIANT may be passed. NewCustomFunction must be an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual extern void Modify([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object OldCustomFunction, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.CustomFunction NewCustomFunction);
    }

    /// <summary>
    /// Dispatch IDs 1 to 6 for connection directory notifications, numbered in the order listed.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("B17DE840-7C1B-11D3-9DAB-00902741EE80")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum DISPID_ISCRConnectionDirManagerEventsEnum
    {
        DISPID_OnDirectoryStructureChanged = 1,
        DISPID_OnDirectoryItemStructureChanged = 2,
        DISPID_OnConnectionDirectoryFetched = 3,
        DISPID_OnDirectoryItemChildrenFetched = 4,
        DISPID_OnTableFieldsFetched = 5,
        DISPID_OnTablesFetched = 6,
    }
    
    /// <summary>
    /// Dispatch IDs for cube definition events. The past-tense notices take 1 to 4, and each "-ing"
    /// form is exactly four higher, so OnAdding = 6 pairs with OnAdded = 2.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("38397306-F07A-11D3-9DED-00902741EE80")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum DISPID_ISCRCubeDefControllerEventsEnum
    {
        DISPID_ISCRCubeDefControllerEvents_OnChanged = 1,
        DISPID_ISCRCubeDefControllerEvents_OnAdded = 2,
        DISPID_ISCRCubeDefControllerEvents_OnRemoved = 3,
        DISPID_ISCRCubeDefControllerEvents_OnMoved = 4,
        DISPID_ISCRCubeDefControllerEvents_OnChanging = 5,
        DISPID_ISCRCubeDefControllerEvents_OnAdding = 6,
        DISPID_ISCRCubeDefControllerEvents_OnRemoving = 7,
        DISPID_ISCRCubeDefControllerEvents_OnMoving = 8,
    }
    
    /// <summary>
    /// Only two dispatch IDs, OnChanged at 1 and OnChanging at 2, matching the single Modify
    /// operation on CustomFunctionControllerClass.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("1A7A7046-51F4-42F5-AA59-38DAE5945AB0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public enum DISPID_ISCRCustomFunctionControllerEventsEnum
    {
        DISPID_ISCRCustomFunctionControllerEvents_OnChanged = 1,
        DISPID_ISCRCustomFunctionControllerEvents_OnChanging = 2,
    }
}

#pragma warning restore 1591
