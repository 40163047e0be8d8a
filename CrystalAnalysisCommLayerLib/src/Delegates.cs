/*
 * Declares the delegate types .NET code uses to receive events from the communication channel and
 * the remote agent. The channel delegates are the parameter types of the add_ and remove_ methods
 * on _ISACommunicationChannelEvents_Event. Each delegate's parameters mirror the event method of
 * the same name, so the [In] and MarshalAs attributes here have to stay in step with the event
 * interfaces.
 */
namespace CrystalAnalysisCommLayerLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Handlers for the _ISACommunicationChannelEvents and _ISARemoteAgentEvents methods; each has
    /// the signature of the interface method it receives.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISACommunicationChannelEvents_OnStartingEventHandler([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

    /// <summary>
    /// ComVisible(false) keeps every delegate type out of what COM sees of this assembly, so only
    /// managed subscribers use them.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISACommunicationChannelEvents_OnStartedEventHandler([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

    [ComVisible(false)]
    public delegate void _ISACommunicationChannelEvents_OnStoppingEventHandler([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

    [ComVisible(false)]
    public delegate void _ISACommunicationChannelEvents_OnStoppedEventHandler([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

    [ComVisible(false)]
    public delegate void _ISACommunicationChannelEvents_OnAbortingEventHandler([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

    [ComVisible(false)]
    public delegate void _ISACommunicationChannelEvents_OnAbortedEventHandler([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel);

    /// <summary>
    /// requestType is a plain int with no named values in this library. OnSentRequest carries the
    /// same two leading arguments, so a handler can pair the two notifications by channel and
    /// requestType.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISACommunicationChannelEvents_OnSendingRequestEventHandler([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel, [In] int requestType);

    [ComVisible(false)]
    public delegate void _ISACommunicationChannelEvents_OnSentRequestEventHandler([In, MarshalAs(UnmanagedType.Interface)] ISACommunicationChannel channel, [In] int requestType, [In, MarshalAs(UnmanagedType.Interface)] CrystalReportsCommonObjectModelLib.ISAResultInfo resultInfo);

    /// <summary>
    /// This delegate has no parameters, so the handler is not told which agent raised the event; to
    /// tell agents apart, bind a separate delegate per agent.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISARemoteAgentEvents_OnRollbackStartingEventHandler();

    [ComVisible(false)]
    public delegate void _ISARemoteAgentEvents_OnRollbackEndedEventHandler([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsCommonObjectModelLib.ISAResultInfo resultInfo);

    [ComVisible(false)]
    public delegate void _ISARemoteAgentEvents_OnActionsFlushingEventHandler();

    [ComVisible(false)]
    public delegate void _ISARemoteAgentEvents_OnActionsFlushedEventHandler([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsCommonObjectModelLib.ISAResultInfo resultInfo);

    [ComVisible(false)]
    public delegate void _ISARemoteAgentEvents_OnTransactionBeginningEventHandler([In] int transactionId);

    [ComVisible(false)]
    public delegate void _ISARemoteAgentEvents_OnTransactionEndedEventHandler([In] int transactionId);
}
