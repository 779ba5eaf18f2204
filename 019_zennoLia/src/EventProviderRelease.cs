namespace zennoLia
{
    using System;

    // The finalization work of the event providers: unadvise every sink still joined and let the connection
    // point go. Dispose runs it at once, the finalizer when the collector gets to the provider.

    internal sealed partial class __Comanda_EventProvider
    {
        private void ReleaseSinks()
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) return;
                foreach (__Comanda_SinkHelper helper in m_aEventSinkHelpers)
                {
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                }
                m_aEventSinkHelpers = null;
                m_ConnectionPoint = null;
            }
        }

        ~__Comanda_EventProvider()
        {
            try { ReleaseSinks(); } catch (Exception) { }
        }
    }

    internal sealed partial class __easyPOSAnagrafiche_EventProvider
    {
        private void ReleaseSinks()
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) return;
                foreach (__easyPOSAnagrafiche_SinkHelper helper in m_aEventSinkHelpers)
                {
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                }
                m_aEventSinkHelpers = null;
                m_ConnectionPoint = null;
            }
        }

        ~__easyPOSAnagrafiche_EventProvider()
        {
            try { ReleaseSinks(); } catch (Exception) { }
        }
    }
}
