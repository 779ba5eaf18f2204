/*
 * Routes local-data synchronisation events raised by a COM object to .NET delegates through a COM
 * connection point. __SyncroLocalData_EventProvider holds the container and, on the first
 * subscription, finds the connection point and creates a sink list. Each add_ call advises a new
 * __SyncroLocalData_SinkHelper that carries one handler and the cookie returned by Advise. Each
 * remove_ call unadvises the matching sink and releases the connection point when no sinks remain.
 * Subscriptions to the six events share that one connection point and one list, and a lock on the
 * provider serialises every add and remove.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace zennoLia
{
    /// <summary>
    /// Instance the COM source calls back. Each method checks its own delegate field and invokes
    /// it, so a sink answers only the one event it was created for. Because ClassInterfaceType.None
    /// is set, COM sees only the implemented __SyncroLocalData interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __SyncroLocalData_SinkHelper : __SyncroLocalData
    {
        /// <summary>
        /// Set only on sinks made by add_ListOfTasks; on every other sink it stays null and
        /// ListOfTasks is a no-op.
        /// </summary>
        public __SyncroLocalData_ListOfTasksEventHandler m_ListOfTasksDelegate = null;
        /// <summary>
        /// tasks is passed by ref as an untyped System.Array, so the handler must cast elements
        /// itself and may hand back a different array.
        /// </summary>
        public void ListOfTasks(ref System.Array tasks)
        {
            if (m_ListOfTasksDelegate != null)
                m_ListOfTasksDelegate(ref tasks);
        }

        public __SyncroLocalData_SyncroStartEventHandler m_SyncroStartDelegate = null;
        /// <summary>
        /// No data passes; with no handler attached the call just returns.
        /// </summary>
        public void SyncroStart()
        {
            if (m_SyncroStartDelegate != null)
                m_SyncroStartDelegate();
        }

        public __SyncroLocalData_SyncroRunningEventHandler m_SyncroRunningDelegate = null;
        /// <summary>
        /// text, progress and cancel all pass by ref, so a handler that sets cancel to true or
        /// edits text makes that change visible to the caller of this method.
        /// </summary>
        public void SyncroRunning(ref string text, ref short progress, ref bool cancel)
        {
            if (m_SyncroRunningDelegate != null)
                m_SyncroRunningDelegate(ref text, ref progress, ref cancel);
        }

        public __SyncroLocalData_SyncroNotifyIndexEventHandler m_SyncroNotifyIndexDelegate = null;
        /// <summary>
        /// Passes all four values by ref to the handler, including the KSincroLocalData value in
        /// kind; any value the handler writes reaches the caller.
        /// </summary>
        public void SyncroNotifyIndex(ref string text, ref KSincroLocalData kind, ref short index, ref bool cancel)
        {
            if (m_SyncroNotifyIndexDelegate != null)
                m_SyncroNotifyIndexDelegate(ref text, ref kind, ref index, ref cancel);
        }

        public __SyncroLocalData_SyncroEndEventHandler m_SyncroEndDelegate = null;
        /// <summary>
        /// Parameterless forwarding; it does nothing when no handler is attached.
        /// </summary>
        public void SyncroEnd()
        {
            if (m_SyncroEndDelegate != null)
                m_SyncroEndDelegate();
        }

        public __SyncroLocalData_SyncroErrorEventHandler m_SyncroErrorDelegate = null;
        /// <summary>
        /// errorMessage is passed by ref, so a handler may replace the text seen by the caller.
        /// </summary>
        public void SyncroError(ref string errorMessage)
        {
            if (m_SyncroErrorDelegate != null)
                m_SyncroErrorDelegate(ref errorMessage);
        }

        /// <summary>
        /// Set by the add_ method from Advise, and read by the remove_ method to Unadvise this
        /// exact connection.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// Internal constructor: sinks are only created by the provider's add_ methods.
        /// </summary>
        internal __SyncroLocalData_SinkHelper()
        {
        }
    }

    internal sealed partial class __SyncroLocalData_EventProvider : __SyncroLocalData_Event, IDisposable
    {
        /// <summary>
        /// Cast from the constructor argument and kept for the life of the provider, so Init can
        /// look up the connection point again after a full release.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds every advised sink for all six events. Null before the first add and after the
        /// last remove; Init recreates it.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Shared by all six events; add_ methods use null here as the signal to run Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Finds the connection point for the outgoing interface with this GUID and starts an empty
        /// sink list. Only the add_ methods call it, inside the provider lock.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            Guid guid = new System.Guid(new byte[] { 0x8d, 0x76, 0x38, 0x23, 0xca, 0xdc, 0x81, 0x4f, 0x8d, 0x38, 0xfd, 0xa6, 0x1c, 0x6e, 0xa5, 0xf4 });
            // Failure from the COM object throws here, leaving m_ConnectionPoint null so a later
            // add_ will try Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref guid, out pCP);
            m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)pCP;
            // A new empty list, so sinks from a previously released connection point are never
            // mixed in.
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Registers a handler by advising a fresh sink; registering the same delegate twice yields
        /// two sinks and two calls per event.
        /// </summary>
        public void add_ListOfTasks(__SyncroLocalData_ListOfTasksEventHandler handler)
        {
            lock (this)
            {
                // Covers both the first subscription and the first one after the last sink was
                // removed.
                if (m_ConnectionPoint == null)
                    this.Init();
                __SyncroLocalData_SinkHelper sinkHelper = new __SyncroLocalData_SinkHelper();
                int cookie = 0;
                // After Advise the source may call the sink at once; its cookie must be stored for
                // Unadvise to work later.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Assigned after Advise, so an event raised before this point finds the field
                // still null and is dropped.
                sinkHelper.m_ListOfTasksDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Finds the first sink in add order whose m_ListOfTasksDelegate equals handler, detaches
        /// it, and stops. An unknown handler, or a call before any add, changes nothing.
        /// </summary>
        public void remove_ListOfTasks(__SyncroLocalData_ListOfTasksEventHandler handler)
        {
            lock (this)
            {
                // Nothing was ever added, or everything was already removed.
                if (m_aEventSinkHelpers == null)
                    return;
                // Taken before RemoveAt; after one removal the loop breaks, so a stale len never
                // indexes past the end.
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __SyncroLocalData_SinkHelper sinkHelper = (__SyncroLocalData_SinkHelper)m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_ListOfTasksDelegate != null) && (sinkHelper.m_ListOfTasksDelegate.Equals(handler)))
                    {
                        // The sink is dropped from the list before Unadvise, so if Unadvise
                        // throws, the list no longer holds that sink.
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (len <= 1)
                        {
                            // Releases this wrapper's reference to the COM connection point
                            // object.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a parameterless start handler through its own sink, with the same lazy Init.
        /// </summary>
        public void add_SyncroStart(__SyncroLocalData_SyncroStartEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    this.Init();
                __SyncroLocalData_SinkHelper sinkHelper = new __SyncroLocalData_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SyncroStartDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same first-match removal, keyed on m_SyncroStartDelegate.
        /// </summary>
        public void remove_SyncroStart(__SyncroLocalData_SyncroStartEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __SyncroLocalData_SinkHelper sinkHelper = (__SyncroLocalData_SinkHelper)m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_SyncroStartDelegate != null) && (sinkHelper.m_SyncroStartDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (len <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Same subscription steps; the handler receives text, progress and cancel by ref.
        /// </summary>
        public void add_SyncroRunning(__SyncroLocalData_SyncroRunningEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    this.Init();
                __SyncroLocalData_SinkHelper sinkHelper = new __SyncroLocalData_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SyncroRunningDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes a single SyncroRunning sink per call; two identical adds need two removes.
        /// </summary>
        public void remove_SyncroRunning(__SyncroLocalData_SyncroRunningEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __SyncroLocalData_SinkHelper sinkHelper = (__SyncroLocalData_SinkHelper)m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_SyncroRunningDelegate != null) && (sinkHelper.m_SyncroRunningDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (len <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes through a new sink storing the handler in m_SyncroNotifyIndexDelegate.
        /// </summary>
        public void add_SyncroNotifyIndex(__SyncroLocalData_SyncroNotifyIndexEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    this.Init();
                __SyncroLocalData_SinkHelper sinkHelper = new __SyncroLocalData_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SyncroNotifyIndexDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same removal rules; removing the last sink of any of the six events releases the shared
        /// connection point.
        /// </summary>
        public void remove_SyncroNotifyIndex(__SyncroLocalData_SyncroNotifyIndexEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __SyncroLocalData_SinkHelper sinkHelper = (__SyncroLocalData_SinkHelper)m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_SyncroNotifyIndexDelegate != null) && (sinkHelper.m_SyncroNotifyIndexDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (len <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a parameterless end handler.
        /// </summary>
        public void add_SyncroEnd(__SyncroLocalData_SyncroEndEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    this.Init();
                __SyncroLocalData_SinkHelper sinkHelper = new __SyncroLocalData_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SyncroEndDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same first-match removal, keyed on m_SyncroEndDelegate.
        /// </summary>
        public void remove_SyncroEnd(__SyncroLocalData_SyncroEndEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __SyncroLocalData_SinkHelper sinkHelper = (__SyncroLocalData_SinkHelper)m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_SyncroEndDelegate != null) && (sinkHelper.m_SyncroEndDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (len <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes an error handler through its own sink.
        /// </summary>
        public void add_SyncroError(__SyncroLocalData_SyncroErrorEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    this.Init();
                __SyncroLocalData_SinkHelper sinkHelper = new __SyncroLocalData_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SyncroErrorDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same first-match removal, keyed on m_SyncroErrorDelegate.
        /// </summary>
        public void remove_SyncroError(__SyncroLocalData_SyncroErrorEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __SyncroLocalData_SinkHelper sinkHelper = (__SyncroLocalData_SinkHelper)m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_SyncroErrorDelegate != null) && (sinkHelper.m_SyncroErrorDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (len <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Stores the container only; the connection point is not looked up until the first add_.
        /// The cast throws InvalidCastException if the object lacks IConnectionPointContainer.
        /// </summary>
        public __SyncroLocalData_EventProvider(System.Object pContainer)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pContainer;
        }

        /// <summary>
        /// Calls Finalize itself, then asks the garbage collector to skip the finalizer for this
        /// object so it is not run a second time.
        /// </summary>
        public void Dispose()
        {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
