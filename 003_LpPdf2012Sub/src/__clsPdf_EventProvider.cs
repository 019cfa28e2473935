/*
 * Routes a COM object's Progress event to .NET delegates through the object's connection point.
 * The constructor keeps the object's IConnectionPointContainer. The first add_Progress looks up
 * the connection point for a fixed interface id and creates the sink list. Each add advises a new
 * sink helper that carries the delegate and its cookie. Each remove unadvises the first sink whose
 * delegate matches, and after the last one releases the connection point so a later add looks it
 * up again. Both calls lock on this instance.
 */
namespace LpPdf2012Sub
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;
    using System.Threading;

    sealed internal partial class __clsPdf_EventProvider : __clsPdf_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor and used each time the connection point must be looked up
        /// again.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per added delegate; null before the first add and after the last
        /// sink is removed.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;
        private void Init()
        {
            // find the connection point
            Guid _uuidsrc = new Guid("BE417300-4FC6-4003-8479-2906CC51CB5B");
            // Runs under the lock taken by add_Progress, so two first adds cannot both look up the
            // connection point.
            m_ConnectionPointContainer.FindConnectionPoint(
                ref _uuidsrc,
                out m_ConnectionPoint);
            m_aEventSinkHelpers = new ArrayList();
        }

        #region "Progress"
        public void add_Progress(__clsPdf_ProgressEventHandler obj)
        {
            Monitor.Enter(this);
            try
            {
                // Null both at first use and after the last removal released it, so either case
                // triggers a fresh lookup.
                if (m_ConnectionPoint == null)
                    Init();
                // Create a tracking structure
                __clsPdf_SinkHelper EvSink = new __clsPdf_SinkHelper();
                // Advise
                // The cookie from Advise must be kept on the sink because Unadvise needs it to end
                // this subscription.
                this.m_ConnectionPoint.Advise(EvSink, out EvSink.m_dwCookie);
                EvSink.m_ProgressDelegate = obj;
                // Keep track of this delegate
                this.m_aEventSinkHelpers.Add(EvSink);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        public void remove_Progress(__clsPdf_ProgressEventHandler obj)
        {
            Monitor.Enter(this);
            try
            {
                // A remove before any add, or after the list was cleared, does nothing.
                if (m_aEventSinkHelpers != null)
                {
                    int  count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            // Adding the same delegate twice makes two sinks, so it takes two
                            // removes to end both subscriptions.
                            __clsPdf_SinkHelper EvSink = (__clsPdf_SinkHelper)this.m_aEventSinkHelpers[index];
                            // Try to match the delegate.
                            if (EvSink.m_ProgressDelegate != null && EvSink.m_ProgressDelegate.Equals(obj))
                            {
                                // Found a match; now remove it from the list.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Unsubscribe the matching delegate.
                                this.m_ConnectionPoint.Unadvise(EvSink.m_dwCookie);
                                // if last delegate removed
                                if (count == 1)
                                {
                                    // count is the size before RemoveAt, so 1 means the list is
                                    // now empty, for example one sink added and then removed.
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                // Stops after the first match, since RemoveAt shifted the later
                                // entries down and count is now stale.
                                break;
                            }
                            index = index + 1;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        #endregion

        public __clsPdf_EventProvider(object RCWObj)
        {
            // The cast throws if the object does not expose connection points.
            m_ConnectionPointContainer = (IConnectionPointContainer)RCWObj;
        }

        public void  Dispose()
        {
            Finalize();
            GC.SuppressFinalize(this);

        }
    }
}
