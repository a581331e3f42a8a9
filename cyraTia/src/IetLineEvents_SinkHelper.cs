/*
 * Forwards each incoming line-event call to the delegate held in the field named after that event,
 * turning interface calls into ordinary .NET callbacks. IetLineEvents_EventProvider.Finalize walks
 * its list of these helpers and passes each helper's m_dwCookie to Unadvise, so that field is the
 * handle that ends the helper's subscription. Each method tests its field for null first, so a
 * call for an unset event returns at once, and the four call-handle events pass their int on
 * unchanged. No method catches anything, so an exception thrown by a handler leaves the method and
 * reaches whoever made the call.
 */
namespace cyraTia
{
    /// <summary>
    /// One sink of one subscription: the event provider sets the cookie from Advise and exactly one
    /// delegate field. Every event method calls its own delegate when that field is set, and
    /// does nothing otherwise.
    /// </summary>
    internal sealed class IetLineEvents_SinkHelper : cyraTia.IetLineEvents
    {
        /// <summary>
        /// Stays 0 until it is assigned. Finalize hands exactly this value to Unadvise, so each
        /// helper kept in the provider's list must carry the cookie that its own subscription
        /// returned.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// Every delegate field starts null, and any field left null turns its event method into a
        /// no-op. With one field set, the helper reacts to one event out of forty-two.
        /// </summary>
        public cyraTia.IetLineEvents_OnAddressForwardEventHandler m_OnAddressForwardDelegate;
        public cyraTia.IetLineEvents_OnAddressStateEventHandler m_OnAddressStateDelegate;
        public cyraTia.IetLineEvents_OnBusyEventHandler m_OnBusyDelegate;
        public cyraTia.IetLineEvents_OnCallBeginEventHandler m_OnCallBeginDelegate;
        public cyraTia.IetLineEvents_OnCalledIDEventHandler m_OnCalledIDDelegate;
        /// <summary>
        /// Holds a delegate that takes the call handle, as do the fields for OnConnected,
        /// OnConnectedID and OnOffering; every other field holds a parameterless delegate.
        /// </summary>
        public cyraTia.IetLineEvents_OnCallEndEventHandler m_OnCallEndDelegate;
        public cyraTia.IetLineEvents_OnCallerIDEventHandler m_OnCallerIDDelegate;
        public cyraTia.IetLineEvents_OnCallInfoEventHandler m_OnCallInfoDelegate;
        public cyraTia.IetLineEvents_OnCallMediaModeChangeEventHandler m_OnCallMediaModeChangeDelegate;
        public cyraTia.IetLineEvents_OnCallOwnerChangeEventHandler m_OnCallOwnerChangeDelegate;
        public cyraTia.IetLineEvents_OnCallStateEventHandler m_OnCallStateDelegate;
        public cyraTia.IetLineEvents_OnConferencedEventHandler m_OnConferencedDelegate;
        public cyraTia.IetLineEvents_OnConnectedEventHandler m_OnConnectedDelegate;
        public cyraTia.IetLineEvents_OnConnectedIDEventHandler m_OnConnectedIDDelegate;
        public cyraTia.IetLineEvents_OnDevSpecificEventHandler m_OnDevSpecificDelegate;
        public cyraTia.IetLineEvents_OnDevSpecificFeatureEventHandler m_OnDevSpecificFeatureDelegate;
        public cyraTia.IetLineEvents_OnDialingEventHandler m_OnDialingDelegate;
        public cyraTia.IetLineEvents_OnDialtoneEventHandler m_OnDialtoneDelegate;
        public cyraTia.IetLineEvents_OnDigitReceivedEventHandler m_OnDigitReceivedDelegate;
        public cyraTia.IetLineEvents_OnDigitsGatheredEventHandler m_OnDigitsGatheredDelegate;
        public cyraTia.IetLineEvents_OnDigitsSentEventHandler m_OnDigitsSentDelegate;
        public cyraTia.IetLineEvents_OnDisconnectedEventHandler m_OnDisconnectedDelegate;
        public cyraTia.IetLineEvents_OnErrorEventHandler m_OnErrorDelegate;
        public cyraTia.IetLineEvents_OnHoldEventHandler m_OnHoldDelegate;
        public cyraTia.IetLineEvents_OnHoldPendingConferenceEventHandler m_OnHoldPendingConferenceDelegate;
        public cyraTia.IetLineEvents_OnHoldPendingTransferEventHandler m_OnHoldPendingTransferDelegate;
        public cyraTia.IetLineEvents_OnLineStateEventHandler m_OnLineStateDelegate;
        public cyraTia.IetLineEvents_OnProceedingEventHandler m_OnProceedingDelegate;
        public cyraTia.IetLineEvents_OnToneSentEventHandler m_OnToneSentDelegate;
        public cyraTia.IetLineEvents_OnIdleEventHandler m_OnIdleDelegate;
        public cyraTia.IetLineEvents_OnMessageOffEventHandler m_OnMessageOffDelegate;
        public cyraTia.IetLineEvents_OnMessageOnEventHandler m_OnMessageOnDelegate;
        /// <summary>
        /// Like m_OnCallEndDelegate, this field is invoked with the int handle that OnOffering
        /// receives.
        /// </summary>
        public cyraTia.IetLineEvents_OnOfferingEventHandler m_OnOfferingDelegate;
        public cyraTia.IetLineEvents_OnRedirectingIDEventHandler m_OnRedirectingIDDelegate;
        public cyraTia.IetLineEvents_OnRedirectionIDEventHandler m_OnRedirectionIDDelegate;
        public cyraTia.IetLineEvents_OnRingEventHandler m_OnRingDelegate;
        public cyraTia.IetLineEvents_OnRingBackEventHandler m_OnRingBackDelegate;
        public cyraTia.IetLineEvents_OnSilenceEventHandler m_OnSilenceDelegate;
        public cyraTia.IetLineEvents_OnSpecialInfoEventHandler m_OnSpecialInfoDelegate;
        public cyraTia.IetLineEvents_OnTAPIMessageEventHandler m_OnTAPIMessageDelegate;
        public cyraTia.IetLineEvents_OnTAPIReplyEventHandler m_OnTAPIReplyDelegate;
        /// <summary>
        /// The last delegate field; its type is the line-interface OnLog delegate, not the player
        /// one.
        /// </summary>
        public cyraTia.IetLineEvents_OnLogEventHandler m_OnLogDelegate;

