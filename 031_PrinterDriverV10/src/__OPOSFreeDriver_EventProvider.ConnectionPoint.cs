/*
 * Bridges .NET event subscriptions to a COM connection point. Each add method finds the connection
 * point on first use, creates a sink helper, registers it with Advise and stores the returned
 * cookie next to the handler in one shared list. Each remove method scans that list for an equal
 * delegate of its own kind, drops the entry and calls Unadvise with its cookie. When the last
 * entry goes, the connection point is released and both fields are reset to null, so the next add
 * runs Init again. Every add and remove locks on the provider instance, so changes to the list and
 * connection point happen one at a time.
 */
namespace PrinterDriverV10
{
    internal sealed partial class __OPOSFreeDriver_EventProvider : __OPOSFreeDriver_Event, System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor. Init queries it again each time the subscription state has
        /// been torn down and rebuilt.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per subscribed handler across all five event kinds. It is null
        /// before the first add and after the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means no subscription is active; the add methods test this to decide whether Init
        /// must run.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Looks up the connection point by a fixed interface GUID and starts a new, empty helper
        /// list. Callers run it under the lock whenever m_ConnectionPoint is null, which includes
        /// the state left by the last remove.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            System.Guid tmp_guid = new System.Guid(new byte[] { (byte)152, (byte)252, (byte)194, (byte)81, (byte)43, (byte)65, (byte)105, (byte)73, (byte)128, (byte)72, (byte)11, (byte)0, (byte)68, (byte)185, (byte)167, (byte)157 });
            // A failed lookup throws before the assignment below, so m_ConnectionPoint stays null
            // and the next add tries the lookup again.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp_guid, out pCP);
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        /// <summary>
        /// Each call creates its own helper and gets its own cookie, so adding the same handler
        /// twice registers two separate sinks.
        /// </summary>
        public void add_ErroreStampante(__OPOSFreeDriver_ErroreStampanteEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                __OPOSFreeDriver_SinkHelper tmp_SinkHelper = new __OPOSFreeDriver_SinkHelper();
                int tmp_dwCookie;
                // Advise runs before anything is stored. If it throws, the helper list is
                // unchanged.
                m_ConnectionPoint.Advise(tmp_SinkHelper, out tmp_dwCookie);
                // Unadvise accepts only this cookie, so it must stay with the helper until the
                // matching remove.
                tmp_SinkHelper.m_dwCookie = tmp_dwCookie;
                tmp_SinkHelper.m_ErroreStampanteDelegate = handler;
                m_aEventSinkHelpers.Add(tmp_SinkHelper);
            }
        }
        /// <summary>
        /// Removes only the first helper whose ErroreStampante delegate equals the handler. Helpers
        /// made for other event kinds have null in this field and are skipped. A handler that was
        /// never added, or a call after teardown, changes nothing.
        /// </summary>
        public void remove_ErroreStampante(__OPOSFreeDriver_ErroreStampanteEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    // Count is read before removal. The loop stops right after RemoveAt, so it
                    // never reads an index that has shifted.
                    int tmp_Count = m_aEventSinkHelpers.Count;
                    for (int tmp_Index = 0; tmp_Index < tmp_Count; tmp_Index++)
                    {
                        __OPOSFreeDriver_SinkHelper tmp_Helper = (__OPOSFreeDriver_SinkHelper)m_aEventSinkHelpers[tmp_Index];
                        if ((tmp_Helper.m_ErroreStampanteDelegate != null) && tmp_Helper.m_ErroreStampanteDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmp_Index);
                            // The entry is already out of the list when Unadvise runs, so if
                            // Unadvise throws, the list no longer holds this helper.
                            m_ConnectionPoint.Unadvise(tmp_Helper.m_dwCookie);
                            // tmp_Count is the size before removal, so 1 means the list is now
                            // empty. For example, with one stampaCompletata helper and one
                            // ErroreStampante helper, removing the ErroreStampante one sees 2 and
                            // keeps the connection. Removing the other one next sees 1 and tears
                            // everything down.
                            if (tmp_Count == 1)
                            {
                                // Releasing the wrapper drops this side's reference to the
                                // connection point. Nulling both fields returns the provider to
                                // its starting state.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Same pattern as add_ErroreStampante, but the handler is stored in the stampaCompletata
        /// slot of a new helper.
        /// </summary>
        public void add_stampaCompletata(__OPOSFreeDriver_stampaCompletataEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                __OPOSFreeDriver_SinkHelper tmp_SinkHelper = new __OPOSFreeDriver_SinkHelper();
                int tmp_dwCookie;
                m_ConnectionPoint.Advise(tmp_SinkHelper, out tmp_dwCookie);
                tmp_SinkHelper.m_dwCookie = tmp_dwCookie;
                tmp_SinkHelper.m_stampaCompletataDelegate = handler;
                m_aEventSinkHelpers.Add(tmp_SinkHelper);
            }
        }
        /// <summary>
        /// Matches only helpers whose stampaCompletata field equals the handler. The teardown rule
        /// is the same: when the list held one entry, the connection point is released.
        /// </summary>
        public void remove_stampaCompletata(__OPOSFreeDriver_stampaCompletataEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int tmp_Count = m_aEventSinkHelpers.Count;
                    for (int tmp_Index = 0; tmp_Index < tmp_Count; tmp_Index++)
                    {
                        __OPOSFreeDriver_SinkHelper tmp_Helper = (__OPOSFreeDriver_SinkHelper)m_aEventSinkHelpers[tmp_Index];
                        if ((tmp_Helper.m_stampaCompletataDelegate != null) && tmp_Helper.m_stampaCompletataDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmp_Index);
                            m_ConnectionPoint.Unadvise(tmp_Helper.m_dwCookie);
                            if (tmp_Count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds a coperchioAlzato subscription as its own helper and cookie, sharing the one list
        /// and connection point with the other kinds.
        /// </summary>
        public void add_coperchioAlzato(__OPOSFreeDriver_coperchioAlzatoEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                __OPOSFreeDriver_SinkHelper tmp_SinkHelper = new __OPOSFreeDriver_SinkHelper();
                int tmp_dwCookie;
                m_ConnectionPoint.Advise(tmp_SinkHelper, out tmp_dwCookie);
                tmp_SinkHelper.m_dwCookie = tmp_dwCookie;
                tmp_SinkHelper.m_coperchioAlzatoDelegate = handler;
                m_aEventSinkHelpers.Add(tmp_SinkHelper);
            }
        }
        /// <summary>
        /// Finds the first helper with an equal coperchioAlzato delegate. An unknown handler leaves
        /// every subscription in place.
        /// </summary>
        public void remove_coperchioAlzato(__OPOSFreeDriver_coperchioAlzatoEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int tmp_Count = m_aEventSinkHelpers.Count;
                    for (int tmp_Index = 0; tmp_Index < tmp_Count; tmp_Index++)
                    {
                        __OPOSFreeDriver_SinkHelper tmp_Helper = (__OPOSFreeDriver_SinkHelper)m_aEventSinkHelpers[tmp_Index];
                        if ((tmp_Helper.m_coperchioAlzatoDelegate != null) && tmp_Helper.m_coperchioAlzatoDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmp_Index);
                            m_ConnectionPoint.Unadvise(tmp_Helper.m_dwCookie);
                            if (tmp_Count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Registers a cartaEsaurita handler. Init runs first if no connection point is held.
        /// </summary>
        public void add_cartaEsaurita(__OPOSFreeDriver_cartaEsauritaEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                __OPOSFreeDriver_SinkHelper tmp_SinkHelper = new __OPOSFreeDriver_SinkHelper();
                int tmp_dwCookie;
                m_ConnectionPoint.Advise(tmp_SinkHelper, out tmp_dwCookie);
                tmp_SinkHelper.m_dwCookie = tmp_dwCookie;
                tmp_SinkHelper.m_cartaEsauritaDelegate = handler;
                m_aEventSinkHelpers.Add(tmp_SinkHelper);
            }
        }
        /// <summary>
        /// Removal for cartaEsaurita works like the other remove methods. The count is taken before
        /// removal and the loop breaks straight after it.
        /// </summary>
        public void remove_cartaEsaurita(__OPOSFreeDriver_cartaEsauritaEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int tmp_Count = m_aEventSinkHelpers.Count;
                    for (int tmp_Index = 0; tmp_Index < tmp_Count; tmp_Index++)
                    {
                        __OPOSFreeDriver_SinkHelper tmp_Helper = (__OPOSFreeDriver_SinkHelper)m_aEventSinkHelpers[tmp_Index];
                        if ((tmp_Helper.m_cartaEsauritaDelegate != null) && tmp_Helper.m_cartaEsauritaDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmp_Index);
                            m_ConnectionPoint.Unadvise(tmp_Helper.m_dwCookie);
                            if (tmp_Count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Registers a cartaInEsaurimento handler through a new helper and its own cookie.
        /// </summary>
        public void add_cartaInEsaurimento(__OPOSFreeDriver_cartaInEsaurimentoEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                __OPOSFreeDriver_SinkHelper tmp_SinkHelper = new __OPOSFreeDriver_SinkHelper();
                int tmp_dwCookie;
                m_ConnectionPoint.Advise(tmp_SinkHelper, out tmp_dwCookie);
                tmp_SinkHelper.m_dwCookie = tmp_dwCookie;
                tmp_SinkHelper.m_cartaInEsaurimentoDelegate = handler;
                m_aEventSinkHelpers.Add(tmp_SinkHelper);
            }
        }
        /// <summary>
        /// Removes the first cartaInEsaurimento helper that matches. When it was the only entry of
        /// any kind, the shared connection is released.
        /// </summary>
        public void remove_cartaInEsaurimento(__OPOSFreeDriver_cartaInEsaurimentoEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int tmp_Count = m_aEventSinkHelpers.Count;
                    for (int tmp_Index = 0; tmp_Index < tmp_Count; tmp_Index++)
                    {
                        __OPOSFreeDriver_SinkHelper tmp_Helper = (__OPOSFreeDriver_SinkHelper)m_aEventSinkHelpers[tmp_Index];
                        if ((tmp_Helper.m_cartaInEsaurimentoDelegate != null) && tmp_Helper.m_cartaInEsaurimentoDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(tmp_Index);
                            m_ConnectionPoint.Unadvise(tmp_Helper.m_dwCookie);
                            if (tmp_Count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// The cast fails with InvalidCastException when the object does not implement
        /// IConnectionPointContainer. The connection point itself is not looked up until the first
        /// add.
        /// </summary>
        public __OPOSFreeDriver_EventProvider(object pointContainer)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pointContainer;
        }
        /// <summary>
        /// Runs Finalize directly, then tells the runtime not to call the finalizer again for this
        /// instance when it is collected.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
