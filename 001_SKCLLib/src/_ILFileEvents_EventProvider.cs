#pragma warning disable 1591

namespace SKCLLib
{
    internal sealed partial class _ILFileEvents_EventProvider : _ILFileEvents_Event, System.IDisposable
    {
        
        /// <summary>
        /// Container received in the constructor; Init asks it for the connection point each time
        /// the provider starts from the empty state.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink helper per added handler, across all seven events, in the order they were
        /// added. It is null before the first add and again after the last remove, which is why
        /// every remove guards its count against null.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// The connection point that every helper is advised on. A null value doubles as the
        /// not-yet-initialized flag that each add checks, and it is set back to null once the last
        /// helper is removed and the COM reference released.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point by the GUID of the _ILFileEvents type and starts a new,
        /// empty helper list. It runs only while the connection point is null, and remove nulls the
        /// list together with the point, so no live helpers are ever replaced here.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint tp = null;
            // FindConnectionPoint takes the interface id by reference, so the GUID is first copied
            // into a local.
            System.Guid g = typeof(_ILFileEvents).GUID;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref g, out tp);
            this.m_ConnectionPoint = tp;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        public event _ILFileEvents_CPCheckFailedEventHandler CPCheckFailed
        {
            add
            {
                // Locking this instance serializes add and remove for all seven events, which
                // share the helper list and the connection point. The finally below releases the
                // lock even when Init or Advise throws.
                System.Threading.Monitor.Enter(this);
                try
                {
                    // True on the first subscription ever, and again after the last handler of any
                    // event has been removed.
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    // Every handler gets its own helper and its own advise, so adding the same
                    // delegate twice creates two subscriptions, and each needs its own remove.
                    _ILFileEvents_SinkHelper sh = new _ILFileEvents_SinkHelper();
                    int cookie = 0;
                    // Advise registers the helper as a sink and returns the cookie that remove
                    // later passes to Unadvise. If Advise throws, the helper never reaches the
                    // list.
                    this.m_ConnectionPoint.Advise(sh, out cookie);
                    sh.m_dwCookie = cookie;
                    sh.m_CPCheckFailedDelegate = value;
                    // List order decides which helper remove finds first when the same delegate
                    // was added more than once.
                    this.m_aEventSinkHelpers.Add(sh);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // The count covers the helpers of all events, not just this one, and is read
                    // once before the scan.
                    int count = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                    int index = 0;
                    // With no helpers, or no list before the first add and after the last remove,
                    // nothing is detached. Removing a delegate that was never added also changes
                    // nothing.
                    if ((0 < count))
                    {
                        // Linear scan for the first helper whose CPCheckFailed delegate is
                        // non-null and equal to value. Helpers whose field for this event is null
                        // are skipped, and at most one helper is removed per call.
                        do
                        {
                            _ILFileEvents_SinkHelper sh = ((_ILFileEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sh.m_CPCheckFailedDelegate != null) 
                                        && sh.m_CPCheckFailedDelegate.Equals(value)))
                            {
                                // The helper leaves the list before Unadvise. Because the loop
                                // breaks right after a removal, the indexes shifted by RemoveAt
                                // are never read.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sh.m_dwCookie);
                                // The test uses the count taken before RemoveAt, so it is true
                                // when other helpers remain and the connection point must stay.
                                // Example: one CPCheckFailed and one Error helper give a count of
                                // 2, so removing the CPCheckFailed handler unadvises it and
                                // breaks, leaving one helper.
                                if ((1 < count))
                                {
                                    break;
                                }
                                // Reached only when the removed helper was the sole entry (count
                                // 1). Continuing the example, removing the Error handler next
                                // releases the COM connection point and nulls both fields, so a
                                // later add calls Init again.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        public event _ILFileEvents_ErrorEventHandler Error
        {
            add
            {
                // Same pattern as CPCheckFailed; the handler is stored in the helper's Error
                // delegate field, and the helper shares the list and connection point with the
                // other events.
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _ILFileEvents_SinkHelper sh = new _ILFileEvents_SinkHelper();
                    int cookie = 0;
                    // Each add gets its own cookie from the connection point, which is what lets
                    // remove detach exactly this subscription.
                    this.m_ConnectionPoint.Advise(sh, out cookie);
                    sh.m_dwCookie = cookie;
                    sh.m_ErrorDelegate = value;
                    this.m_aEventSinkHelpers.Add(sh);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // An Error remove can also be the step that empties the shared list; for
                    // example, a lone Trigger helper gives a count of 1, and it stays untouched
                    // because its Error field does not match.
                    int count = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            _ILFileEvents_SinkHelper sh = ((_ILFileEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sh.m_ErrorDelegate != null) 
                                        && sh.m_ErrorDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sh.m_dwCookie);
                                // More than one helper before removal means other subscriptions,
                                // possibly for other events, still rely on the connection point.
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        public event _ILFileEvents_TriggerEventHandler Trigger
        {
            add
            {
                // Trigger follows the same lazy-init and advise sequence; its handler goes in the
                // helper's Trigger delegate field.
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _ILFileEvents_SinkHelper sh = new _ILFileEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(sh, out cookie);
                    sh.m_dwCookie = cookie;
                    sh.m_TriggerDelegate = value;
                    this.m_aEventSinkHelpers.Add(sh);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int count = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            _ILFileEvents_SinkHelper sh = ((_ILFileEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Delegate.Equals compares target and method, so a new delegate made
                            // from the same instance method matches and removes the earlier
                            // subscription.
                            if (((sh.m_TriggerDelegate != null) 
                                        && sh.m_TriggerDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sh.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                // Releasing the runtime callable wrapper here is what lets the
                                // next add obtain a fresh connection point through Init.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        public event _ILFileEvents_TimerExpiredEventHandler TimerExpired
        {
            add
            {
                // TimerExpired uses the same lock, so its add cannot interleave with a remove of
                // any other event.
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _ILFileEvents_SinkHelper sh = new _ILFileEvents_SinkHelper();
                    int cookie = 0;
                    // The helper is advised before its cookie and delegate are stored; the cookie
                    // only exists once Advise returns.
                    this.m_ConnectionPoint.Advise(sh, out cookie);
                    sh.m_dwCookie = cookie;
                    sh.m_TimerExpiredDelegate = value;
                    this.m_aEventSinkHelpers.Add(sh);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // When value is null nothing matches, because Equals(null) is false for a
                    // non-null delegate, so removing null leaves everything unchanged.
                    int count = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            _ILFileEvents_SinkHelper sh = ((_ILFileEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sh.m_TimerExpiredDelegate != null) 
                                        && sh.m_TimerExpiredDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sh.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        public event _ILFileEvents_ClockTurnedBackEventHandler ClockTurnedBack
        {
            add
            {
                // ClockTurnedBack shares the lazy setup; after a full teardown this add is the one
                // that triggers Init again.
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _ILFileEvents_SinkHelper sh = new _ILFileEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(sh, out cookie);
                    sh.m_dwCookie = cookie;
                    sh.m_ClockTurnedBackDelegate = value;
                    this.m_aEventSinkHelpers.Add(sh);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int count = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            _ILFileEvents_SinkHelper sh = ((_ILFileEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sh.m_ClockTurnedBackDelegate != null) 
                                        && sh.m_ClockTurnedBackDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // If Unadvise throws, the helper has already left the list and the
                                // finally still releases the lock.
                                this.m_ConnectionPoint.Unadvise(sh.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        public event _ILFileEvents_ExpiredEventHandler Expired
        {
            add
            {
                // Expired handlers are advised one helper at a time, like the other events.
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _ILFileEvents_SinkHelper sh = new _ILFileEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(sh, out cookie);
                    sh.m_dwCookie = cookie;
                    sh.m_ExpiredDelegate = value;
                    this.m_aEventSinkHelpers.Add(sh);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // Count and index are local to this call, and the lock keeps another add or
                    // remove from changing the list during the scan.
                    int count = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            _ILFileEvents_SinkHelper sh = ((_ILFileEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sh.m_ExpiredDelegate != null) 
                                        && sh.m_ExpiredDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sh.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                // Runs only when this Expired helper was the last helper of any
                                // event.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        public event _ILFileEvents_StatusChangedEventHandler StatusChanged
        {
            add
            {
                // StatusChanged uses the same pattern; its handler goes in the helper's
                // StatusChanged delegate field.
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _ILFileEvents_SinkHelper sh = new _ILFileEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(sh, out cookie);
                    sh.m_dwCookie = cookie;
                    sh.m_StatusChangedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sh);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // Subscriptions for other events keep the connection point alive even when no
                    // StatusChanged helper is left.
                    int count = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                    int index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            _ILFileEvents_SinkHelper sh = ((_ILFileEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sh.m_StatusChangedDelegate != null) 
                                        && sh.m_StatusChangedDelegate.Equals(value)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sh.m_dwCookie);
                                if ((1 < count))
                                {
                                    break;
                                }
                                // After this release the helper list is null too, so a further
                                // remove of any event finds a count of 0 and does nothing.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Stores the container only. The cast throws InvalidCastException unless container
        /// implements UCOMIConnectionPointContainer, and no connection point lookup happens until
        /// the first add.
        /// </summary>
        public _ILFileEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Calls Finalize directly, then SuppressFinalize keeps the garbage collector from calling
        /// it again on this instance.
        /// </summary>
        public void Dispose()
        {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
