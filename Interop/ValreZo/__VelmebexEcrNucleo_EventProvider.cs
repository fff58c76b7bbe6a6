/*
 * Connects .NET handlers to a COM object's outgoing events through a connection point. The
 * constructor keeps the object's IConnectionPointContainer. The first add_ call finds the
 * connection point and creates the sink list, and each add_ call advises one new sink helper that
 * carries a single handler and its cookie. Each remove_ call finds the first sink holding an equal
 * handler of its own event kind, drops it from the list and unadvises its cookie. Removing the
 * only remaining sink, of any kind, releases the connection point and resets both fields, so the
 * next add_ starts over. All add_ and remove_ methods lock the same instance.
 */
namespace ValreZo
{
    using System;
    using System.Runtime.InteropServices;
    using System.Collections;
    using System.Threading;

    using System.Runtime.InteropServices.ComTypes;

    internal sealed partial class __VelmebexEcrNucleo_EventProvider : __VelmebexEcrNucleo_Event, IDisposable
    {
        /// <summary>
        /// Set only by the constructor and never cleared here. Init asks it for the connection
        /// point each time the provider starts over.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Null before the first add_ call and again after the last sink is removed. The add_
        /// methods test it to decide whether Init must run.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Holds one sink helper per successful add_ call, for any of the six event kinds, in the
        /// order they were added. It is null whenever the provider is torn down, which is why the
        /// remove_ methods check it before scanning.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Runs only under the instance lock, when m_ConnectionPoint is null. It takes the
        /// interface id from the GUID of the __VelmebexEcrNucleo type, fetches the matching
        /// connection point and installs a new empty sink list, discarding any earlier one.
        /// </summary>
        private void Init()
        {
            Guid IID___VelmebexEcrNucleo_Event = typeof(__VelmebexEcrNucleo).GUID;
            // If this throws, the list below is not created. The exception leaves the calling add_
            // method after its finally block releases the lock.
            m_ConnectionPointContainer.FindConnectionPoint(ref IID___VelmebexEcrNucleo_Event, out m_ConnectionPoint);
            m_aEventSinkHelpers = new ArrayList();
        }
        public void add_DataEvent(__VelmebexEcrNucleo_DataEventEventHandler handler)
        {
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                // Every add_ and remove_ method locks this same object, so a scan of the sink list
                // never overlaps an Advise call or a teardown of the connection point.
                Monitor.Enter(this);
                // Connects lazily, on the first subscription or on the first one after everything
                // was unsubscribed.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                tmpSinkHelper = new __VelmebexEcrNucleo_SinkHelper();
                // Advise runs before the sink is stored. If it throws, no list entry exists for a
                // subscription the driver never accepted. The cookie it returns is the only key
                // Unadvise accepts, so it is kept with the sink.
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpSinkHelper.m_dwCookie);
                // Only one delegate field is set on each sink. This is what lets each remove_
                // method tell sinks of different event kinds apart in the shared list.
                tmpSinkHelper.m_DataEventDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes at most one subscription: the first sink whose DataEvent delegate equals
        /// handler. A handler that was never added, a null handler, or a list that is already null
        /// leaves everything unchanged.
        /// </summary>
        public void remove_DataEvent(__VelmebexEcrNucleo_DataEventEventHandler handler)
        {
            int length;
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_aEventSinkHelpers != null)
                {
                    // length is read before RemoveAt, so it describes the list as it was. The loop
                    // exits right after a removal, so the shifted indexes are never visited.
                    length = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < length; i++)
                    {
                        tmpSinkHelper = (__VelmebexEcrNucleo_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_DataEventDelegate != null) &&
                            (tmpSinkHelper.m_DataEventDelegate.Equals(handler)))
                        {
                            // RemoveAt runs before Unadvise, so if Unadvise throws, the sink is
                            // already out of the list. The finally block still releases the lock.
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // Example: with one DataEvent sink and one ErrorEvent sink, length is
                            // 2, so removing the DataEvent handler only breaks and the connection
                            // stays for the ErrorEvent sink. Removing that last sink later sees
                            // length 1 and falls through to the teardown.
                            if (length > 1)
                            {
                                break;
                            }

                            // Teardown after the only sink is gone: the COM reference is released
                            // and both fields are set to null. The next add_ call then runs Init
                            // and gets a fresh connection point and list.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        public void add_StatusUpdateEvent(__VelmebexEcrNucleo_StatusUpdateEventEventHandler handler)
        {
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                tmpSinkHelper = new __VelmebexEcrNucleo_SinkHelper();
                // Same pattern as add_DataEvent: advise first, keeping the cookie on the sink, then
                // the handler.
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpSinkHelper.m_dwCookie);
                // Stored after Advise has succeeded. This sink can be matched only by
                // remove_StatusUpdateEvent, because its other delegate fields stay null.
                tmpSinkHelper.m_StatusUpdateEventDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Uses the same scan and teardown as remove_DataEvent, matching on the StatusUpdateEvent
        /// delegate. A remove for one event kind never unadvises a sink that holds a different
        /// kind.
        /// </summary>
        public void remove_StatusUpdateEvent(__VelmebexEcrNucleo_StatusUpdateEventEventHandler handler)
        {
            int length;
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_aEventSinkHelpers != null)
                {
                    length = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < length; i++)
                    {
                        tmpSinkHelper = (__VelmebexEcrNucleo_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_StatusUpdateEventDelegate != null) &&
                            (tmpSinkHelper.m_StatusUpdateEventDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (length > 1)
                            {
                                break;
                            }

                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Adding the same handler twice creates two sinks with two cookies. Each remove_ErrorEvent
        /// call then undoes only one of them, the earlier one in the list.
        /// </summary>
        public void add_ErrorEvent(__VelmebexEcrNucleo_ErrorEventEventHandler handler)
        {
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                tmpSinkHelper = new __VelmebexEcrNucleo_SinkHelper();
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpSinkHelper.m_dwCookie);
                tmpSinkHelper.m_ErrorEventDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Delegate equality compares the target and the method. A new delegate built from the same
        /// method on the same instance therefore matches the stored one.
        /// </summary>
        public void remove_ErrorEvent(__VelmebexEcrNucleo_ErrorEventEventHandler handler)
        {
            int length;
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_aEventSinkHelpers != null)
                {
                    length = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < length; i++)
                    {
                        tmpSinkHelper = (__VelmebexEcrNucleo_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_ErrorEventDelegate != null) &&
                            (tmpSinkHelper.m_ErrorEventDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (length > 1)
                            {
                                break;
                            }

                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Follows the same add pattern. The sink is advised on the whole connection point, and
        /// only its OutputCompleteEvent delegate is set.
        /// </summary>
        public void add_OutputCompleteEvent(__VelmebexEcrNucleo_OutputCompleteEventEventHandler handler)
        {
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                tmpSinkHelper = new __VelmebexEcrNucleo_SinkHelper();
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpSinkHelper.m_dwCookie);
                tmpSinkHelper.m_OutputCompleteEventDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Matches on the OutputCompleteEvent delegate. The teardown runs only when the matched
        /// sink was the single entry in the shared list, whatever kinds were added before.
        /// </summary>
        public void remove_OutputCompleteEvent(__VelmebexEcrNucleo_OutputCompleteEventEventHandler handler)
        {
            int length;
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_aEventSinkHelpers != null)
                {
                    length = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < length; i++)
                    {
                        tmpSinkHelper = (__VelmebexEcrNucleo_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_OutputCompleteEventDelegate != null) &&
                            (tmpSinkHelper.m_OutputCompleteEventDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (length > 1)
                            {
                                break;
                            }

                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Same add pattern for DirectIOEvent. Lazy Init, then Advise with the cookie kept on the
        /// sink, then the handler, then the list entry.
        /// </summary>
        public void add_DirectIOEvent(__VelmebexEcrNucleo_DirectIOEventEventHandler handler)
        {
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                tmpSinkHelper = new __VelmebexEcrNucleo_SinkHelper();
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpSinkHelper.m_dwCookie);
                tmpSinkHelper.m_DirectIOEventDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Matches on the DirectIOEvent delegate and removes one sink at most. The connection point
        /// is released only if the list held exactly one entry when the scan began.
        /// </summary>
        public void remove_DirectIOEvent(__VelmebexEcrNucleo_DirectIOEventEventHandler handler)
        {
            int length;
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_aEventSinkHelpers != null)
                {
                    length = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < length; i++)
                    {
                        tmpSinkHelper = (__VelmebexEcrNucleo_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_DirectIOEventDelegate != null) &&
                            (tmpSinkHelper.m_DirectIOEventDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (length > 1)
                            {
                                break;
                            }

                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Same add pattern for ReceiveDataEvent. If Advise throws, neither the handler nor the
        /// sink is kept, and the lock is still released.
        /// </summary>
        public void add_ReceiveDataEvent(__VelmebexEcrNucleo_ReceiveDataEventEventHandler handler)
        {
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                tmpSinkHelper = new __VelmebexEcrNucleo_SinkHelper();
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpSinkHelper.m_dwCookie);
                tmpSinkHelper.m_ReceiveDataEventDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Matches on the ReceiveDataEvent delegate. Example: with three sinks of any kinds, length
        /// is 3, so a match only unadvises its cookie and leaves the connection point open for the
        /// other two.
        /// </summary>
        public void remove_ReceiveDataEvent(__VelmebexEcrNucleo_ReceiveDataEventEventHandler handler)
        {
            int length;
            __VelmebexEcrNucleo_SinkHelper tmpSinkHelper;
            try
            {
                Monitor.Enter(this);
                if (m_aEventSinkHelpers != null)
                {
                    length = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < length; i++)
                    {
                        tmpSinkHelper = (__VelmebexEcrNucleo_SinkHelper)m_aEventSinkHelpers[i];
                        if ((tmpSinkHelper.m_ReceiveDataEventDelegate != null) &&
                            (tmpSinkHelper.m_ReceiveDataEventDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if (length > 1)
                            {
                                break;
                            }

                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Casting a COM object to IConnectionPointContainer queries it for that interface and
        /// throws InvalidCastException if the interface is missing. A null obj is stored as null,
        /// and the first add_ call then fails inside Init.
        /// </summary>
        public __VelmebexEcrNucleo_EventProvider(object obj)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)obj;
        }
        /// <summary>
        /// Calls this class's Finalize method directly, then asks the runtime not to run the
        /// finalizer again for this instance.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            GC.SuppressFinalize(this);
        }
    }
}
