/*
 * Declares a dispatch-only COM callback interface through which directory structure changes and
 * fetch results are reported, along with one managed delegate type per callback that has the same
 * parameter list. Because the interface is IDispatch-based, calls arrive by dispatch ID, so each
 * method's DispId decides which handler runs, not its name or its position. The fetch callbacks
 * pair the affected item or items with a result object, while the structure-change callbacks pass
 * only the changed directory or item.
 */
namespace CrystalReportsControllersLib {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using CrystalReportsDataDefModelLib;
    using CrystalReportsCommonObjectModelLib;
    
    
    /// <summary>
    /// The _ISCRConnectionDirManagerEvents interface.
    /// </summary>
    /// <remarks>
    /// Events to support the SCRConnectionDirectoryItemManager.
    /// </remarks>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("624CD5C3-5C0F-11D3-9D99-00902741EE80")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _ISCRConnectionDirManagerEvents {
        /// <summary>
        /// Dispatched as ID 1 and receives the whole ConnectionDirectory rather than a single item,
        /// unlike the callback dispatched as ID 2.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void OnDirectoryStructureChanged(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ConnectionDirectory DirectoryItem);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnDirectoryItemStructureChanged(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISCRDirectoryItem DirectoryItem);
        
        /// <summary>
        /// The only callback that carries just a result object with no directory item, so a handler
        /// cannot tell from its arguments which item was fetched.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void OnConnectionDirectoryFetched(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISAResultInfo ResultInfo);
        
        /// <summary>
        /// Dispatch IDs 4 and 6 have identical parameter lists, so swapping their DispId values
        /// would send calls to the wrong handler without any signature error.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void OnDirectoryItemChildrenFetched(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISCRDirectoryItem DirectoryItem, 
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISAResultInfo ResultInfo);
        
        /// <summary>
        /// Receives a DirectoryItems collection rather than a single item, so one call can cover
        /// fields for several items.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void OnTableFieldsFetched(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        DirectoryItems ConnectionDirectoryItems, 
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISAResultInfo ResultInfo);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void OnTablesFetched(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISCRDirectoryItem DirectoryItem, 
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ISAResultInfo ResultInfo);
    }
    
    /// <summary>
    /// This delegate and the ones below are marked ComVisible(false), so they are hidden from COM,
    /// and each one matches the parameter list of the interface method named at the end of its type
    /// name.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRConnectionDirManagerEvents_OnDirectoryStructureChangedEventHandler([MarshalAs(UnmanagedType.Interface), In()] ConnectionDirectory DirectoryItem);
    
    [ComVisible(false)]
    public delegate void _ISCRConnectionDirManagerEvents_OnDirectoryItemStructureChangedEventHandler([MarshalAs(UnmanagedType.Interface), In()] ISCRDirectoryItem DirectoryItem);
    
    [ComVisible(false)]
    public delegate void _ISCRConnectionDirManagerEvents_OnConnectionDirectoryFetchedEventHandler([MarshalAs(UnmanagedType.Interface), In()] ISAResultInfo ResultInfo);
    
    [ComVisible(false)]
    public delegate void _ISCRConnectionDirManagerEvents_OnDirectoryItemChildrenFetchedEventHandler([MarshalAs(UnmanagedType.Interface), In()] ISCRDirectoryItem DirectoryItem, [MarshalAs(UnmanagedType.Interface), In()] ISAResultInfo ResultInfo);
    
    [ComVisible(false)]
    public delegate void _ISCRConnectionDirManagerEvents_OnTableFieldsFetchedEventHandler([MarshalAs(UnmanagedType.Interface), In()] DirectoryItems ConnectionDirectoryItems, [MarshalAs(UnmanagedType.Interface), In()] ISAResultInfo ResultInfo);
    
    [ComVisible(false)]
    public delegate void _ISCRConnectionDirManagerEvents_OnTablesFetchedEventHandler([MarshalAs(UnmanagedType.Interface), In()] ISCRDirectoryItem DirectoryItem, [MarshalAs(UnmanagedType.Interface), In()] ISAResultInfo ResultInfo);
}