        /// <summary>
        /// Every method below follows this pattern: read the field, then invoke it if it is
        /// non-null. If the field holds a multicast delegate, all its targets run in invocation
        /// order, and an exception in one of them stops the rest and leaves this method.
        /// </summary>
        public void OnAddressForward()
        {
            // Without this test, invoking a null field would throw NullReferenceException out of
            // the event method.
            if (this.m_OnAddressForwardDelegate != null)
            {
                // The call is synchronous, so the method returns only after the handler has
                // finished.
                this.m_OnAddressForwardDelegate();
            }
        }

        public void OnAddressState()
        {
            if (this.m_OnAddressStateDelegate != null)
            {
                this.m_OnAddressStateDelegate();
            }
        }

        public void OnBusy()
        {
            if (this.m_OnBusyDelegate != null)
            {
                this.m_OnBusyDelegate();
            }
        }

        public void OnCallBegin()
        {
            if (this.m_OnCallBeginDelegate != null)
            {
                this.m_OnCallBeginDelegate();
            }
        }

        public void OnCalledID()
        {
            if (this.m_OnCalledIDDelegate != null)
            {
                this.m_OnCalledIDDelegate();
            }
        }

        /// <summary>
        /// One of the four methods with an argument. The int reaches the delegate as received, with
        /// no check of range or sign, so a handle of 0 or a negative handle reaches the handler
        /// too.
        /// </summary>
        public void OnCallEnd(int callHandle)
        {
            if (this.m_OnCallEndDelegate != null)
            {
                this.m_OnCallEndDelegate(callHandle);
            }
        }

        public void OnCallerID()
        {
            if (this.m_OnCallerIDDelegate != null)
            {
                this.m_OnCallerIDDelegate();
            }
        }

        public void OnCallInfo()
        {
            if (this.m_OnCallInfoDelegate != null)
            {
                this.m_OnCallInfoDelegate();
            }
        }

        public void OnCallMediaModeChange()
        {
            if (this.m_OnCallMediaModeChangeDelegate != null)
            {
                this.m_OnCallMediaModeChangeDelegate();
            }
        }

        public void OnCallOwnerChange()
        {
            if (this.m_OnCallOwnerChangeDelegate != null)
            {
                this.m_OnCallOwnerChangeDelegate();
            }
        }

        public void OnCallState()
        {
            if (this.m_OnCallStateDelegate != null)
            {
                this.m_OnCallStateDelegate();
            }
        }

        public void OnConferenced()
        {
            if (this.m_OnConferencedDelegate != null)
            {
                this.m_OnConferencedDelegate();
            }
        }

        /// <summary>
        /// Same forwarding as OnCallEnd: the call handle goes straight to m_OnConnectedDelegate.
        /// </summary>
        public void OnConnected(int callHandle)
        {
            if (this.m_OnConnectedDelegate != null)
            {
                this.m_OnConnectedDelegate(callHandle);
            }
        }

        /// <summary>
        /// Forwards the handle to its own field, m_OnConnectedIDDelegate, not to the OnConnected
        /// one; the two events are told apart only by which field holds a handler.
        /// </summary>
        public void OnConnectedID(int callHandle)
        {
            if (this.m_OnConnectedIDDelegate != null)
            {
                this.m_OnConnectedIDDelegate(callHandle);
            }
        }

        public void OnDevSpecific()
        {
            if (this.m_OnDevSpecificDelegate != null)
            {
                this.m_OnDevSpecificDelegate();
            }
        }

