/*
 * Describes the communication channel and the event interfaces of the channel and the remote agent
 * to the .NET interop layer. The two IDispatch event interfaces are what the COM source calls.
 * _ISACommunicationChannelEvents_Event is the managed face that .NET code calls to add and remove
 * channel handlers. The Guid attributes are the IIDs the COM side uses, so changing one breaks the
 * match with the COM object even though the C# still compiles.
 */
namespace CrystalAnalysisCommLayerLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The communication channel whose events _ISACommunicationChannelEvents reports. This library
    /// only passes it to event handlers, so no members are declared.
    /// </summary>
    [ComImport]
    [Guid("A59F85E5-5D60-4F2C-9001-BE48399924C0")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISACommunicationChannel
    {
    }

    /// <summary>
    /// Outgoing events of the communication channel. The IID is the one
    /// _ISACommunicationChannelEvents_EventProvider.Init asks the connection point container for;
    /// the methods are the ones _ISACommunicationChannelEvents_SinkHelper implements.
    /// </summary>
    [ComImport]
    [Guid("82D9075A-4A15-11D3-9D85-00902741EE80")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISACommunicationChannelEvents
    {
        /// <summary>
        /// Each event method must keep the parameter list of the delegate of the same name in
        /// Delegates.cs, since a handler receives exactly these arguments.
        /// </summary>
        void OnStarting([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

        void OnStarted([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

        void OnStopping([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

        void OnStopped([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

        void OnAborting([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

        void OnAborted([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

        /// <summary>
        /// Both parameters are [In] and the method returns void, so a handler can observe the
        /// request but cannot hand a value back to the source.
        /// </summary>
        void OnSendingRequest([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel, [In] int requestType);

        /// <summary>
        /// resultInfo is a COM interface from CrystalReportsCommonObjectModelLib, marshalled as an
        /// interface pointer; channel and requestType have the same types as in OnSendingRequest.
        /// </summary>
        void OnSentRequest([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel, [In] int requestType, [In, MarshalAs(UnmanagedType.Interface)] CrystalReportsCommonObjectModelLib.ISAResultInfo resultInfo);
    }

    /// <summary>
    /// Managed view of _ISACommunicationChannelEvents: one add/remove pair per event, implemented
    /// by _ISACommunicationChannelEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISACommunicationChannelEvents), typeof(_ISACommunicationChannelEvents_EventProvider))]
    public interface _ISACommunicationChannelEvents_Event
    {
        /// <summary>
        /// These are methods, not C# events, so callers subscribe with add_OnStarting(handler)
        /// rather than +=. ComEventInterface tells the runtime that
        /// _ISACommunicationChannelEvents_EventProvider supplies them for a COM object seen through
        /// this interface.
        /// </summary>
        void add_OnStarting(_ISACommunicationChannelEvents_OnStartingEventHandler h);

        /// <summary>
        /// To stop receiving OnStarting, pass this method the handler that was given to
        /// add_OnStarting. Each event has its own pair, so removing one handler leaves the other
        /// events connected.
        /// </summary>
        void remove_OnStarting(_ISACommunicationChannelEvents_OnStartingEventHandler h);

        void add_OnStarted(_ISACommunicationChannelEvents_OnStartedEventHandler h);

        void remove_OnStarted(_ISACommunicationChannelEvents_OnStartedEventHandler h);

        void add_OnStopping(_ISACommunicationChannelEvents_OnStoppingEventHandler h);

        void remove_OnStopping(_ISACommunicationChannelEvents_OnStoppingEventHandler h);

        void add_OnStopped(_ISACommunicationChannelEvents_OnStoppedEventHandler h);

        void remove_OnStopped(_ISACommunicationChannelEvents_OnStoppedEventHandler h);

        void add_OnAborting(_ISACommunicationChannelEvents_OnAbortingEventHandler h);

        void remove_OnAborting(_ISACommunicationChannelEvents_OnAbortingEventHandler h);

        void add_OnAborted(_ISACommunicationChannelEvents_OnAbortedEventHandler h);

        void remove_OnAborted(_ISACommunicationChannelEvents_OnAbortedEventHandler h);

        void add_OnSendingRequest(_ISACommunicationChannelEvents_OnSendingRequestEventHandler h);

        void remove_OnSendingRequest(_ISACommunicationChannelEvents_OnSendingRequestEventHandler h);

        void add_OnSentRequest(_ISACommunicationChannelEvents_OnSentRequestEventHandler h);

        void remove_OnSentRequest(_ISACommunicationChannelEvents_OnSentRequestEventHandler h);
    }

    /// <summary>
    /// Outgoing events of the remote agent, as _ISARemoteAgentEvents_SinkHelper implements them.
    /// </summary>
    [ComImport]
    [Guid("B7544EFD-B626-41CB-AFF2-1491C1062257")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISARemoteAgentEvents
    {
        /// <summary>
        /// Unlike the channel events, the agent events carry no channel argument, and
        /// OnRollbackStarting and OnActionsFlushing carry no arguments at all.
        /// </summary>
        void OnRollbackStarting();

        void OnRollbackEnded([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsCommonObjectModelLib.ISAResultInfo resultInfo);

        void OnActionsFlushing();

        void OnActionsFlushed([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsCommonObjectModelLib.ISAResultInfo resultInfo);

        /// <summary>
        /// transactionId is the only argument of both the beginning and ended events, and both are
        /// int, so a handler can compare the ids the two events report.
        /// </summary>
        void OnTransactionBeginning([In] int transactionId);

        void OnTransactionEnded([In] int transactionId);
    }
}
