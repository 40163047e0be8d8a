/*
 * Managed wrapper for a COM class that browses a directory of connection items; every method is an
 * extern InternalCall whose body the runtime supplies by forwarding the call to the COM object
 * created from the class Guid. The synchronous calls return DirectoryItems, Tables or an Array
 * directly. Each Async counterpart instead takes sink interfaces for the object to call back into
 * and returns a bool. Events raised by the COM object reach managed code through the source
 * interface named in ComSourceInterfaces.
 */
namespace CrystalReportsControllersLib
{
    using CrystalReportsDataDefModelLib;
    using System;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), ComSourceInterfaces("CrystalReportsControllersLib._ISCRConnectionDirManagerEvents\0\0"), ClassInterface(ClassInterfaceType.None), Guid("E51B4475-A14B-41E4-832B-4C8C6E6BDCD6")]
    public partial class ConnectionDirManagerClass : ISCRConnectionDirManager, ConnectionDirManager, _ISCRConnectionDirManagerEvents_Event
    {
        /// <summary>
        /// DirectoryItemTypes is passed as a plain int. Reserved defaults to 0, so callers may omit
        /// it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        public virtual extern void Open([In] int DirectoryItemTypes, [In] int Reserved = 0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        public virtual extern void Close();
        /// <summary>
        /// Returns the top-level items as a DirectoryItems interface pointer marshalled back from
        /// the COM object.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DirectoryItems GetRoots();
        /// <summary>
        /// TypeLibFunc 0x40 is the hidden function flag, so browsers do not list this method, yet
        /// it remains callable. The two sinks are interface pointers handed to the COM object for
        /// it to call back.
        /// </summary>
        [DispId(6), TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool GetRootsAsync([In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingDirectoryItemSink pSink, [MarshalAs(UnmanagedType.Interface), In] ISCRFetchingStatusSink pStatusSink);
        /// <summary>
        /// Parent travels as a COM interface pointer, so it must be an item obtained from this
        /// manager or another COM-visible object implementing ISCRDirectoryItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)][return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DirectoryItems GetChildren([MarshalAs(UnmanagedType.Interface), In] ISCRDirectoryItem Parent);
        [DispId(8), TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool GetChildrenAsync([In, MarshalAs(UnmanagedType.Interface)] ISCRDirectoryItem Parent, [In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingDirectoryItemSink pSink, [In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingStatusSink pStatusSink);
        /// <summary>
        /// Unlike the other synchronous calls, this one returns nothing, and its async form below
        /// returns a bool.
        /// </summary>
        [TypeLibFunc((short) 0x40), DispId(9), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetFields([MarshalAs(UnmanagedType.Interface), In] DirectoryItems ConnectionDirectoryItems);
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x40)]
        public virtual extern bool GetFieldsAsync([MarshalAs(UnmanagedType.Interface), In] DirectoryItems pConnectionDirItems, [In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingDirectoryItemSink pSink, [MarshalAs(UnmanagedType.Interface), In] ISCRFetchingStatusSink pStatusSink);
        /// <summary>
        /// Both the requested names and the result are untyped Array values, so callers must cast
        /// the elements themselves.
        /// </summary>
        [DispId(11), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x40)]
        public virtual extern Array GetItemProperties([MarshalAs(UnmanagedType.Interface), In] ISCRDirectoryItem DirectoryItem, [In] Array PropertyNames);
        [DispId(12), TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool GetItemPropertiesAsync([In, MarshalAs(UnmanagedType.Interface)] ISCRDirectoryItem dirItem, [In] Array asPropertyNames, [MarshalAs(UnmanagedType.Interface), In] ISCRFetchingItemPropertiesSink pSink, [In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingStatusSink pStatusSink);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(13)][return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Tables GetTables([In, MarshalAs(UnmanagedType.Interface)] ConnectionDirectoryItem ConnectionDirectoryItem);
        [TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        public virtual extern bool GetTablesAsync([In, MarshalAs(UnmanagedType.Interface)] ConnectionDirectoryItem pConnDirItem, [In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingDirectoryItemSink pSink, [MarshalAs(UnmanagedType.Interface), In] ISCRFetchingStatusSink pStatusSink);
        /// <summary>
        /// Takes the same Parent interface as GetChildren and returns nothing.
        /// </summary>
        [DispId(15), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Refresh([In, MarshalAs(UnmanagedType.Interface)] ISCRDirectoryItem Parent);
    }
}