        public void OnDevSpecificFeature()
        {
            if (this.m_OnDevSpecificFeatureDelegate != null)
            {
                this.m_OnDevSpecificFeatureDelegate();
            }
        }

        public void OnDialing()
        {
            if (this.m_OnDialingDelegate != null)
            {
                this.m_OnDialingDelegate();
            }
        }

        public void OnDialtone()
        {
            if (this.m_OnDialtoneDelegate != null)
            {
                this.m_OnDialtoneDelegate();
            }
        }

        /// <summary>
        /// Passes no digit along; the handler receives only the notification.
        /// </summary>
        public void OnDigitReceived()
        {
            if (this.m_OnDigitReceivedDelegate != null)
            {
                this.m_OnDigitReceivedDelegate();
            }
        }

        public void OnDigitsGathered()
        {
            if (this.m_OnDigitsGatheredDelegate != null)
            {
                this.m_OnDigitsGatheredDelegate();
            }
        }

        public void OnDigitsSent()
        {
            if (this.m_OnDigitsSentDelegate != null)
            {
                this.m_OnDigitsSentDelegate();
            }
        }

        public void OnDisconnected()
        {
            if (this.m_OnDisconnectedDelegate != null)
            {
                this.m_OnDisconnectedDelegate();
            }
        }

        /// <summary>
        /// Takes no argument, so a handler learns that an error occurred but receives no code or
        /// text describing it.
        /// </summary>
        public void OnError()
        {
            if (this.m_OnErrorDelegate != null)
            {
                this.m_OnErrorDelegate();
            }
        }

        public void OnHold()
        {
            if (this.m_OnHoldDelegate != null)
            {
                this.m_OnHoldDelegate();
            }
        }

        public void OnHoldPendingConference()
        {
            if (this.m_OnHoldPendingConferenceDelegate != null)
            {
                this.m_OnHoldPendingConferenceDelegate();
            }
        }

        public void OnHoldPendingTransfer()
        {
            if (this.m_OnHoldPendingTransferDelegate != null)
            {
                this.m_OnHoldPendingTransferDelegate();
            }
        }

        public void OnLineState()
        {
            if (this.m_OnLineStateDelegate != null)
            {
                this.m_OnLineStateDelegate();
            }
        }

        public void OnProceeding()
        {
            if (this.m_OnProceedingDelegate != null)
            {
                this.m_OnProceedingDelegate();
            }
        }

        public void OnToneSent()
        {
            if (this.m_OnToneSentDelegate != null)
            {
                this.m_OnToneSentDelegate();
            }
        }

        /// <summary>
        /// Each method here has no state beyond its own field, so calls for different events never
        /// affect each other.
        /// </summary>
        public void OnIdle()
        {
            if (this.m_OnIdleDelegate != null)
            {
                this.m_OnIdleDelegate();
            }
        }

        public void OnMessageOff()
        {
            if (this.m_OnMessageOffDelegate != null)
            {
                this.m_OnMessageOffDelegate();
            }
        }

        public void OnMessageOn()
        {
            if (this.m_OnMessageOnDelegate != null)
            {
                this.m_OnMessageOnDelegate();
            }
        }

        /// <summary>
        /// Passes callHandle through to m_OnOfferingDelegate in the same way as OnCallEnd.
        /// </summary>
        public void OnOffering(int callHandle)
        {
            if (this.m_OnOfferingDelegate != null)
            {
                this.m_OnOfferingDelegate(callHandle);
            }
        }

        public void OnRedirectingID()
        {
            if (this.m_OnRedirectingIDDelegate != null)
            {
                this.m_OnRedirectingIDDelegate();
            }
        }

        public void OnRedirectionID()
        {
            if (this.m_OnRedirectionIDDelegate != null)
            {
                this.m_OnRedirectionIDDelegate();
            }
        }

        public void OnRing()
        {
            if (this.m_OnRingDelegate != null)
            {
                this.m_OnRingDelegate();
            }
        }

        public void OnRingBack()
        {
            if (this.m_OnRingBackDelegate != null)
            {
                this.m_OnRingBackDelegate();
            }
        }

        public void OnSilence()
        {
            if (this.m_OnSilenceDelegate != null)
            {
                this.m_OnSilenceDelegate();
            }
        }

        public void OnSpecialInfo()
        {
            if (this.m_OnSpecialInfoDelegate != null)
            {
                this.m_OnSpecialInfoDelegate();
            }
        }

        public void OnTAPIMessage()
        {
            if (this.m_OnTAPIMessageDelegate != null)
            {
                this.m_OnTAPIMessageDelegate();
            }
        }

        public void OnTAPIReply()
        {
            if (this.m_OnTAPIReplyDelegate != null)
            {
                this.m_OnTAPIReplyDelegate();
            }
        }

        /// <summary>
        /// The last interface member. Its null check and call mirror all the others, so a new event
        /// needs a delegate type, a field and a method of this same shape.
        /// </summary>
        public void OnLog()
        {
            if (this.m_OnLogDelegate != null)
            {
                this.m_OnLogDelegate();
            }
        }
    }
}
