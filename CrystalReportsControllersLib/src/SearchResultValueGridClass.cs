namespace CrystalReportsControllersLib {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The CoClass SearchResultValueGridClass.
    /// </summary>
    /// <remarks>
    /// Provides methods for maintaining a grid that contains the values that matched a user's search criteria. This grid keeps track of both the selected (matching) values and the excluded (not matching) values. This grid also keeps track of the Starts With, NOT Starts With, Equal To, NOT Equal To, Contains, Not Contains search conditions, and which "like"/"not like" values are "starts with".
    /// </remarks>
    [Guid("F1FC57ED-2798-4F5E-B277-28ACE1BE7970")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FHidden)]
    [ComImport()]
    public class SearchResultValueGridClass : ISCRSearchResultValueGrid, SearchResultValueGrid {
        /// <summary>
        /// Clear()
        /// </summary>
        /// <remarks>
        /// Clears out the "selected" items.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(32)]
        public virtual extern void Clear();
    }
}
