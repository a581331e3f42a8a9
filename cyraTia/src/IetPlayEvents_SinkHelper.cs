/*
 * Forwards each IetPlayEvents notification to a delegate: each of the seven event methods checks
 * its own delegate field and, when it is set, invokes it with no arguments. All fields are public
 * and written from outside, so the sink only reads the delegates and never touches m_dwCookie.
 */
namespace cyraTia
{
    /// <summary>
    /// One sink of one subscription: the event provider sets the cookie from Advise and exactly one
    /// delegate field. Every event method calls its own delegate when that field is set, and
    /// does nothing otherwise.
    /// </summary>
    internal sealed class IetPlayEvents_SinkHelper : cyraTia.IetPlayEvents
    {
        /// <summary>
        /// Held for whoever unsubscribes this sink; no method here reads it.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// Every delegate field starts out null, so a new sink ignores every event until one of
        /// them is assigned.
        /// </summary>
        public cyraTia.IetPlayEvents_OnDoneEventHandler m_OnDoneDelegate;
        public cyraTia.IetPlayEvents_OnErrorEventHandler m_OnErrorDelegate;
        public cyraTia.IetPlayEvents_OnLoadedEventHandler m_OnLoadedDelegate;
        public cyraTia.IetPlayEvents_OnLoopEventHandler m_OnLoopDelegate;
        public cyraTia.IetPlayEvents_OnTimerEventHandler m_OnTimerDelegate;
        public cyraTia.IetPlayEvents_OnWarningEventHandler m_OnWarningDelegate;
        public cyraTia.IetPlayEvents_OnLogEventHandler m_OnLogDelegate;

        public void OnDone()
        {
            // Without this check, an event for which no delegate was set would throw
            // NullReferenceException back into the caller firing it.
            if (this.m_OnDoneDelegate != null)
            {
                this.m_OnDoneDelegate();
            }
        }

        public void OnError()
        {
            if (this.m_OnErrorDelegate != null)
            {
                this.m_OnErrorDelegate();
            }
        }

        public void OnLoaded()
        {
            if (this.m_OnLoadedDelegate != null)
            {
                this.m_OnLoadedDelegate();
            }
        }

        public void OnLoop()
        {
            if (this.m_OnLoopDelegate != null)
            {
                this.m_OnLoopDelegate();
            }
        }

        public void OnTimer()
        {
            if (this.m_OnTimerDelegate != null)
            {
                this.m_OnTimerDelegate();
            }
        }

        public void OnWarning()
        {
            if (this.m_OnWarningDelegate != null)
            {
                this.m_OnWarningDelegate();
            }
        }

        /// <summary>
        /// OnLog follows the same pattern as the other six methods, and the tests fire it to check
        /// that a log handler is heard.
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
