/*
 * Connects a COM object's outgoing event interface to .NET delegates. The constructor keeps the
 * object as a connection point container, and the connection point itself is only looked up when
 * the first handler is added. Each add_ method registers a new IetPlayEvents_SinkHelper with
 * Advise, stores the returned cookie and one delegate in it, and keeps the helper in a list that
 * all event types share. Each remove_ method drops the first helper holding an equal delegate for
 * its event and calls Unadvise with that helper's cookie; removing the last helper of any kind
 * releases the connection point and clears both fields. All add and remove calls lock on the
 * provider instance itself.
 */
namespace cyraTia
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    
    
    internal sealed partial class IetPlayEvents_EventProvider : IDisposable
    {
        
        /// <summary>
        /// Resolves the connection point for the event interface whose IID is in guid, then starts
        /// an empty helper list. Each add_ method calls this lazily, on first use and again after the
        /// last handler was removed, so both fields must end up non-null.
        /// </summary>
        private void Init()
        {
            // default of an interface type is null; FindConnectionPoint fills it through the out
            // parameter.
            IConnectionPoint connectionPoint = default(IConnectionPoint);
            // Connection point clients pass this IID to find the source's outgoing interface; the
            // helpers handed to Advise are the sinks for it.
            System.Guid guid = new System.Guid("{182b7ee5-58a6-4b4a-8290-99d6c330ffdc}");
            this.m_ConnectionPointContainer.FindConnectionPoint(ref guid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            // A fresh list replaces any earlier one; it holds helpers for all seven events
            // together, so its Count covers every kind of subscription.
            this.m_aEventSinkHelpers = new ArrayList();
        }
        
        /// <summary>
        /// The lockTaken overload of Monitor.Enter lets the finally block call Exit only when the
        /// lock was really taken, even if Enter itself throws.
        /// </summary>
        public void add_OnDone(IetPlayEvents_OnDoneEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null connection point means that no handler has been added yet, or that a
                // remove_ call released it after the last handler; Init rebuilds both fields in
                // either case.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                // Each added delegate gets its own helper, so adding the same handler twice makes
                // two helpers with two cookies, and it takes two removes to drop both.
                IetPlayEvents_SinkHelper sinkHelper = new IetPlayEvents_SinkHelper();
                int cookie = 0;
                // Advise registers the helper as a sink with the COM source and returns a cookie
                // that identifies this one subscription; Unadvise needs that cookie later.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnDoneDelegate = a;
                // The helper joins the list only after Advise has returned; if Advise throws,
                // nothing is added and the finally block still releases the lock.
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes at most one subscription, the first helper whose OnDone slot equals a; if
        /// nothing matches, or the list is null because nothing is subscribed, the call does
        /// nothing.
        /// </summary>
        public void remove_OnDone(IetPlayEvents_OnDoneEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null))
                {
                    // count is read before RemoveAt, so the check count > 1 below means at least
                    // one helper, of any event, is still in the list after this removal.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IetPlayEvents_SinkHelper sinkHelper = ((IetPlayEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Helpers made for other events have a null OnDone slot and are skipped;
                        // Delegate.Equals compares target and method, so a new delegate built from
                        // the same object and method still matches.
                        if (((sinkHelper.m_OnDoneDelegate != null) 
                                    && sinkHelper.m_OnDoneDelegate.Equals(a)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The cookie ends only this helper's subscription at the source; every
                            // other helper keeps its own.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with one OnDone and one OnLoop handler, count is 2, so
                            // removing OnDone stops here and the shared connection point stays for
                            // OnLoop.
                            if ((count > 1))
                            {
                                break;
                            }
                            // Reached only when the removed helper was the last one, with count
                            // equal to 1. Releasing the connection point and nulling both fields
                            // makes the next add_ call run Init again, and later remove_ calls
                            // stop at the null check.
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Follows the same path as add_OnDone, except that the delegate goes into the helper's
        /// OnError slot; each helper carries just that one delegate.
        /// </summary>
        public void add_OnError(IetPlayEvents_OnErrorEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // After the last helper of any event has been removed, this field is null again,
                // so an OnError add calls Init even if other events were subscribed earlier.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                IetPlayEvents_SinkHelper sinkHelper = new IetPlayEvents_SinkHelper();
                int cookie = 0;
                // Every Advise returns a separate cookie, even when the connection point already
                // holds other helpers of this provider.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnErrorDelegate = a;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Matches only helpers whose OnError slot holds a delegate equal to a; helpers added
        /// through other add_ methods are passed over.
        /// </summary>
        public void remove_OnError(IetPlayEvents_OnErrorEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null))
                {
                    // count includes helpers for every event, not just OnError ones, which is why
                    // an OnError removal leaves the connection point alone while handlers of other
                    // events remain.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IetPlayEvents_SinkHelper sinkHelper = ((IetPlayEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((sinkHelper.m_OnErrorDelegate != null) 
                                    && sinkHelper.m_OnErrorDelegate.Equals(a)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The loop ends after the first match either way, so one call never
                            // removes more than one helper.
                            if ((count > 1))
                            {
                                break;
                            }
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// OnLoaded subscriptions follow the same lazy Init, Advise, then list order as the other
        /// add_ methods, all under the provider's lock.
        /// </summary>
        public void add_OnLoaded(IetPlayEvents_OnLoadedEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                IetPlayEvents_SinkHelper sinkHelper = new IetPlayEvents_SinkHelper();
                int cookie = 0;
                // If the source refuses the sink, Advise throws before the cookie or delegate is
                // stored, and the list stays as it was.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnLoadedDelegate = a;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Releases one OnLoaded subscription; each call Unadvises the matching helper's own
        /// cookie.
        /// </summary>
        public void remove_OnLoaded(IetPlayEvents_OnLoadedEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null))
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IetPlayEvents_SinkHelper sinkHelper = ((IetPlayEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((sinkHelper.m_OnLoadedDelegate != null) 
                                    && sinkHelper.m_OnLoadedDelegate.Equals(a)))
                        {
                            // RemoveAt shifts later entries down, but the loop breaks right after,
                            // so the stale count never indexes past the shortened list.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1))
                            {
                                break;
                            }
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// OnLoop handlers share the one connection point with all other events; only the first add
        /// of any kind triggers Init.
        /// </summary>
        public void add_OnLoop(IetPlayEvents_OnLoopEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                IetPlayEvents_SinkHelper sinkHelper = new IetPlayEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The delegate is stored after Advise has succeeded and the cookie has been
                // recorded in the helper.
                sinkHelper.m_OnLoopDelegate = a;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removes the first helper whose OnLoop slot equals a and unadvises it, leaving every
        /// other helper subscribed.
        /// </summary>
        public void remove_OnLoop(IetPlayEvents_OnLoopEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null))
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IetPlayEvents_SinkHelper sinkHelper = ((IetPlayEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((sinkHelper.m_OnLoopDelegate != null) 
                                    && sinkHelper.m_OnLoopDelegate.Equals(a)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1))
                            {
                                break;
                            }
                            // With count equal to 1 the list is now empty, so nothing else depends
                            // on the connection point and it is released.
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// OnTimer handlers are added like the others: a new helper and cookie for every call, even
        /// for a duplicate delegate.
        /// </summary>
        public void add_OnTimer(IetPlayEvents_OnTimerEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                IetPlayEvents_SinkHelper sinkHelper = new IetPlayEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnTimerDelegate = a;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// When a was added several times, each call removes only the earliest remaining helper for
        /// it.
        /// </summary>
        public void remove_OnTimer(IetPlayEvents_OnTimerEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null))
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IetPlayEvents_SinkHelper sinkHelper = ((IetPlayEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // The null check keeps Equals from being called on the empty slots of
                        // helpers that belong to other events.
                        if (((sinkHelper.m_OnTimerDelegate != null) 
                                    && sinkHelper.m_OnTimerDelegate.Equals(a)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1))
                            {
                                break;
                            }
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// OnWarning subscriptions go through the same locked path, so adds and removes from
        /// several threads run one after another.
        /// </summary>
        public void add_OnWarning(IetPlayEvents_OnWarningEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                IetPlayEvents_SinkHelper sinkHelper = new IetPlayEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnWarningDelegate = a;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Does nothing when no OnWarning helper holds a delegate equal to a; no exception is
        /// raised for an unknown handler.
        /// </summary>
        public void remove_OnWarning(IetPlayEvents_OnWarningEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null))
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IetPlayEvents_SinkHelper sinkHelper = ((IetPlayEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((sinkHelper.m_OnWarningDelegate != null) 
                                    && sinkHelper.m_OnWarningDelegate.Equals(a)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The cookie passed here is the one Advise returned when this helper
                            // was added.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1))
                            {
                                break;
                            }
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// OnLog subscriptions follow the same pattern; the helper holds only the OnLog delegate
        /// and its cookie.
        /// </summary>
        public void add_OnLog(IetPlayEvents_OnLogEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                IetPlayEvents_SinkHelper sinkHelper = new IetPlayEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnLogDelegate = a;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Removing the last remaining helper of any event, OnLog included, tears down the shared
        /// connection point.
        /// </summary>
        public void remove_OnLog(IetPlayEvents_OnLogEventHandler a)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_aEventSinkHelpers != null))
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < count); i = (i + 1))
                    {
                        IetPlayEvents_SinkHelper sinkHelper = ((IetPlayEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((sinkHelper.m_OnLogDelegate != null) 
                                    && sinkHelper.m_OnLogDelegate.Equals(a)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if ((count > 1))
                            {
                                break;
                            }
                            // Both fields are cleared together so that the null check in add_ and
                            // the one in remove_ agree about whether a subscription exists.
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// The cast means an instance that is not a connection point container fails at
        /// construction with InvalidCastException; the connection point itself is not resolved
        /// until a handler is added.
        /// </summary>
        public IetPlayEvents_EventProvider(object instance)
        {
            this.m_ConnectionPointContainer = ((IConnectionPointContainer)(instance));
        }
        
        public void Dispose()
        {
            // Runs the cleanup in Finalize directly, then GC.SuppressFinalize stops the garbage
            // collector from calling the finalizer again for this instance.
            this.Finalize();
            GC.SuppressFinalize(this);
        }
    }
}
