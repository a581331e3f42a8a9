/*
 * Declares the line-event methods and one delegate type per method, with the same name and
 * parameters. IetLineEvents_SinkHelper implements the interface and holds one field of each
 * delegate type, so each interface call is passed on to the matching delegate. Of the forty-two
 * methods, only OnCallEnd, OnConnected, OnConnectedID and OnOffering take an argument, an int call
 * handle. All the others take nothing and return nothing, so a handler learns only that the event
 * happened.
 */
namespace cyraTia
{
    /// <summary>
    /// The source interface of the control's line events: the connection point calls these
    /// methods on every advised sink. Only the call events that the controls read carry
    /// the call handle.
    /// </summary>
    public interface IetLineEvents
    {
        /// <summary>
        /// Each method declared here needs a body in IetLineEvents_SinkHelper, which implements
        /// this interface; adding one here without that body stops the class compiling.
        /// </summary>
        void OnAddressForward();
        void OnAddressState();
        void OnBusy();
        void OnCallBegin();
        void OnCalledID();
        /// <summary>
        /// The sink helper passes callHandle on to its handler unchanged and never inspects its
        /// value.
        /// </summary>
        void OnCallEnd(int callHandle);
        void OnCallerID();
        void OnCallInfo();
        void OnCallMediaModeChange();
        void OnCallOwnerChange();
        void OnCallState();
        void OnConferenced();
        void OnConnected(int callHandle);
        void OnConnectedID(int callHandle);
        void OnDevSpecific();
        void OnDevSpecificFeature();
        void OnDialing();
        void OnDialtone();
        void OnDigitReceived();
        void OnDigitsGathered();
        void OnDigitsSent();
        void OnDisconnected();
        void OnError();
        void OnHold();
        void OnHoldPendingConference();
        void OnHoldPendingTransfer();
        void OnLineState();
        void OnProceeding();
        void OnToneSent();
        void OnIdle();
        void OnMessageOff();
        void OnMessageOn();
        void OnOffering(int callHandle);
        void OnRedirectingID();
        void OnRedirectionID();
        void OnRing();
        void OnRingBack();
        void OnSilence();
        void OnSpecialInfo();
        void OnTAPIMessage();
        void OnTAPIReply();
        void OnLog();
    }

    /// <summary>
    /// Each delegate type repeats the parameters of the interface method it is named after, so the
    /// sink helper forwards a call by invoking the delegate with the same arguments.
    /// </summary>
    public delegate void IetLineEvents_OnAddressForwardEventHandler();
    public delegate void IetLineEvents_OnAddressStateEventHandler();
    public delegate void IetLineEvents_OnBusyEventHandler();
    public delegate void IetLineEvents_OnCallBeginEventHandler();
    public delegate void IetLineEvents_OnCalledIDEventHandler();
    /// <summary>
    /// Together with the types for OnConnected, OnConnectedID and OnOffering, this is one of four
    /// delegate types that take an argument; a handler for any of them must accept one int.
    /// </summary>
    public delegate void IetLineEvents_OnCallEndEventHandler(int callHandle);
    public delegate void IetLineEvents_OnCallerIDEventHandler();
    public delegate void IetLineEvents_OnCallInfoEventHandler();
    public delegate void IetLineEvents_OnCallMediaModeChangeEventHandler();
    public delegate void IetLineEvents_OnCallOwnerChangeEventHandler();
    public delegate void IetLineEvents_OnCallStateEventHandler();
    public delegate void IetLineEvents_OnConferencedEventHandler();
    public delegate void IetLineEvents_OnConnectedEventHandler(int callHandle);
    public delegate void IetLineEvents_OnConnectedIDEventHandler(int callHandle);
    public delegate void IetLineEvents_OnDevSpecificEventHandler();
    public delegate void IetLineEvents_OnDevSpecificFeatureEventHandler();
    public delegate void IetLineEvents_OnDialingEventHandler();
    public delegate void IetLineEvents_OnDialtoneEventHandler();
    public delegate void IetLineEvents_OnDigitReceivedEventHandler();
    public delegate void IetLineEvents_OnDigitsGatheredEventHandler();
    public delegate void IetLineEvents_OnDigitsSentEventHandler();
    public delegate void IetLineEvents_OnDisconnectedEventHandler();
    public delegate void IetLineEvents_OnErrorEventHandler();
    public delegate void IetLineEvents_OnHoldEventHandler();
    public delegate void IetLineEvents_OnHoldPendingConferenceEventHandler();
    public delegate void IetLineEvents_OnHoldPendingTransferEventHandler();
    public delegate void IetLineEvents_OnLineStateEventHandler();
    public delegate void IetLineEvents_OnProceedingEventHandler();
    public delegate void IetLineEvents_OnToneSentEventHandler();
    public delegate void IetLineEvents_OnIdleEventHandler();
    public delegate void IetLineEvents_OnMessageOffEventHandler();
    public delegate void IetLineEvents_OnMessageOnEventHandler();
    public delegate void IetLineEvents_OnOfferingEventHandler(int callHandle);
    public delegate void IetLineEvents_OnRedirectingIDEventHandler();
    public delegate void IetLineEvents_OnRedirectionIDEventHandler();
    public delegate void IetLineEvents_OnRingEventHandler();
    public delegate void IetLineEvents_OnRingBackEventHandler();
    public delegate void IetLineEvents_OnSilenceEventHandler();
    public delegate void IetLineEvents_OnSpecialInfoEventHandler();
    public delegate void IetLineEvents_OnTAPIMessageEventHandler();
    public delegate void IetLineEvents_OnTAPIReplyEventHandler();
    /// <summary>
    /// IetPlayEvents_OnLogEventHandler has the same empty signature but is a separate type. C#
    /// gives no conversion between the two, so a method group converts to either, but a delegate
    /// object of one type cannot be passed where the other is expected.
    /// </summary>
    public delegate void IetLineEvents_OnLogEventHandler();
}
