/*
 * Implements the Progress event of __clsPdf_Event explicitly by passing each add and remove to
 * add_Progress and remove_Progress, and ends the subscriptions by unadvising every sink's cookie
 * before releasing the connection point.
 */
namespace LpPdf2012Sub
{
    using System.Runtime.InteropServices;

    sealed internal partial class __clsPdf_EventProvider
    {
        event __clsPdf_ProgressEventHandler __clsPdf_Event.Progress
        {
            add { add_Progress(value); }
            remove { remove_Progress(value); }
        }

        // Called by Dispose: ends every remaining subscription and releases the connection point.
        void Finalize()
        {
            lock (this)
            {
                // A later call finds the point already null and returns, so no cookie is unadvised
                // twice.
                if (m_ConnectionPoint == null)
                    return;
                foreach (__clsPdf_SinkHelper EvSink in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(EvSink.m_dwCookie);
                Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }
    }
}
