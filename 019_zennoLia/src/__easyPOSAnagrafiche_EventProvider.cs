/*
 * Manages .NET subscriptions to the ConnServerIsDown connection-point event of a COM component.
 * The first add asks the container for the connection point. Each add then advises a fresh sink
 * helper that holds the delegate and the cookie it was given. A remove finds the matching helper
 * and unadvises its cookie; if that helper was the last one, it also releases the connection point
 * so the next add starts over. All add and remove work runs under a lock on the provider instance.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;

namespace zennoLia
{
    internal sealed partial class __easyPOSAnagrafiche_EventProvider : __easyPOSAnagrafiche_Event, IDisposable
    {
        /// <summary>
        /// Source object passed to the constructor; Init queries it for the connection point, and
        /// it stays available for a later re-initialization.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Sink helpers of all live subscriptions in subscription order; null before the first add
        /// and again after the last remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Null means not yet resolved or already released, and add tests it to decide whether Init
        /// must run.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        public __easyPOSAnagrafiche_EventProvider(object pCPC)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer)pCPC;
        }

        /// <summary>
        /// Looks up the connection point for the event interface and starts an empty helper list;
        /// it replaces any existing list, so it is called under the lock and only while the
        /// connection point is null.
        /// </summary>
        private void Init()
        {
            IConnectionPoint pCP = null;
            Guid itfID_easyPOSAnagrafiche_Event;
            checked {
                itfID_easyPOSAnagrafiche_Event = new Guid(new byte[16]
                {
          100,
          11,
          (byte) 204,
          (byte) 11,
          (byte) 33,
          (byte) 207,
          (byte) 218,
          (byte) 68,
          (byte) 150,
          (byte) 7,
          (byte) 49,
          (byte) 181,
          (byte) 43,
          (byte) 129,
          (byte) 214,
          (byte) 46
                });
            }
            // A failing HRESULT is thrown here, before the field is assigned, so the provider
            // stays uninitialized and the next add retries.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref itfID_easyPOSAnagrafiche_Event, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public void add_ConnServerIsDown(__easyPOSAnagrafiche_ConnServerIsDownEventHandler NewDelegate)
        {
            checked
            {
                bool lockTaken = false;
                try
                {
                    Monitor.Enter(this, ref lockTaken);
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    __easyPOSAnagrafiche_SinkHelper __easyPOSAnagrafiche_SinkHelper = new __easyPOSAnagrafiche_SinkHelper();
                    int pdwCookie = 0;
                    // Every subscription gets its own connection and cookie; if Advise throws, the
                    // helper is never added to the list.
                    this.m_ConnectionPoint.Advise(__easyPOSAnagrafiche_SinkHelper, out pdwCookie);
                    __easyPOSAnagrafiche_SinkHelper.m_dwCookie = pdwCookie;
                    __easyPOSAnagrafiche_SinkHelper.m_ConnServerIsDownDelegate = NewDelegate;
                    this.m_aEventSinkHelpers.Add(__easyPOSAnagrafiche_SinkHelper);
                }
                finally
                {
                    if (lockTaken)
                    {
                        Monitor.Exit(this);
                    }
                }
            }
        }

        public void remove_ConnServerIsDown(__easyPOSAnagrafiche_ConnServerIsDownEventHandler OldDelegate)
        {
            checked
            {
                bool lockTaken = false;
                try
                {
                    Monitor.Enter(this, ref lockTaken);
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        if (0 < count)
                        {
                            while (true)
                            {
                                __easyPOSAnagrafiche_SinkHelper __easyPOSAnagrafiche_SinkHelper = (__easyPOSAnagrafiche_SinkHelper)this.m_aEventSinkHelpers[index];
                                // Delegate equality compares target and method, so a delegate
                                // built again for the same handler matches the stored one.
                                if (__easyPOSAnagrafiche_SinkHelper.m_ConnServerIsDownDelegate != null && __easyPOSAnagrafiche_SinkHelper.m_ConnServerIsDownDelegate.Equals(OldDelegate))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(__easyPOSAnagrafiche_SinkHelper.m_dwCookie);
                                    // count was read before RemoveAt, so 1 means the list is now
                                    // empty; with two helpers, the first removal keeps the
                                    // connection point and the second releases it, after which an
                                    // add calls Init again.
                                    if (count <= 1)
                                    {
                                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                                index++;
                                if (index >= count)
                                {
                                    break;
                                }
                            }
                        }
                    }
                }
                finally
                {
                    if (lockTaken)
                    {
                        Monitor.Exit(this);
                    }
                }
            }
        }

        /// <summary>
        /// Releases the sinks directly, then tells the garbage collector not to
        /// call the finalizer for this object.
        /// </summary>
        public void Dispose()
        {
            this.ReleaseSinks();
            GC.SuppressFinalize(this);
        }
    }
}
