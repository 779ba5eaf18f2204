/*
 * Connects .NET subscribers to the COM component's outgoing event interface through a connection
 * point. The connection point is looked up on the first subscription. Every add method then
 * creates its own sink helper, advises it and keeps it with its cookie in a list. Every remove
 * method finds the first helper whose delegate for that event equals the given one, unadvises it
 * and drops it. Once the last helper is gone, it releases the connection point and clears both
 * fields, so the next add starts over. All adds and removes lock on the instance, so the lazy
 * setup, the list and the connection point always change together.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;
    using System;
    using System.Reflection;


    internal sealed partial class __SyncroLocalData_EventProvider : __SyncroLocalData_Event, IDisposable
    {

        #region Private Fields

        /// <summary>
        /// Object implementing IConnectionPointContainer interface
        /// (i.e. COM object which fires events)
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer = null;

        /// <summary>
        /// List of event sinks for notifying subscribers
        /// </summary>
        private ArrayList m_aEventSinkHelpers = null;

        /// <summary>
        /// Connection point for sink interface
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        #endregion Private Fields

        #region Construction

        /// <summary>
        /// Constructor for EventProvider.
        /// </summary>
        /// <param name="container">
        /// Object implementing IConnectionPointContainer interface
        /// (i.e. COM object which fires events).
        /// </param>
        public __SyncroLocalData_EventProvider(Object container)
        {
            // The cast throws InvalidCastException when the object does not implement
            // IConnectionPointContainer, so a provider is never built over an object that cannot
            // supply connection points.
            m_ConnectionPointContainer
                    = (IConnectionPointContainer) container;
        }

        /// <summary>
        /// Initializes event-related data structures and stuff.
        /// </summary>
        private void Init()
        {
            // Called only from the add methods, under the lock and only while m_ConnectionPoint is
            // null.
            IConnectionPoint oPoint = null;
            // The interface ID of the event interface, given as raw bytes; it selects which of the
            // container's connection points receives the sinks.
            Guid guid = new Guid(new byte[]{
                                                0x12, 0xe0, 0x68, 0x83,
                                                0x46, 0x00, 0x38, 0x45,
                                                0x8b, 0x5c, 0x27, 0xcc,
                                                0x32, 0x9e, 0x49, 0x8c
                                            }) ; 
            // If the container has no matching connection point, the call fails with an exception
            // before m_ConnectionPoint is assigned, so it stays null and the next add tries the
            // lookup again.
            m_ConnectionPointContainer.FindConnectionPoint(ref guid, out oPoint);
            m_ConnectionPoint = oPoint;
            // A fresh list is made here because a full release in any remove method nulls the list
            // together with the connection point.
            m_aEventSinkHelpers = new ArrayList();
        }
        /// <summary>
        /// Explicit disposal path; it does not unadvise any helpers still in the list.
        /// </summary>
        public void Dispose()
        {
        // Finds the non-public instance Finalize reachable from this type and calls it directly,
        // so finalization work happens now, at Dispose time.
        typeof(__SyncroLocalData_EventProvider).GetMethod("Finalize", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, null);
        // Tells the garbage collector not to run finalization again for an object whose Finalize
        // has just been called.
        GC.SuppressFinalize(this);
        }

        #endregion Construction

        #region __SyncroLocalData_Event add and remove methods

        /// <summary>
        /// Subscribes a handler for the list-of-tasks event; the other add methods differ only in
        /// which delegate slot of the helper they fill.
        /// </summary>
        public void add_ListOfTasks(__SyncroLocalData_ListOfTasksEventHandler target)
        {
            // Holding the instance lock keeps the null check, Init, Advise and the list append
            // together, so two threads cannot both run Init or append to a list that is being
            // replaced.
            lock (this)
            {
                // A null connection point means either no subscriber yet or a full release by a
                // remove method; both cases need Init.
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // One helper per subscription, so every handler has its own connection and cookie.
                // Adding the same delegate twice creates two advised helpers, and it takes two
                // removes to drop both.
                __SyncroLocalData_SinkHelper helper = new __SyncroLocalData_SinkHelper();
                int cookie;
                // If Advise throws, nothing has been added to the list yet, so the list holds only
                // helpers that really are connected.
                m_ConnectionPoint.Advise(helper, out cookie);
                // The cookie identifies this one connection; the remove method passes it back to
                // Unadvise.
                helper.m_dwCookie = cookie;
                // Only this event's slot is filled, and that slot is the one remove_ListOfTasks
                // searches.
                helper.m_ListOfTasksDelegate = target;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Unsubscribes one handler. A handler that was never added, or a call when nothing is
        /// subscribed, changes nothing.
        /// </summary>
        public void remove_ListOfTasks(__SyncroLocalData_ListOfTasksEventHandler target)
        {
            // Same lock as the add methods, so the list is never changed while another thread
            // walks or rebuilds it.
            lock (this)
            {
                int index;
                int count;
                // The list is null before the first add and after the last remove, so this guard
                // makes removal a no-op in those states.
                if (m_aEventSinkHelpers != null)
                {
                    // Taking the count once is enough because the loop breaks immediately after
                    // its only RemoveAt. That count is also the size before removal, which the
                    // release test below relies on.
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; index < count; index++)
                    {
                        __SyncroLocalData_SinkHelper helper = (__SyncroLocalData_SinkHelper)(m_aEventSinkHelpers[index]);
                        // Delegate equality compares target object and method, so a delegate newly
                        // built from the same method on the same object matches. Helpers made for
                        // other events are passed over when this slot is null.
                        if (helper.m_ListOfTasksDelegate != null
                            && helper.m_ListOfTasksDelegate.Equals(target))
                        {
                            // Only the first matching helper is removed. For a delegate added
                            // twice, one connection remains.
                            m_aEventSinkHelpers.RemoveAt(index);
                            // Unadvise uses the cookie saved at add time, so only this helper's
                            // connection ends and the other subscribers stay connected.
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // count was read before RemoveAt. For example, with count 1 the list
                            // is now empty, so the connection point is released and both fields
                            // are nulled. With count 3, two helpers remain and the connection
                            // point is kept.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Stopping here leaves the loop before it can index past the shortened
                            // or nulled list.
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Same steps as add_ListOfTasks, filling the SyncroStart slot of a new helper.
        /// </summary>
        public void add_SyncroStart(__SyncroLocalData_SyncroStartEventHandler target)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __SyncroLocalData_SinkHelper helper = new __SyncroLocalData_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_SyncroStartDelegate = target;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search, unadvise and last-helper release as remove_ListOfTasks, matching on the
        /// SyncroStart slot.
        /// </summary>
        public void remove_SyncroStart(__SyncroLocalData_SyncroStartEventHandler target)
        {
            lock (this)
            {
                int index;
                int count;
                if (m_aEventSinkHelpers != null)
                {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; index < count; index++)
                    {
                        __SyncroLocalData_SinkHelper helper = (__SyncroLocalData_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (helper.m_SyncroStartDelegate != null
                            && helper.m_SyncroStartDelegate.Equals(target))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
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
        }
        /// <summary>
        /// Same steps as add_ListOfTasks, filling the SyncroRunning slot of a new helper.
        /// </summary>
        public void add_SyncroRunning(__SyncroLocalData_SyncroRunningEventHandler target)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __SyncroLocalData_SinkHelper helper = new __SyncroLocalData_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_SyncroRunningDelegate = target;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same as remove_ListOfTasks, matching on the SyncroRunning slot; the shared list means
        /// removing the last helper of any event type releases the connection point.
        /// </summary>
        public void remove_SyncroRunning(__SyncroLocalData_SyncroRunningEventHandler target)
        {
            lock (this)
            {
                int index;
                int count;
                if (m_aEventSinkHelpers != null)
                {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; index < count; index++)
                    {
                        __SyncroLocalData_SinkHelper helper = (__SyncroLocalData_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (helper.m_SyncroRunningDelegate != null
                            && helper.m_SyncroRunningDelegate.Equals(target))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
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
        }
        /// <summary>
        /// Same steps as add_ListOfTasks, filling the SyncroNotifyIndex slot of a new helper.
        /// </summary>
        public void add_SyncroNotifyIndex(__SyncroLocalData_SyncroNotifyIndexEventHandler target)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __SyncroLocalData_SinkHelper helper = new __SyncroLocalData_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_SyncroNotifyIndexDelegate = target;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same as remove_ListOfTasks, matching on the SyncroNotifyIndex slot.
        /// </summary>
        public void remove_SyncroNotifyIndex(__SyncroLocalData_SyncroNotifyIndexEventHandler target)
        {
            lock (this)
            {
                int index;
                int count;
                if (m_aEventSinkHelpers != null)
                {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; index < count; index++)
                    {
                        __SyncroLocalData_SinkHelper helper = (__SyncroLocalData_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (helper.m_SyncroNotifyIndexDelegate != null
                            && helper.m_SyncroNotifyIndexDelegate.Equals(target))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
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
        }
        /// <summary>
        /// Same steps as add_ListOfTasks, filling the SyncroEnd slot of a new helper.
        /// </summary>
        public void add_SyncroEnd(__SyncroLocalData_SyncroEndEventHandler target)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __SyncroLocalData_SinkHelper helper = new __SyncroLocalData_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_SyncroEndDelegate = target;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same as remove_ListOfTasks, matching on the SyncroEnd slot.
        /// </summary>
        public void remove_SyncroEnd(__SyncroLocalData_SyncroEndEventHandler target)
        {
            lock (this)
            {
                int index;
                int count;
                if (m_aEventSinkHelpers != null)
                {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; index < count; index++)
                    {
                        __SyncroLocalData_SinkHelper helper = (__SyncroLocalData_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (helper.m_SyncroEndDelegate != null
                            && helper.m_SyncroEndDelegate.Equals(target))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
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
        }
        /// <summary>
        /// Same steps as add_ListOfTasks, filling the SyncroError slot of a new helper.
        /// </summary>
        public void add_SyncroError(__SyncroLocalData_SyncroErrorEventHandler target)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __SyncroLocalData_SinkHelper helper = new __SyncroLocalData_SinkHelper();
                int cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_SyncroErrorDelegate = target;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same as remove_ListOfTasks, matching on the SyncroError slot.
        /// </summary>
        public void remove_SyncroError(__SyncroLocalData_SyncroErrorEventHandler target)
        {
            lock (this)
            {
                int index;
                int count;
                if (m_aEventSinkHelpers != null)
                {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; index < count; index++)
                    {
                        __SyncroLocalData_SinkHelper helper = (__SyncroLocalData_SinkHelper)(m_aEventSinkHelpers[index]);
                        if (helper.m_SyncroErrorDelegate != null
                            && helper.m_SyncroErrorDelegate.Equals(target))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // The test counts helpers of all event types, so the release happens
                            // only when this was the last subscription of any kind.
                            if (count <= 1)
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
        }

        #endregion __SyncroLocalData_Event add and remove methods
    }
}
