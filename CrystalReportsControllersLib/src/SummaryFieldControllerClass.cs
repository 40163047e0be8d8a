namespace CrystalReportsControllersLib {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsDataDefModelLib;
    
    
    /// <summary>
    /// The CoClass SummaryFieldControllerClass.
    /// </summary>
    /// <remarks>
    /// Provides methods for adding, modifying, deleting, and moving SummaryField objects.
    /// </remarks>
    [Guid("072DFBF6-3488-40C2-8796-A0A54D5769DA")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    public class SummaryFieldControllerClass : ISCRSummaryFieldController, SummaryFieldController {
        /// <summary>
        /// Add(System.Int32&amp;, SummaryField&amp;)
        /// </summary>
        /// <remarks>
        /// Adds a new SummaryField object to the SummaryFields collection of the Report.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern int Add(
                        [In()] 
                        int IndexToAdd, 
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        SummaryField SummaryField);
        
        /// <summary>
        /// Remove(System.Object&amp;)
        /// </summary>
        /// <remarks>
        /// Removes the specified SummaryField object from the SummaryFields collection in the Report.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Remove(
                        [MarshalAs(UnmanagedType.Struct), In()] 
                        object SummaryField);
        
        /// <summary>
        /// ModifySummaryField(System.Object&amp;, SummaryField&amp;)
        /// </summary>
        /// <remarks>
        /// Modifies a SummaryField object with the information specified in a SummaryField.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void ModifySummaryField(
                        [MarshalAs(UnmanagedType.Struct), In()] 
                        object OldSummaryField, 
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        SummaryField NewSummaryField);
        
        /// <summary>
        /// CanSummarizeOn(ISCRField&amp;)
        /// </summary>
        /// <remarks>
        /// Determines if a SummaryField can be created over the specified field.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern bool CanSummarizeOn(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISCRField Field);
        
        /// <summary>
        /// CanEditSummaryField(SummaryField&amp;)
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern bool CanEditSummaryField(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        SummaryField SummaryField);
    }
}
