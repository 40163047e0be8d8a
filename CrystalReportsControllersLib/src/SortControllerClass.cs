namespace CrystalReportsControllersLib {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsDataDefModelLib;
    
    
    /// <summary>
    /// The CoClass SortControllerClass.
    /// </summary>
    /// <remarks>
    /// The Sort Controller is used to Add, Remove, Modify and Move Sorts in the Database.Sorts collection.
    /// </remarks>
    [Guid("CAEF7F91-65F7-4D74-A91E-569EADF3696E")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    public class SortControllerClass : ISCRSortController, SortController {
        /// <summary>
        /// Add(System.Int32&amp;, ISCRSort&amp;)
        /// </summary>
        /// <remarks>
        /// Adds a new CrystalReportsDataDefModelLib.SCRSort to the CrystalReportsDataDefModelLib.SCRSorts
        /// collection.  The IndexToAdd specifies where to insert the Sort object to
        /// based on the index in the Sorts collection. If IndexToAdd is specified
        /// as a -1, the Sort object will be added to the end of the list. 
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern int Add(
                        [In()] 
                        int IndexToAdd, 
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISCRSort Sort);
        
        /// <summary>
        /// Remove(System.Object&amp;)
        /// </summary>
        /// <remarks>
        /// Remove the specified Sort object from the Sorts collection..
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Remove(
                        [MarshalAs(UnmanagedType.Struct), In()] 
                        object Sort);
        
        /// <summary>
        /// Move(System.Int32&amp;, System.Int32&amp;)
        /// </summary>
        /// <remarks>
        /// Move the specified Sort object to a new position in the Sorts collection..
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Move(
                        [MarshalAs(UnmanagedType.Struct), In()] 
                        object Sort, 
                        [In()] 
                        int IndexToMoveTo);
        
        /// <summary>
        /// Modify(System.Object&amp;, ISCRSort&amp;)
        /// </summary>
        /// <remarks>
        /// Modify the Sort defined by OldSort with the Sort defined by NewSort.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void Modify(
                        [MarshalAs(UnmanagedType.Struct), In()] 
                        object OldSort, 
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISCRSort NewSort);
        
        /// <summary>
        /// CanSortOn(ISCRField&amp;)
        /// </summary>
        /// <remarks>
        /// Determines if the Controller allows a Sort to be created over the specified column.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern bool CanSortOn(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISCRField Field);
        
        /// <summary>
        /// CanTopNSortOn(SummaryField&amp;)
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern bool CanTopNSortOn(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        SummaryField SummaryField);
        
        /// <summary>
        /// FindSort(ISCRField&amp;)
        /// </summary>
        /// <remarks>
        /// Return the Sort defined by the specified Field object.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ISCRSort FindSort(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISCRField Field);
        
        /// <summary>
        /// ModifySortDirection(System.Object&amp;, enum CrSortDirectionEnum&amp;)
        /// </summary>
        /// <remarks>
        /// Modifies the sort direction for the specified grouping CrystalReportsDataDefModelLib.SCRSort.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void ModifySortDirection(
                        [MarshalAs(UnmanagedType.Struct), In()] 
                        object Sort, 
                        [In()] 
                        CrSortDirectionEnum nDirection);
    }
}
