/*
 * Connects subscriptions for a set of events to a COM connection point, one sink helper per
 * subscription. Each add_ method finds the connection point on first use, registers a new
 * IetLineEvents_SinkHelper with Advise, stores the returned cookie and the one handler on that
 * helper, and appends it to m_aEventSinkHelpers. The matching remove_ method looks for the first
 * helper whose field for that event equals the handler, takes it out of the list and calls
 * Unadvise with its cookie. When the last helper of any event goes, the connection point is
 * released and both fields are cleared, so a later add looks the connection point up again through
 * Init from the container stored by the constructor. The add and remove methods change this shared
 * state while holding a lock on the provider instance.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace cyraTia
{
    sealed internal partial class IetLineEvents_EventProvider : IDisposable
    {
        // Methods
        void Init()
        {
            // Looks up the connection point for the interface identified by the GUID built below,
            // and starts an empty helper list. The add methods here call it inside their lock when
            // m_ConnectionPoint is null: on first use and again after the last remove released it.
            // m_ConnectionPoint is assigned only after FindConnectionPoint returns, so a failed
            // lookup leaves it null and the next add tries again.
            System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint;
            System.Guid guid;
            // The Guid(byte[]) constructor needs exactly 16 bytes. The GUID it builds is the
            // interface identifier passed to FindConnectionPoint.
            byte[] bytes = new byte[] { 0xe7, 0xf3, 0xb8, 10, 120, 14, 0x2a, 0x41, 0x9f, 0x7d, 0x90, 0x65, 0xa1, 0x22, 0x21, 0xe0 };
            guid = new System.Guid(bytes);
            // Asks the container kept since construction for the connection point of that
            // interface. A failure HRESULT reaches the caller as an exception. A container stored
            // as null makes this call throw NullReferenceException.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref guid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            // A new list is made each time Init runs. The remove methods null it together with
            // m_ConnectionPoint, so helpers from a released connection point never share a list
            // with those of a new one.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        /// <summary>
        /// Subscribes handler to OnAddressForward by registering a new sink on the shared
        /// connection point. Each call makes its own helper and Advise registration. Adding one
        /// handler twice therefore leaves two entries and two cookies, and undoing both takes two
        /// remove calls.
        /// </summary>
        public void add_OnAddressForward(cyraTia.IetLineEvents_OnAddressForwardEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                // Locks on this instance. lockTaken is set only once the lock is actually held,
                // so the finally block never exits a lock this call did not take. Every add and
                // remove method uses the same lock, which keeps the list and the connection point
                // in step.
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null connection point means that no subscription exists yet or that the last
                // one was removed. Init then fetches a connection point and starts an empty list.
                // A connection point that is already held is reused, and the list keeps its
                // entries.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Advise registers the helper as a sink with the event source and returns a cookie
                // for that registration. If it throws, the helper never reaches the list and the
                // finally block still releases the lock.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                // Unadvise in the remove method needs this cookie to end the registration, so the
                // cookie is kept on the helper itself.
                sinkHelper.m_dwCookie = cookie;
                // Only the OnAddressForward field is filled in. The remove methods for the other
                // events read their own field, find null here and pass this helper by.
                sinkHelper.m_OnAddressForwardDelegate = handler;
                // The helper is listed only after Advise returned, so every entry stands for a
                // registration that exists on the connection point.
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
        /// Unsubscribes handler from OnAddressForward. The first helper whose OnAddressForward
        /// delegate equals the handler is taken out of the list and unregistered with its cookie.
        /// If nothing matches, or nothing is subscribed at all, the call changes nothing and throws
        /// no exception.
        /// </summary>
        public void remove_OnAddressForward(cyraTia.IetLineEvents_OnAddressForwardEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The list is null before any add and after the last remove. This check makes
                // removal in those states do nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    // The size is read once, before the loop. It bounds the scan and also decides
                    // below whether this was the last subscription.
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        // The add methods here put only IetLineEvents_SinkHelper objects into this
                        // list, so the cast holds for every entry.
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers made for other events carry null here and fail the first test.
                        // Delegate.Equals compares target and method, so a separately built
                        // delegate for the same method on the same object still matches.
                        if ((sinkHelper.m_OnAddressForwardDelegate != null) && sinkHelper.m_OnAddressForwardDelegate.Equals(handler))
                        {
                            // The entry leaves the list before Unadvise runs. If Unadvise throws,
                            // the helper is already gone from the list, and the finally block
                            // still releases the lock.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The cookie stored by the add method picks out this one registration.
                            // Helpers for other handlers or events stay registered.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count holds the size from before RemoveAt, so a value of 1 means the
                            // list is now empty. For example, with three sinks, removing one
                            // leaves two and the connection point is kept. With one sink, the
                            // count drops to zero and everything is released.
                            if (count <= 1)
                            {
                                // The fields are cleared right after the release. The next add
                                // then sees a null connection point and calls Init to look one up
                                // again from the container.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // The loop must stop here. The list has shrunk, and after a release it
                            // is null, so going on with the old count and index would skip the
                            // shifted entry or fail.
                            break;
                        }
                        i++;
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
        /// Adds handler for OnAddressState. The whole body runs under the lock on this instance.
        /// Two threads subscribing at once therefore cannot both run Init or append to the list at
        /// the same moment, and ArrayList itself does no locking.
        /// </summary>
        public void add_OnAddressState(cyraTia.IetLineEvents_OnAddressStateEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init runs only when no connection point is held, which leaves an existing list
                // and its helpers untouched.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The helper is passed to Advise as the sink object. The connection point keeps it
                // registered until Unadvise is called with the cookie returned here.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Setting just this field ties the helper to OnAddressState. remove_OnAddressState
                // later finds it through this same field.
                sinkHelper.m_OnAddressStateDelegate = handler;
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
        /// Removes one OnAddressState subscription for handler. The list holds the helpers of all
        /// events in subscription order, so the scan visits every subscription and removes the
        /// earliest one that matches.
        /// </summary>
        public void remove_OnAddressState(cyraTia.IetLineEvents_OnAddressStateEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // No list means that no subscription of any event is active. The method then
                // returns without touching the connection point.
                if (this.m_aEventSinkHelpers != null)
                {
                    // Read once before the loop. The release test below relies on this being the
                    // size before removal.
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // A helper added for another event has a null OnAddressState field and is
                        // skipped without calling Equals.
                        if ((sinkHelper.m_OnAddressStateDelegate != null) && sinkHelper.m_OnAddressStateDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise follows RemoveAt. If it throws, the helper is already out
                            // of the list, and the finally block still releases the lock.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Only one subscription is removed per call, even if more helpers hold
                            // an equal delegate.
                            break;
                        }
                        // The index moves on only when nothing was removed at it.
                        i++;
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
        /// Registers handler for OnBusy on its own sink helper and records it in the shared list.
        /// If no connection point is held, it is looked up first.
        /// </summary>
        public void add_OnBusy(cyraTia.IetLineEvents_OnBusyEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // After an earlier remove released the connection point, this branch runs again.
                // Init then fetches a new connection point from the container stored by the
                // constructor.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The out cookie identifies only this registration. Other helpers on the same
                // connection point have cookies of their own.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnBusyDelegate = handler;
                // Appending keeps subscription order, which is the order the remove methods scan
                // in.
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
        /// Takes one OnBusy subscription for handler out of the list and ends its registration. If
        /// it was the last subscription of any event, the connection point is released.
        /// </summary>
        public void remove_OnBusy(cyraTia.IetLineEvents_OnBusyEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Null here is the state after construction or after the last remove. Nothing is
                // scanned and nothing is thrown.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Delegates are compared with Equals, not by reference. A new delegate for
                        // the same method and target therefore removes the subscription made
                        // earlier.
                        if ((sinkHelper.m_OnBusyDelegate != null) && sinkHelper.m_OnBusyDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with an OnBusy helper and an OnRing helper listed, count is
                            // 2. Removing the OnBusy one keeps the connection point for the OnRing
                            // helper.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Breaking out also avoids reading the list again after it may have
                            // been set to null just above.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnCallBegin. The connection point and list are shared by all
        /// events, so one lookup through Init serves subscriptions to every event until the last of
        /// them is removed.
        /// </summary>
        public void add_OnCallBegin(cyraTia.IetLineEvents_OnCallBeginEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Testing m_ConnectionPoint alone is enough, because Init sets both fields and the
                // remove methods clear both together.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // If the source refuses the sink, Advise throws before the cookie or handler is
                // stored and before the list changes.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnCallBeginDelegate = handler;
                // Adding under the lock keeps list entries and connection point registrations
                // matched one for one.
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
        /// Removes the first OnCallBegin subscription whose delegate equals handler, and
        /// unregisters it with the cookie saved when it was added.
        /// </summary>
        public void remove_OnCallBegin(cyraTia.IetLineEvents_OnCallBeginEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Guards against removal before any add, or after everything was released, when
                // the list is null.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // The null test comes first because helpers for other events leave this
                        // field unset, and calling Equals on null would throw.
                        if ((sinkHelper.m_OnCallBeginDelegate != null) && sinkHelper.m_OnCallBeginDelegate.Equals(handler))
                        {
                            // RemoveAt shifts later entries down by one, which is why the loop
                            // cannot simply go on after a match.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with two subscriptions of any events, count is 2 and the
                            // connection point stays in place. Only the removal of the final entry
                            // releases it.
                            if (count <= 1)
                            {
                                // Releasing drops the runtime wrapper's reference to the
                                // connection point. Clearing the fields right after makes the next
                                // add call Init instead of using the released object.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i++;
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
        /// Adds handler for OnCalledID through a fresh sink helper. Every event goes through the
        /// same steps: lookup, Advise, storing the cookie and handler, then appending.
        /// </summary>
        public void add_OnCalledID(cyraTia.IetLineEvents_OnCalledIDEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Lookup is lazy. The event source is not contacted until the first subscription,
                // or the first one after everything was removed.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Advise is called while the lock is held, so a concurrent remove cannot release
                // the connection point in the middle of registration.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The delegate is kept on the helper so that remove_OnCalledID can compare against
                // it later.
                sinkHelper.m_OnCalledIDDelegate = handler;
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
        /// Ends one OnCalledID subscription for handler. For a handler that was never added, the
        /// scan covers the whole list, finds no match and returns with nothing changed.
        /// </summary>
        public void remove_OnCalledID(cyraTia.IetLineEvents_OnCalledIDEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // When no subscriptions exist, the list is null and there is nothing to scan.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only helpers created by add_OnCalledID have this field set, so helpers
                        // for other events are never removed here.
                        if ((sinkHelper.m_OnCalledIDDelegate != null) && sinkHelper.m_OnCalledIDDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The cookie saved by add_OnCalledID identifies the registration to
                            // end. Other registrations stay active.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count holds the size from before removal, so this branch runs only
                            // when the list is now empty.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // The list was changed and may have been set to null, so the scan
                            // stops.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnCallEnd on a separate sink. If Init or Advise throws, the
        /// exception reaches the caller after the finally block releases the lock, and the list is
        /// left as it was.
        /// </summary>
        public void add_OnCallEnd(cyraTia.IetLineEvents_OnCallEndEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // If a lookup inside Init fails, m_ConnectionPoint stays null, so the next add
                // retries the lookup here.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Each registration gets its own cookie, which is stored on the helper next.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnCallEndDelegate = handler;
                // The helper is appended last, so a failure in the steps above leaves no half-set
                // entry in the list.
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
        /// Removes the earliest OnCallEnd subscription whose delegate equals handler and ends its
        /// registration. If that left no subscriptions, the connection point is released.
        /// </summary>
        public void remove_OnCallEnd(cyraTia.IetLineEvents_OnCallEndEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list is the state with no subscriptions. Returning early keeps extra
                // remove calls from throwing.
                if (this.m_aEventSinkHelpers != null)
                {
                    // count includes the helpers of every event, not only OnCallEnd, because all
                    // subscriptions share one list.
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Equals on delegates matches on method and target, so an equal but
                        // separately created handler also removes the subscription.
                        if ((sinkHelper.m_OnCallEndDelegate != null) && sinkHelper.m_OnCallEndDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The release depends on the total count across all events. Removing
                            // the last OnCallEnd handler keeps the connection point while other
                            // events are still subscribed.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnCallerID. Adding the same handler twice creates two helpers with
        /// two cookies, and two remove calls are then needed to undo them.
        /// </summary>
        public void add_OnCallerID(cyraTia.IetLineEvents_OnCallerIDEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The connection point is fetched from the stored container only on demand and
                // inside the lock. Two threads making a first subscription at once still run Init
                // only once, because the second sees a non-null connection point.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The sink object is the helper itself. The returned cookie is the only handle
                // needed later to unregister it.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnCallerIDDelegate = handler;
                // Appending under the lock means the remove methods always see the helper with its
                // cookie and handler already set.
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
        /// Finds the first helper that carries handler as its OnCallerID delegate, takes it out of
        /// the list and ends its registration.
        /// </summary>
        public void remove_OnCallerID(cyraTia.IetLineEvents_OnCallerIDEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Nothing is removed while the list is null, which is the case before the first
                // add and after the last remove.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers for other events have this field unset and are passed over.
                        if ((sinkHelper.m_OnCallerIDDelegate != null) && sinkHelper.m_OnCallerIDDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise runs while the lock is held, so no add can use or replace
                            // the connection point during unregistration.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: if the OnCallerID helper was the only entry, count is 1 and
                            // the connection point is released. A later add then runs Init again.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i++;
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
        /// Adds an OnCallInfo subscription. It obtains the shared connection point lazily,
        /// registers a new helper as sink, stores the cookie and handler on it, and lists it.
        /// </summary>
        public void add_OnCallInfo(cyraTia.IetLineEvents_OnCallInfoEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The first subscription of any event creates the connection point here. Later
                // subscriptions, for this event or others, reuse it.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // A COM failure here surfaces as an exception, and nothing is added to the list.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // remove_OnCallInfo searches this field, so a handler stored here can be removed
                // only through that method.
                sinkHelper.m_OnCallInfoDelegate = handler;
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
        /// Unsubscribes handler from OnCallInfo. At most one matching helper is affected per call.
        /// </summary>
        public void remove_OnCallInfo(cyraTia.IetLineEvents_OnCallInfoEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Skipped entirely when no subscriptions exist.
                if (this.m_aEventSinkHelpers != null)
                {
                    // The loop bound is fixed here. That works because the loop exits right after
                    // the only change it makes to the list.
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // The null test comes first, so helpers for other events are skipped
                        // without calling Equals.
                        if ((sinkHelper.m_OnCallInfoDelegate != null) && sinkHelper.m_OnCallInfoDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The helper was unlisted on the line above, so if Unadvise fails the
                            // list no longer holds it.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Breaking after a match limits removal to one subscription, even when
                            // several helpers hold equal delegates.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnCallMediaModeChange by registering a dedicated helper. Every
        /// call that completes adds one list entry and one connection point registration.
        /// </summary>
        public void add_OnCallMediaModeChange(cyraTia.IetLineEvents_OnCallMediaModeChangeEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A connection point released by the last remove is null here. Init then obtains a
                // fresh one together with a new empty list.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The cookie and handler are stored on the helper only after Advise has returned.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnCallMediaModeChangeDelegate = handler;
                // The remove methods scan only this list, so a helper left out of it could never
                // be unregistered through them.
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
        /// Removes one OnCallMediaModeChange subscription that matches handler. A call with no
        /// match, or with nothing subscribed, returns without any change.
        /// </summary>
        public void remove_OnCallMediaModeChange(cyraTia.IetLineEvents_OnCallMediaModeChangeEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The list becomes null together with the connection point, so this one check
                // covers both.
                if (this.m_aEventSinkHelpers != null)
                {
                    // count is read before removal, and the release test below depends on that.
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only helpers whose OnCallMediaModeChange field is set can match, and the
                        // comparison uses delegate equality.
                        if ((sinkHelper.m_OnCallMediaModeChangeDelegate != null) && sinkHelper.m_OnCallMediaModeChangeDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with one subscription, count is 1, so the connection point
                            // is released and both fields become null.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Leaving the loop is required, because the list has shifted and after
                            // a release it is null.
                            break;
                        }
                        i++;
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
        /// Registers handler for OnCallOwnerChange. Subscriptions to different events are
        /// independent helpers on the same connection point, each with its own cookie.
        /// </summary>
        public void add_OnCallOwnerChange(cyraTia.IetLineEvents_OnCallOwnerChangeEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init is reached only when the connection point is missing. Otherwise the
                // existing list grows by one entry.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The cookie from Advise is the key that Unadvise needs to end this registration.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // remove_OnCallOwnerChange compares handler against this field.
                sinkHelper.m_OnCallOwnerChangeDelegate = handler;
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
        /// Unregisters the earliest OnCallOwnerChange subscription equal to handler and drops its
        /// helper.
        /// </summary>
        public void remove_OnCallOwnerChange(cyraTia.IetLineEvents_OnCallOwnerChangeEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list means no registration exists for any event. Returning lets extra
                // remove calls pass without effect.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Entries for other events have this field null and are skipped.
                        if ((sinkHelper.m_OnCallOwnerChangeDelegate != null) && sinkHelper.m_OnCallOwnerChangeDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Only the registration with this cookie ends. Others on the same
                            // connection point remain.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                // The last removal releases the runtime wrapper and clears both
                                // fields, so the next add rebuilds them through Init.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        // Advances only on a miss. A hit leaves the loop through break.
                        i++;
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
        /// Subscribes handler to OnCallState through a new helper. The lock taken at the start is
        /// held across Init, Advise and the list update.
        /// </summary>
        public void add_OnCallState(cyraTia.IetLineEvents_OnCallStateEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The first subscription of any event lands here. Later subscriptions skip Init
                // and share the connection point.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // If Advise throws, the new helper is dropped and the list keeps its previous
                // contents.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnCallStateDelegate = handler;
                // Entries stay in the order they were added, so remove_OnCallState matches the
                // oldest equal subscription first.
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
        /// Removes one OnCallState subscription for handler and ends its registration. The
        /// connection point is released after the final subscription.
        /// </summary>
        public void remove_OnCallState(cyraTia.IetLineEvents_OnCallStateEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Returns without effect if no subscriptions exist.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // A helper for another event leaves OnCallState null and fails the first
                        // test. Equal delegates match even when they are different instances.
                        if ((sinkHelper.m_OnCallStateDelegate != null) && sinkHelper.m_OnCallStateDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise uses the cookie that add_OnCallState stored on the helper.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count holds the size from before RemoveAt, so 1 means the list is now
                            // empty.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // At most one subscription is removed per call, and the list is not
                            // visited again once it has changed.
                            break;
                        }
                        i++;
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
        /// Adds handler as an OnConferenced subscriber through a dedicated sink helper with its own
        /// Advise cookie.
        /// </summary>
        public void add_OnConferenced(cyraTia.IetLineEvents_OnConferencedEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init is needed only when no connection point is held. It is called inside the
                // lock, so only one thread performs it.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Registration happens under the lock, so a concurrent remove cannot release the
                // connection point between the null check and Advise.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnConferencedDelegate = handler;
                // Listing the helper lets remove_OnConferenced find it. It also counts toward
                // keeping the connection point alive.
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
        /// Detaches handler from OnConferenced by ending the first equal subscription, if there is
        /// one.
        /// </summary>
        public void remove_OnConferenced(cyraTia.IetLineEvents_OnConferencedEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list ends the call at once.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers created for other events are never matched here, because their
                        // OnConferenced field is null.
                        if ((sinkHelper.m_OnConferencedDelegate != null) && sinkHelper.m_OnConferencedDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with only this helper listed, count is 1, and the
                            // connection point is released along with the list.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // After the change the scan stops, and later entries are not examined.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnConnected. Like every add method here, it creates a helper,
        /// registers it with Advise and appends it to the shared list.
        /// </summary>
        public void add_OnConnected(cyraTia.IetLineEvents_OnConnectedEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // This branch is reached again after the last remove released everything, so
                // subscribing still works after a full unsubscribe.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Advise issues a new cookie on each call, even for a handler that is already
                // subscribed.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // remove_OnConnected later compares against the handler stored on the helper here.
                sinkHelper.m_OnConnectedDelegate = handler;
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
        /// Removes the oldest OnConnected subscription equal to handler and leaves other
        /// subscriptions untouched.
        /// </summary>
        public void remove_OnConnected(cyraTia.IetLineEvents_OnConnectedEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // With no subscriptions there is no list, and the call does nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Matches on delegate equality and skips helpers whose OnConnected field
                        // is null.
                        if ((sinkHelper.m_OnConnectedDelegate != null) && sinkHelper.m_OnConnectedDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The cookie is the one add_OnConnected obtained for this helper.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with two sinks, count is 2 and nothing is released. With one
                            // sink, both fields are cleared.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Exits after the single removal, before the shifted or nulled list
                            // could be read again.
                            break;
                        }
                        i++;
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
        /// Registers a new sink for handler on OnConnectedID and records it so that it can be
        /// removed later.
        /// </summary>
        public void add_OnConnectedID(cyraTia.IetLineEvents_OnConnectedIDEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The connection point is looked up only when it is missing: on the first
                // subscription, or after the last removal.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // If Advise fails, it throws to the caller, and the finally block still releases
                // the lock.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnConnectedIDDelegate = handler;
                // The helper is added only after registration succeeded.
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
        /// Unsubscribes handler from OnConnectedID by unlisting and unregistering the first
        /// matching helper.
        /// </summary>
        public void remove_OnConnectedID(cyraTia.IetLineEvents_OnConnectedIDEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Calls made while no subscriptions exist return here with nothing changed.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only entries added through add_OnConnectedID have this field set.
                        if ((sinkHelper.m_OnConnectedIDDelegate != null) && sinkHelper.m_OnConnectedIDDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unregisters with the cookie kept since the add call.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The count covers helpers of every event, so other subscriptions keep
                            // the connection point alive.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // One removal per call.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnDevSpecific through a new helper registered on the shared
        /// connection point.
        /// </summary>
        public void add_OnDevSpecific(cyraTia.IetLineEvents_OnDevSpecificEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // If an earlier Init failed, m_ConnectionPoint is still null and this call retries
                // the lookup.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Each registration is independent, and its cookie is kept on its own helper.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The remove method for OnDevSpecific matches on this field.
                sinkHelper.m_OnDevSpecificDelegate = handler;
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
        /// Ends the first OnDevSpecific subscription equal to handler and unlists its helper.
        /// </summary>
        public void remove_OnDevSpecific(cyraTia.IetLineEvents_OnDevSpecificEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Nothing is done while the list is null.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // The null test skips helpers for other events before Equals is called.
                        if ((sinkHelper.m_OnDevSpecificDelegate != null) && sinkHelper.m_OnDevSpecificDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with helpers for OnDevSpecific and OnError listed, count is
                            // 2, so the connection point stays for the OnError helper.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // The break keeps the loop from going on over a list that has shrunk
                            // or been set to null.
                            break;
                        }
                        i++;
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
        /// Adds an OnDevSpecificFeature subscription for handler on its own sink helper.
        /// </summary>
        public void add_OnDevSpecificFeature(cyraTia.IetLineEvents_OnDevSpecificFeatureEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The connection point is shared: Init creates it once, and every add reuses it
                // until the last remove clears it.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The cookie returned here belongs to this registration alone and is later passed
                // to Unadvise.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnDevSpecificFeatureDelegate = handler;
                // Appending under the lock keeps the list contents and the registrations matched.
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
        /// Removes one OnDevSpecificFeature subscription for handler, if one exists.
        /// </summary>
        public void remove_OnDevSpecificFeature(cyraTia.IetLineEvents_OnDevSpecificFeatureEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list means nothing is subscribed.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers for other events have this field null. Equality is by delegate
                        // value, not by reference.
                        if ((sinkHelper.m_OnDevSpecificFeatureDelegate != null) && sinkHelper.m_OnDevSpecificFeatureDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise runs after the helper has already left the list.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stops after the first match.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnDialing by advising a fresh helper and keeping it in the list.
        /// </summary>
        public void add_OnDialing(cyraTia.IetLineEvents_OnDialingEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init runs only when no connection point is held.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Advise hands the source a sink, and the cookie it returns is saved for later
                // unregistration.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnDialingDelegate = handler;
                // Without this entry, remove_OnDialing could not find the helper to unregister it.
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
        /// Unregisters the first OnDialing subscription equal to handler.
        /// </summary>
        public void remove_OnDialing(cyraTia.IetLineEvents_OnDialingEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // With no list there are no subscriptions, so there is no work.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only helpers created by add_OnDialing can match here.
                        if ((sinkHelper.m_OnDialingDelegate != null) && sinkHelper.m_OnDialingDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The release depends on the count of all subscriptions, not only the
                            // OnDialing ones.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Leaves after one removal.
                            break;
                        }
                        i++;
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
        /// Adds handler to OnDialtone through its own sink helper and Advise registration.
        /// </summary>
        public void add_OnDialtone(cyraTia.IetLineEvents_OnDialtoneEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Runs Init on first use or after a full release.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // A failure in Advise propagates after the lock is released, and the list is
                // unchanged.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnDialtoneDelegate = handler;
                // The list keeps helpers in subscription order.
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
        /// Removes the oldest matching OnDialtone subscription, if any.
        /// </summary>
        public void remove_OnDialtone(cyraTia.IetLineEvents_OnDialtoneEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Nothing is scanned while the list is null.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Skips helpers for other events, whose OnDialtone field is null.
                        if ((sinkHelper.m_OnDialtoneDelegate != null) && sinkHelper.m_OnDialtoneDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Ends only this helper's registration, identified by its cookie.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count holds the size from before removal, so 1 means this was the
                            // last one.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // One subscription is removed per call. A second equal one stays until
                            // the next call.
                            break;
                        }
                        i++;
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
        /// Registers handler for OnDigitReceived on a new helper advised to the shared connection
        /// point.
        /// </summary>
        public void add_OnDigitReceived(cyraTia.IetLineEvents_OnDigitReceivedEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // When neither exists, Init supplies the connection point and the list together.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The cookie identifies this registration for Unadvise.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnDigitReceivedDelegate = handler;
                // Appended only after registration succeeded.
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
        /// Removes one OnDigitReceived subscription equal to handler and ends its registration.
        /// </summary>
        public void remove_OnDigitReceived(cyraTia.IetLineEvents_OnDigitReceivedEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Returns with no change while nothing is subscribed.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only helpers with a non-null OnDigitReceived field are compared.
                        if ((sinkHelper.m_OnDigitReceivedDelegate != null) && sinkHelper.m_OnDigitReceivedDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: when this was the only helper of any event, count is 1 and
                            // the connection point is released.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Leaves the loop after the removal.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnDigitsGathered through a dedicated helper and registration.
        /// </summary>
        public void add_OnDigitsGathered(cyraTia.IetLineEvents_OnDigitsGatheredEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // If the connection point is missing, Init looks it up before registering.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Advise gives each call a new cookie.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnDigitsGatheredDelegate = handler;
                // The helper joins the shared list that all remove methods use.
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
        /// Ends the first OnDigitsGathered subscription that equals handler.
        /// </summary>
        public void remove_OnDigitsGathered(cyraTia.IetLineEvents_OnDigitsGatheredEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list means no subscriptions, so nothing is done.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers for other events are passed over.
                        if ((sinkHelper.m_OnDigitsGatheredDelegate != null) && sinkHelper.m_OnDigitsGatheredDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Uses the cookie saved on the helper.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: a single remaining sink makes count equal to 1, which
                            // triggers the release.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // One match per call.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnDigitsSent. Two calls with the same handler produce two helpers
        /// with distinct cookies, so two registrations exist until two removes have run.
        /// </summary>
        public void add_OnDigitsSent(cyraTia.IetLineEvents_OnDigitsSentEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The connection point lookup is put off until this point and repeated only after
                // a full release.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The connection point keeps the helper registered under the cookie returned here
                // until Unadvise is called with it.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnDigitsSentDelegate = handler;
                // Listed only after Advise succeeded, so remove never unadvises a helper that was
                // not registered.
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
        /// Removes the earliest OnDigitsSent subscription whose delegate equals handler.
        /// Subscriptions to other events and later duplicates remain.
        /// </summary>
        public void remove_OnDigitsSent(cyraTia.IetLineEvents_OnDigitsSentEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list makes the call do nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    // count is taken before anything is removed. It serves as the loop bound and
                    // in the release test.
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // The null check guards Equals and skips helpers made for other events.
                        if ((sinkHelper.m_OnDigitsSentDelegate != null) && sinkHelper.m_OnDigitsSentDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with helpers for OnDigitsSent, OnRing and OnIdle, count is
                            // 3. Removing the OnDigitsSent one leaves the connection point in use.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Exits after the one removal.
                            break;
                        }
                        i++;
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
        /// Adds an OnDisconnected subscription. The lock taken at the top makes this wait for any
        /// other add or remove, so the list and registrations change one subscription at a time.
        /// </summary>
        public void add_OnDisconnected(cyraTia.IetLineEvents_OnDisconnectedEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // On first use, or after the final remove, Init supplies a connection point and a
                // new empty list before registration.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // If the event source rejects the sink, Advise throws and the subscription is not
                // recorded.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // remove_OnDisconnected compares handlers against this field.
                sinkHelper.m_OnDisconnectedDelegate = handler;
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
        /// Unsubscribes handler from OnDisconnected, removing one matching helper per call.
        /// </summary>
        public void remove_OnDisconnected(cyraTia.IetLineEvents_OnDisconnectedEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // When nothing is subscribed the list is null and the method returns.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Delegate equality is by target and method, so the caller need not pass
                        // the original delegate instance.
                        if ((sinkHelper.m_OnDisconnectedDelegate != null) && sinkHelper.m_OnDisconnectedDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Ends this helper's registration with the cookie saved by
                            // add_OnDisconnected.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The release happens only when this helper was the last of all
                            // subscriptions. The list and connection point are then cleared
                            // together.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // The list was modified, so the loop stops here.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnError through its own helper and Advise cookie, creating the
        /// shared connection point first if needed.
        /// </summary>
        public void add_OnError(cyraTia.IetLineEvents_OnErrorEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // When a connection point is already held, Init is skipped, so existing
                // subscriptions stay listed and registered.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // remove_OnError passes the cookie issued here to Unadvise.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnErrorDelegate = handler;
                // Appending after Advise keeps failed registrations out of the list.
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
        /// Removes the first OnError subscription equal to handler. If it was the last subscription
        /// of any event, the connection point is released.
        /// </summary>
        public void remove_OnError(cyraTia.IetLineEvents_OnErrorEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // No list means there is nothing to remove.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only helpers with an OnError delegate can match. For the others the
                        // first test fails.
                        if ((sinkHelper.m_OnErrorDelegate != null) && sinkHelper.m_OnErrorDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The helper is already unlisted when Unadvise runs.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: one OnError helper and nothing else gives count 1. The
                            // release follows, and the next add calls Init.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stops after one removal.
                            break;
                        }
                        i++;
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
        /// Adds handler for OnHold by creating and advising a helper, storing its cookie and
        /// handler, and listing it.
        /// </summary>
        public void add_OnHold(cyraTia.IetLineEvents_OnHoldEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init creates the connection point and the list when none exist.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Advise runs under the lock, so no remove can release the connection point during
                // the call.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnHoldDelegate = handler;
                // The shared list now holds one more helper, which keeps the connection point
                // alive until it is removed.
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
        /// Ends one OnHold subscription that matches handler, scanning the helpers of all events in
        /// subscription order.
        /// </summary>
        public void remove_OnHold(cyraTia.IetLineEvents_OnHoldEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The list is null when nothing is subscribed, and the call then changes nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers for other events have a null OnHold field and fail the first
                        // test.
                        if ((sinkHelper.m_OnHoldDelegate != null) && sinkHelper.m_OnHoldDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unregisters with the cookie that add_OnHold saved on the helper.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count holds the size from before RemoveAt, so 1 means none remain.
                            if (count <= 1)
                            {
                                // After the release both fields are set to null. That is the state
                                // the next add checks when deciding whether to call Init.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // The scan ends after the single removal.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnHoldPendingConference using a fresh helper advised to the shared
        /// connection point.
        /// </summary>
        public void add_OnHoldPendingConference(cyraTia.IetLineEvents_OnHoldPendingConferenceEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // When the connection point is missing, Init obtains it from the stored container
                // and creates a new list.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // This helper gets a separate cookie, even if the same handler is already
                // subscribed.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnHoldPendingConferenceDelegate = handler;
                // This entry is what remove_OnHoldPendingConference will look for.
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
        /// Removes the first OnHoldPendingConference subscription whose delegate equals handler.
        /// </summary>
        public void remove_OnHoldPendingConference(cyraTia.IetLineEvents_OnHoldPendingConferenceEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list leaves nothing to scan.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Compares only the OnHoldPendingConference field, which is null on other
                        // events' helpers.
                        if ((sinkHelper.m_OnHoldPendingConferenceDelegate != null) && sinkHelper.m_OnHoldPendingConferenceDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The saved cookie selects this helper's registration.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: if two subscriptions of any events exist, count is 2 and
                            // the connection point is kept.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // One removal, then the loop ends.
                            break;
                        }
                        i++;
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
        /// Adds an OnHoldPendingTransfer subscription with its own helper and registration.
        /// </summary>
        public void add_OnHoldPendingTransfer(cyraTia.IetLineEvents_OnHoldPendingTransferEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init runs on the first subscription, or after the last removal released the
                // connection point.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // If Advise throws, the list is unchanged and the lock is released.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnHoldPendingTransferDelegate = handler;
                // Appended to the list that all remove methods scan.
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
        /// Ends the first OnHoldPendingTransfer subscription equal to handler. A handler with no
        /// match changes nothing.
        /// </summary>
        public void remove_OnHoldPendingTransfer(cyraTia.IetLineEvents_OnHoldPendingTransferEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Returns without effect while nothing is subscribed.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers without an OnHoldPendingTransfer delegate are skipped.
                        if ((sinkHelper.m_OnHoldPendingTransferDelegate != null) && sinkHelper.m_OnHoldPendingTransferDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The registration is ended with the helper's own cookie.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The overall count triggers the release, so helpers for other events
                            // keep the connection point.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Leaves the loop after removing.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnLineState by advising a new helper and recording it in the list.
        /// </summary>
        public void add_OnLineState(cyraTia.IetLineEvents_OnLineStateEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The connection point is created on demand, and later adds reuse it.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Advise returns this registration's cookie, which is kept on the helper.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnLineStateDelegate = handler;
                // Appending keeps the oldest subscription first for remove_OnLineState.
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
        /// Removes one OnLineState subscription equal to handler and ends its registration.
        /// </summary>
        public void remove_OnLineState(cyraTia.IetLineEvents_OnLineStateEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list ends the call at once.
                if (this.m_aEventSinkHelpers != null)
                {
                    // This is the size before removal, used as the loop bound and in the release
                    // test.
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Compares only helpers whose OnLineState delegate is set.
                        if ((sinkHelper.m_OnLineStateDelegate != null) && sinkHelper.m_OnLineStateDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise ends only this helper's registration.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with three sinks, count is 3 and nothing is released. Only
                            // the final remove releases the connection point.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stops after the removal.
                            break;
                        }
                        i++;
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
        /// Adds handler as an OnProceeding subscriber on a dedicated helper.
        /// </summary>
        public void add_OnProceeding(cyraTia.IetLineEvents_OnProceedingEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init runs only when no connection point is held.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Each Advise call yields a distinct cookie.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnProceedingDelegate = handler;
                // Recorded so that remove_OnProceeding can find and unregister it.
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
        /// Unsubscribes the first OnProceeding helper whose delegate equals handler.
        /// </summary>
        public void remove_OnProceeding(cyraTia.IetLineEvents_OnProceedingEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // With no subscriptions there is nothing to do.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // The null test skips helpers for other events.
                        if ((sinkHelper.m_OnProceedingDelegate != null) && sinkHelper.m_OnProceedingDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: one remaining helper gives count 1 and triggers the
                            // release. Two or more keep the connection point.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // One removal per call.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnToneSent through a new helper and Advise registration.
        /// </summary>
        public void add_OnToneSent(cyraTia.IetLineEvents_OnToneSentEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The connection point is fetched lazily, inside the lock.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // A failure here throws before the helper is listed.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnToneSentDelegate = handler;
                // The helper stays listed until remove_OnToneSent matches it.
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
        /// Removes the earliest OnToneSent subscription equal to handler.
        /// </summary>
        public void remove_OnToneSent(cyraTia.IetLineEvents_OnToneSentEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list means no subscriptions exist.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only the OnToneSent field is compared, and equality is by delegate
                        // value.
                        if ((sinkHelper.m_OnToneSentDelegate != null) && sinkHelper.m_OnToneSentDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Uses the cookie from add_OnToneSent stored on the helper.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The connection point is released only when this was the last
                            // subscription of all events.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // The loop stops after the one change.
                            break;
                        }
                        i++;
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
        /// Adds an OnIdle subscription by registering a fresh helper as sink.
        /// </summary>
        public void add_OnIdle(cyraTia.IetLineEvents_OnIdleEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init supplies the connection point and the list if they are missing.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The cookie returned by Advise is kept so that the registration can be ended.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnIdleDelegate = handler;
                // The helper is appended to the list that every remove method scans.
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
        /// Removes one OnIdle subscription equal to handler and ends its registration.
        /// </summary>
        public void remove_OnIdle(cyraTia.IetLineEvents_OnIdleEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Returns if nothing is subscribed.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Skips helpers that were created for other events.
                        if ((sinkHelper.m_OnIdleDelegate != null) && sinkHelper.m_OnIdleDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Ends only this helper's registration.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count holds the size from before RemoveAt, so 1 means the list is now
                            // empty.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Exits the loop after removing.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnMessageOff on its own helper, under the same lock as every other
        /// subscription change.
        /// </summary>
        public void add_OnMessageOff(cyraTia.IetLineEvents_OnMessageOffEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Runs Init on first use or after a full release.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // If Advise fails, the exception propagates and no list entry is made.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnMessageOffDelegate = handler;
                // The listed helper keeps the connection point from being released until it is
                // removed.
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
        /// Removes the first OnMessageOff subscription whose delegate equals handler.
        /// </summary>
        public void remove_OnMessageOff(cyraTia.IetLineEvents_OnMessageOffEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list means there is nothing to remove.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only helpers with an OnMessageOff delegate are compared.
                        if ((sinkHelper.m_OnMessageOffDelegate != null) && sinkHelper.m_OnMessageOffDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unregisters with the stored cookie.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with one OnMessageOff helper and one OnMessageOn helper,
                            // count is 2, so the connection point stays for the other helper.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // One removal per call.
                            break;
                        }
                        i++;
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
        /// Adds handler for OnMessageOn through a new helper, its own cookie and a list entry.
        /// </summary>
        public void add_OnMessageOn(cyraTia.IetLineEvents_OnMessageOnEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null connection point triggers the lazy lookup in Init.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Each call registers another sink, even for a handler that is already subscribed.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnMessageOnDelegate = handler;
                // Appended in subscription order.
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
        /// Ends one OnMessageOn subscription equal to handler.
        /// </summary>
        public void remove_OnMessageOn(cyraTia.IetLineEvents_OnMessageOnEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Nothing happens when no subscriptions exist.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers for other events have this field null and are skipped.
                        if ((sinkHelper.m_OnMessageOnDelegate != null) && sinkHelper.m_OnMessageOnDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Ends the registration identified by the helper's cookie.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The release follows only when count shows this was the last
                            // subscription.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stops after the removal.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnOffering with a dedicated helper advised to the shared
        /// connection point.
        /// </summary>
        public void add_OnOffering(cyraTia.IetLineEvents_OnOfferingEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init is needed only when no connection point is held.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The cookie from Advise is stored on the helper for the later Unadvise.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnOfferingDelegate = handler;
                // The helper is listed only after registration succeeded.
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
        /// Removes the first OnOffering subscription that equals handler.
        /// </summary>
        public void remove_OnOffering(cyraTia.IetLineEvents_OnOfferingEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list makes this call do nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Matches by delegate equality among helpers whose OnOffering field is
                        // set.
                        if ((sinkHelper.m_OnOfferingDelegate != null) && sinkHelper.m_OnOfferingDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Ends this helper's registration only.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The release test counts the helpers of all events.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // One removal, then exit.
                            break;
                        }
                        i++;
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
        /// Adds an OnRedirectingID subscription on a new helper registered with Advise.
        /// </summary>
        public void add_OnRedirectingID(cyraTia.IetLineEvents_OnRedirectingIDEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Obtains the connection point through Init when none is held.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // This registration gets a distinct cookie.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnRedirectingIDDelegate = handler;
                // The list entry lets remove_OnRedirectingID find the helper.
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
        /// Unsubscribes the first OnRedirectingID helper equal to handler.
        /// </summary>
        public void remove_OnRedirectingID(cyraTia.IetLineEvents_OnRedirectingIDEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Returns when nothing is subscribed.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only helpers made by add_OnRedirectingID have this field set.
                        if ((sinkHelper.m_OnRedirectingIDDelegate != null) && sinkHelper.m_OnRedirectingIDDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise uses the saved cookie.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: removing the only listed helper gives count 1, so the
                            // connection point is released.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Leaves after one removal.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnRedirectionID through its own helper and registration.
        /// </summary>
        public void add_OnRedirectionID(cyraTia.IetLineEvents_OnRedirectionIDEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init runs on first use, or after the connection point was released.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Advise throws on failure, and the list stays as it was.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnRedirectionIDDelegate = handler;
                // Appended to the shared list.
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
        /// Removes one OnRedirectionID subscription equal to handler.
        /// </summary>
        public void remove_OnRedirectionID(cyraTia.IetLineEvents_OnRedirectionIDEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // With no list there are no subscriptions.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers for other events are skipped.
                        if ((sinkHelper.m_OnRedirectionIDDelegate != null) && sinkHelper.m_OnRedirectionIDDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Ends this helper's registration by its cookie.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: if this was the only subscription, count is 1 and both
                            // fields become null.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stops after the removal.
                            break;
                        }
                        i++;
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
        /// Adds handler for OnRing by advising a new helper and keeping it in the list.
        /// </summary>
        public void add_OnRing(cyraTia.IetLineEvents_OnRingEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The connection point is obtained lazily.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Each registration gets its own cookie.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnRingDelegate = handler;
                // Listed so that remove_OnRing can find it.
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
        /// Removes the earliest OnRing subscription equal to handler.
        /// </summary>
        public void remove_OnRing(cyraTia.IetLineEvents_OnRingEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Nothing is done while the list is null.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only OnRing helpers can match.
                        if ((sinkHelper.m_OnRingDelegate != null) && sinkHelper.m_OnRingDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Uses the cookie stored on the helper.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count holds the size from before RemoveAt, so 1 means the list is now
                            // empty.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Exits after one removal.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnRingBack by advising a dedicated helper and listing it after the
        /// registration succeeds.
        /// </summary>
        public void add_OnRingBack(cyraTia.IetLineEvents_OnRingBackEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The first subscription, or the first after a full release, looks up the
                // connection point here.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The returned cookie is specific to this helper's registration.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // remove_OnRingBack compares handler against this field.
                sinkHelper.m_OnRingBackDelegate = handler;
                // Appended behind any earlier subscriptions.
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
        /// Removes the first OnRingBack subscription equal to handler and ends its registration.
        /// </summary>
        public void remove_OnRingBack(cyraTia.IetLineEvents_OnRingBackEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Returns with nothing changed when no subscriptions exist.
                if (this.m_aEventSinkHelpers != null)
                {
                    // Read before any removal, so a value of 1 below means the list is now empty.
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers for other events leave OnRingBack null and are skipped.
                        if ((sinkHelper.m_OnRingBackDelegate != null) && sinkHelper.m_OnRingBackDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise ends only the registration that this cookie names.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: removing the last of two helpers of any events happens with
                            // count 1 on that call, which releases the connection point.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // One removal per call.
                            break;
                        }
                        i++;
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
        /// Adds an OnSilence subscription with its own helper, cookie and list entry.
        /// </summary>
        public void add_OnSilence(cyraTia.IetLineEvents_OnSilenceEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init runs when no connection point is held.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // If the source rejects the sink, the exception leaves the list untouched.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only this field is set, tying the helper to OnSilence.
                sinkHelper.m_OnSilenceDelegate = handler;
                // Appended to the list shared by all events.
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
        /// Unsubscribes the earliest OnSilence helper equal to handler.
        /// </summary>
        public void remove_OnSilence(cyraTia.IetLineEvents_OnSilenceEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Nothing is scanned when no subscriptions exist.
                if (this.m_aEventSinkHelpers != null)
                {
                    // The pre-removal size, used as the loop bound and in the release test.
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers created for other events are passed over.
                        if ((sinkHelper.m_OnSilenceDelegate != null) && sinkHelper.m_OnSilenceDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unregisters with the cookie saved by add_OnSilence.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The connection point is released only after the final subscription
                            // of any event.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Exits after the removal.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnSpecialInfo through a new helper advised to the shared
        /// connection point.
        /// </summary>
        public void add_OnSpecialInfo(cyraTia.IetLineEvents_OnSpecialInfoEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init looks up the connection point on demand.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // Each call receives its own cookie from Advise.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // remove_OnSpecialInfo matches on this field.
                sinkHelper.m_OnSpecialInfoDelegate = handler;
                // Listed after registration succeeded.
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
        /// Removes one OnSpecialInfo subscription that equals handler.
        /// </summary>
        public void remove_OnSpecialInfo(cyraTia.IetLineEvents_OnSpecialInfoEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list means nothing is subscribed.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // The null test skips other events' helpers before Equals is called.
                        if ((sinkHelper.m_OnSpecialInfoDelegate != null) && sinkHelper.m_OnSpecialInfoDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Ends the registration by the helper's cookie.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // The total count across events decides whether the connection point
                            // is released.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stops after one removal.
                            break;
                        }
                        i++;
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
        /// Adds handler for OnTAPIMessage on a dedicated sink helper.
        /// </summary>
        public void add_OnTAPIMessage(cyraTia.IetLineEvents_OnTAPIMessageEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init runs only while no connection point is held.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The cookie returned here is kept for the matching Unadvise.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only the OnTAPIMessage field is set on this helper.
                sinkHelper.m_OnTAPIMessageDelegate = handler;
                // Appended in subscription order.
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
        /// Removes the first OnTAPIMessage subscription equal to handler.
        /// </summary>
        public void remove_OnTAPIMessage(cyraTia.IetLineEvents_OnTAPIMessageEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Returns at once if nothing is subscribed.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Only helpers with a non-null OnTAPIMessage field are compared.
                        if ((sinkHelper.m_OnTAPIMessageDelegate != null) && sinkHelper.m_OnTAPIMessageDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Ends this one registration by its cookie.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: with only this helper listed, count is 1 and the connection
                            // point is released.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // One removal per call.
                            break;
                        }
                        i++;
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
        /// Subscribes handler to OnTAPIReply through a fresh helper and Advise registration.
        /// </summary>
        public void add_OnTAPIReply(cyraTia.IetLineEvents_OnTAPIReplyEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A missing connection point is obtained through Init first.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // If Advise throws, the helper is not recorded.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // remove_OnTAPIReply compares against this field.
                sinkHelper.m_OnTAPIReplyDelegate = handler;
                // The helper is appended to the shared list.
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
        /// Removes one OnTAPIReply subscription equal to handler.
        /// </summary>
        public void remove_OnTAPIReply(cyraTia.IetLineEvents_OnTAPIReplyEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Nothing is done while the list is null.
                if (this.m_aEventSinkHelpers != null)
                {
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers for other events are skipped by the null test.
                        if ((sinkHelper.m_OnTAPIReplyDelegate != null) && sinkHelper.m_OnTAPIReplyDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unregisters with the cookie saved by add_OnTAPIReply.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count holds the size from before RemoveAt, so 1 means none remain.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Exits after the removal.
                            break;
                        }
                        i++;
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
        /// Adds an OnLog subscription by advising a new helper and recording it. It follows the
        /// same lock, lazy Init, Advise and append sequence as every other add method.
        /// </summary>
        public void add_OnLog(cyraTia.IetLineEvents_OnLogEventHandler handler)
        {
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            int cookie;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Init is reached on first use or after the last subscription was removed.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                sinkHelper = new cyraTia.IetLineEvents_SinkHelper();
                // The cookie from Advise identifies this registration for its later Unadvise.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only the OnLog field is set, so only remove_OnLog can match this helper.
                sinkHelper.m_OnLogDelegate = handler;
                // Appended after a successful registration.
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
        /// Removes the earliest OnLog subscription equal to handler. If it was the last
        /// subscription of any event, the connection point is released.
        /// </summary>
        public void remove_OnLog(cyraTia.IetLineEvents_OnLogEventHandler handler)
        {
            int count;
            int i;
            cyraTia.IetLineEvents_SinkHelper sinkHelper;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // A null list is the state with no subscriptions, and the call then does nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    // The size before removal, which bounds the scan and drives the release test.
                    count = this.m_aEventSinkHelpers.Count;
                    i = 0;
                    while (i < count)
                    {
                        sinkHelper = (cyraTia.IetLineEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Helpers for other events carry null here and are skipped.
                        if ((sinkHelper.m_OnLogDelegate != null) && sinkHelper.m_OnLogDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Ends only this helper's registration.
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Example: two helpers listed gives count 2 and no release. A single
                            // helper gives count 1, and both fields are cleared.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // The scan stops once the list has changed.
                            break;
                        }
                        // The index advances only when the helper at it did not match.
                        i++;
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
        /// Stores the object whose events are wanted. No connection point is looked up here, so the
        /// event source is not contacted until the first add call.
        /// </summary>
        public IetLineEvents_EventProvider(object aConnectionPointContainer)
        {
            // The cast throws InvalidCastException if the object does not support
            // IConnectionPointContainer. A null argument passes the cast and is stored as null.
            // The container is kept for the provider's whole life, because Init reuses it each
            // time a connection point has to be looked up again.
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)aConnectionPointContainer;
        }

        /// <summary>
        /// Disposes by calling Finalize directly, then asking the garbage collector not to call the
        /// finalizer for this object afterwards.
        /// </summary>
        public void Dispose()
        {
            // Finalize runs first. If it throws, SuppressFinalize is not reached and the finalizer
            // stays registered.
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
