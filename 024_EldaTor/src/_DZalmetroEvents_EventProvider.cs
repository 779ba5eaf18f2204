/*
 * Bridges .NET event subscriptions to a COM connection point. Each add_ method wraps one handler
 * in a new sink helper, registers it with Advise, and keeps it with its cookie in a list shared by
 * all events. Each remove_ method finds the matching helper, calls Unadvise and drops it. Init
 * looks up the connection point lazily on the first subscription, and the remove that empties the
 * list releases it again, so the provider moves between an idle state, with both fields null, and
 * an active state, with a connection point and a non-empty list. Every add and remove runs under a
 * monitor on the provider instance, so the list and the connection point always change together.
 * The constructor only stores the container.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;

namespace EldaTor
{
    internal sealed partial class _DZalmetroEvents_EventProvider : _DZalmetroEvents_Event, IDisposable
    {
        /// <summary>
        /// Source object given to the constructor. Only Init reads it, to look up the connection
        /// point. It is kept for the provider's whole lifetime, so Init can run again after a
        /// release.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Holds one sink helper per subscribed handler, across all events, in subscription order.
        /// It is null before the first add and again after the last remove. Init creates it
        /// together with m_ConnectionPoint, so the two are null or non-null together.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Connection point for the event interface, or null while no handler is subscribed. Every
        /// add_ method tests it to decide whether Init must run. The remove that empties the list
        /// releases it and sets it back to null.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Called only from the add_ methods, with the lock held and m_ConnectionPoint null. It
        /// asks the container for the connection point of the interface named by riid and starts an
        /// empty helper list. If FindConnectionPoint fails, the exception propagates before either
        /// field is assigned. The caller's add then fails, and a later add tries the lookup again
        /// from the same idle state.
        /// </summary>
        private void Init()
        {
            // Receives the connection point from the lookup and stays null if the lookup throws.
            IConnectionPoint ppCP = null;
            // Identifier passed by reference to FindConnectionPoint to choose which of the
            // container's connection points this provider uses. Every helper in the list is
            // advised on the connection point it selects.
            Guid riid = new Guid(3262669604u, 10838, 4563, 139, 241, 0, 0, 28, 48, 114, 152);
            ((IConnectionPointContainer)RuntimeHelpers.GetObjectValue(m_ConnectionPointContainer)).FindConnectionPoint(ref riid, out ppCP);
            // The connection point is stored before the list is created. Both assignments happen
            // inside the caller's lock, so no other add or remove can see one field set without
            // the other.
            m_ConnectionPoint = (IConnectionPoint)RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(ppCP));
            // A fresh list replaces any earlier value. Init runs only when the connection point is
            // null, and the remove paths always null the list at the same moment, so no live
            // helper is ever discarded here.
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Subscribes a handler by giving it its own COM sink, so each handler costs one Advise and
        /// one cookie. Example: the first add on an idle provider runs Init, Advise returns cookie
        /// c1, and the list becomes [h1]. A second add skips Init and leaves [h1, h2] with cookie
        /// c2. Adding the same delegate twice creates two helpers with separate cookies, and it
        /// then takes two removes to drop both.
        /// </summary>
        public void add_MAXStatusParams(_DZalmetroEvents_MAXStatusParamsEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                // The lock is taken on the provider itself, so every add_ and remove_ method here
                // serializes on one monitor. The ref lockTaken becomes true only once the lock is
                // actually held, which tells the finally block whether to release it.
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                // This is the lazy setup check. It is true before the first subscription of any
                // event and again after the last one was removed.
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                // Each helper has one delegate slot per event. Only the slot for this event is
                // set, and that is how the remove_ methods tell helpers of different events apart
                // in the shared list.
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                // Registers the helper with the component, which from then on holds it as an event
                // sink. If Advise throws, the helper never reaches the list, and the finally block
                // still releases the lock.
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                // The cookie is the only key Unadvise accepts. It is kept on the helper so the
                // matching remove can end exactly this connection.
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The delegate is stored after Advise returns. remove_MAXStatusParams later
                // compares against this value.
                _DZalmetroEvents_SinkHelper.m_MAXStatusParamsDelegate = handler;
                // Appending comes last, so a helper is listed only after it is advised and carries
                // its cookie.
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                // Exit runs only if Enter actually acquired the monitor. An exception before
                // acquisition leaves lockTaken false, and calling Exit then would throw.
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Unsubscribes by scanning all helpers linearly and taking the first whose MAXStatusParams
        /// slot equals the handler. It unadvises that helper's cookie and drops it. Only one helper
        /// is removed per call, so a handler added twice needs two calls. A handler that was never
        /// added, or a call made while no handler of any event is subscribed, changes nothing.
        /// </summary>
        public void remove_MAXStatusParams(_DZalmetroEvents_MAXStatusParamsEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                // This takes the same monitor as every add_ method, so a subscription on another
                // thread cannot add to the list while it is being scanned.
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                // In this block, integer overflow throws instead of wrapping. The only arithmetic
                // is the loop counter, which is bounded by the list's Count.
                checked
                {
                    // Null means the provider is idle: either nothing was ever subscribed, or an
                    // earlier remove released everything. Either way there is nothing to remove.
                    if (m_aEventSinkHelpers != null)
                    {
                        // Count is read before any removal. The loop breaks right after RemoveAt,
                        // so this stale bound is never used to index past the shortened list. The
                        // same value decides below whether this removal empties the list.
                        int count = m_aEventSinkHelpers.Count;
                        // Scanning from index 0 means that, when duplicates exist, the oldest
                        // subscription of the handler is the one removed.
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // The null test skips helpers that belong to other events, because
                            // their slot for this event was never set. Delegate equality compares
                            // target and method, so a separately created delegate for the same
                            // method on the same instance matches, while a delegate on another
                            // instance does not.
                            if (_DZalmetroEvents_SinkHelper.m_MAXStatusParamsDelegate != null && _DZalmetroEvents_SinkHelper.m_MAXStatusParamsDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                // Later helpers shift down one index, so the remaining
                                // subscriptions keep their relative order.
                                m_aEventSinkHelpers.RemoveAt(i);
                                // Ends the component's callbacks to this one helper, using the
                                // cookie that Advise returned when it was subscribed.
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                // count was taken before RemoveAt, so 1 means the list is now
                                // empty. Example: with one helper for MAXStatusParams and one for
                                // another event, count is 2 and the connection point stays.
                                // Removing the remaining helper later sees count 1 and releases
                                // it.
                                if (count == 1)
                                {
                                    // Drops the runtime's reference to the connection point.
                                    // Nulling both fields afterwards returns the provider to its
                                    // idle state, so the next add_ method calls Init again.
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    // Nulling the list together with the connection point keeps
                                    // the two fields in step, which the null check at the top of
                                    // every remove_ method relies on.
                                    m_aEventSinkHelpers = null;
                                }
                                // Stops after the first match, so any duplicates of the same
                                // handler stay subscribed.
                                break;
                            }
                        }
                    }
                }
            }
            finally
            {
                // Same guard as in the add methods: the monitor is released only if this call
                // acquired it.
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Follows the same subscribe path as the other add_ methods, but stores the handler in the
        /// helper's LEO2PowerOn slot. All events share m_ConnectionPoint and m_aEventSinkHelpers. A
        /// provider that already has two MAXStatusParams handlers therefore skips Init here and
        /// grows the list from two helpers to three.
        /// </summary>
        public void add_LEO2PowerOn(_DZalmetroEvents_LEO2PowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                // Any earlier subscription to any event leaves the connection point set. Init
                // therefore runs at most once for each change from idle to active.
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                // Each call makes a separate registration with the component, independent of every
                // helper already advised on the same connection point.
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_LEO2PowerOnDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Finds the first helper whose LEO2PowerOn slot equals handler, unadvises it and removes
        /// it from the shared list. Example: with [A(MAXStatusParams), B(LEO2PowerOn),
        /// C(LEO2PowerOn)] and count 3, passing B's delegate skips index 0, matches index 1 and
        /// leaves [A, C]. The connection point stays because count was not 1.
        /// </summary>
        public void remove_LEO2PowerOn(_DZalmetroEvents_LEO2PowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // A helper from another event, such as the MAXStatusParams helper at
                            // index 0 above, fails the null test and is skipped without any
                            // delegate comparison.
                            if (_DZalmetroEvents_SinkHelper.m_LEO2PowerOnDelegate != null && _DZalmetroEvents_SinkHelper.m_LEO2PowerOnDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                // Only the removal of the very last helper of any event reaches
                                // this branch. Removing the last LEO2PowerOn handler while other
                                // events still have handlers keeps the connection point.
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a LEO2StatusParams handler. The order of steps matters here. The connection
        /// point must exist before Advise, the cookie is recorded before the helper is listed, and
        /// only an advised helper is added. As a result, every listed helper has a cookie that
        /// remove_LEO2StatusParams can pass to Unadvise.
        /// </summary>
        public void add_LEO2StatusParams(_DZalmetroEvents_LEO2StatusParamsEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_LEO2StatusParamsDelegate = handler;
                // The list now holds one more helper across all events. Its Count is what the
                // remove methods use to detect the last one.
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one LEO2StatusParams subscription. Passing null finds nothing, because a
        /// delegate never equals null, so the list and the connection point stay unchanged.
        /// </summary>
        public void remove_LEO2StatusParams(_DZalmetroEvents_LEO2StatusParamsEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        // The scan covers every helper, whatever its event. Its cost grows with
                        // the total number of subscriptions, not only the LEO2StatusParams ones.
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_LEO2StatusParamsDelegate != null && _DZalmetroEvents_SinkHelper.m_LEO2StatusParamsDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                // Example: a single LEO2StatusParams helper alone in the list
                                // gives count 1. After RemoveAt the list is empty and the
                                // connection point is released. With two helpers of any events,
                                // count is 2 and nothing is released.
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a HermesPowerOn handler. The lock held from Enter to the finally block keeps
        /// the null check, Init and Add together. Two threads adding at once run one after the
        /// other, so only the first sees a null connection point and runs Init.
        /// </summary>
        public void add_HermesPowerOn(_DZalmetroEvents_HermesPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                // Locking on this means that outside code locking the same provider instance also
                // holds up subscriptions until it releases the lock.
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_HermesPowerOnDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes the first HermesPowerOn helper equal to handler. Example: adding h three times
        /// gives three helpers with cookies c1, c2 and c3. One call unadvises c1 and leaves the
        /// other two. Two more calls are needed before no helper holds h.
        /// </summary>
        public void remove_HermesPowerOn(_DZalmetroEvents_HermesPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // The match is decided by delegate equality alone. Helper objects are
                            // created and kept inside this class and are never handed to callers.
                            if (_DZalmetroEvents_SinkHelper.m_HermesPowerOnDelegate != null && _DZalmetroEvents_SinkHelper.m_HermesPowerOnDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    // From here m_ConnectionPoint is null, so a later
                                    // add_HermesPowerOn or any other add_ starts over with Init
                                    // and a new list.
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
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
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a HermesCMDBlockReceived handler. The helper holds the handler, and both the
        /// list and the component hold the helper, so the handler stays reachable for as long as
        /// the subscription lasts.
        /// </summary>
        public void add_HermesCMDBlockReceived(_DZalmetroEvents_HermesCMDBlockReceivedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                // If the component refuses the sink, Advise throws and this handler is not
                // subscribed. No entry from this call reaches the list.
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // Only this slot is set, and the helper's slots for every other event stay null.
                _DZalmetroEvents_SinkHelper.m_HermesCMDBlockReceivedDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Cancels one HermesCMDBlockReceived subscription. Calling it twice for a handler added
        /// once has no further effect. The second call either scans without a match or, if the list
        /// was already released, stops at the null check.
        /// </summary>
        public void remove_HermesCMDBlockReceived(_DZalmetroEvents_HermesCMDBlockReceivedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_HermesCMDBlockReceivedDelegate != null && _DZalmetroEvents_SinkHelper.m_HermesCMDBlockReceivedDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                // Uses the cookie stored when this helper was advised. The cookie
                                // identifies exactly this sink to the connection point, even when
                                // the same handler is subscribed several times.
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a notifyconnection handler through the shared connection point. Example on a
        /// new provider: m_ConnectionPoint is null, so Init finds the connection point and creates
        /// an empty list. Advise then returns a cookie, and the list ends with one helper whose
        /// notifyconnection slot holds handler.
        /// </summary>
        public void add_notifyconnection(_DZalmetroEvents_notifyconnectionEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                // After a full unsubscribe cycle this check is true again, so the connection point
                // is looked up anew instead of reused.
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_notifyconnectionDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Cancels one notifyconnection subscription. Each call does at most one Unadvise. It
        /// releases the connection point only when that Unadvise removed the last helper of any
        /// event.
        /// </summary>
        public void remove_notifyconnection(_DZalmetroEvents_notifyconnectionEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        // The count is taken under the lock, so no other add or remove can change
                        // the list while this method runs.
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_notifyconnectionDelegate != null && _DZalmetroEvents_SinkHelper.m_notifyconnectionDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    // Once the list is null, any further remove of any event
                                    // returns at its first null check until an add_ calls Init
                                    // again.
                                    m_aEventSinkHelpers = null;
                                }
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
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a receivedtelegram handler. A multicast delegate built by combining two
        /// handlers is stored as one value in one helper, with one cookie. Removing it later needs
        /// a delegate equal to that same combination, not either of its parts.
        /// </summary>
        public void add_receivedtelegram(_DZalmetroEvents_receivedtelegramEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise is a COM call made while the provider's lock is held, so other add and
                // remove calls wait until it returns.
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_receivedtelegramDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one receivedtelegram subscription. ReceivedTelegram2, which differs only in case
        /// and suffix, uses a separate slot, so its helpers are never matched here.
        /// </summary>
        public void remove_receivedtelegram(_DZalmetroEvents_receivedtelegramEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // A helper subscribed through add_ReceivedTelegram2 has a null
                            // receivedtelegram slot. It is skipped even when it holds the very
                            // same delegate object.
                            if (_DZalmetroEvents_SinkHelper.m_receivedtelegramDelegate != null && _DZalmetroEvents_SinkHelper.m_receivedtelegramDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a RouterPowerOnReceived handler. Example: with five helpers already listed
        /// for other events, this call skips Init, advises a sixth helper and appends it at index
        /// 5.
        /// </summary>
        public void add_RouterPowerOnReceived(_DZalmetroEvents_RouterPowerOnReceivedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_RouterPowerOnReceivedDelegate = handler;
                // Once Add returns, the subscription is complete. If Advise threw, the list has no
                // entry for this handler.
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes the first matching RouterPowerOnReceived helper. Example: with six helpers and
        /// the match at index 5, the last element, RemoveAt(5) leaves five. count was 6, so the
        /// connection point stays.
        /// </summary>
        public void remove_RouterPowerOnReceived(_DZalmetroEvents_RouterPowerOnReceivedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // The helpers are compared in list order. With no match, every helper
                            // is visited once and the method returns without making any COM call.
                            if (_DZalmetroEvents_SinkHelper.m_RouterPowerOnReceivedDelegate != null && _DZalmetroEvents_SinkHelper.m_RouterPowerOnReceivedDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a DeviceNakTimeout handler with its own sink and cookie. The provider never
        /// calls handlers itself: the helper is the only object given to the component, and the
        /// handler is reached only through it.
        /// </summary>
        public void add_DeviceNakTimeout(_DZalmetroEvents_DeviceNakTimeoutEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The slot type is the event's own delegate type, so a handler can only be stored
                // in the slot for the event it was declared for.
                _DZalmetroEvents_SinkHelper.m_DeviceNakTimeoutDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Cancels one DeviceNakTimeout subscription. The lookup, the Unadvise and the possible
        /// release all run under one hold of the lock. An add_ on another thread therefore sees
        /// either the connection point before release or the null state after it.
        /// </summary>
        public void remove_DeviceNakTimeout(_DZalmetroEvents_DeviceNakTimeoutEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_DeviceNakTimeoutDelegate != null && _DZalmetroEvents_SinkHelper.m_DeviceNakTimeoutDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    // The list is discarded only when it is already empty, so no
                                    // helper or cookie is lost with it.
                                    m_aEventSinkHelpers = null;
                                }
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
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a DevicePowerOff handler. Init creates the list and the connection point
        /// together, so the Add at the end always finds a non-null list once the null check has
        /// passed or Init has returned.
        /// </summary>
        public void add_DevicePowerOff(_DZalmetroEvents_DevicePowerOffEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                // Each helper is advised on the connection point that is current at this moment.
                // Helpers from before an earlier release were all unadvised and dropped with the
                // old list.
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_DevicePowerOffDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one DevicePowerOff subscription. Example: with [P1, P2], both DevicePowerOff
        /// helpers holding different handlers, removing P2's handler skips index 0 because the
        /// delegates differ. It matches index 1 and keeps the connection point, since count is 2.
        /// </summary>
        public void remove_DevicePowerOff(_DZalmetroEvents_DevicePowerOffEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_DevicePowerOffDelegate != null && _DZalmetroEvents_SinkHelper.m_DevicePowerOffDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    // ReleaseComObject decrements the reference count of the
                                    // runtime wrapper. The field is nulled right after, so the
                                    // released wrapper is not used again.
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a ZalmetroError handler. ZalmetroError2 is a distinct event with its own add
        /// and remove, so a handler meant for both must be added through each.
        /// </summary>
        public void add_ZalmetroError(_DZalmetroEvents_ZalmetroErrorEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                // The cookie comes from the shared connection point, which keeps track of all
                // events' helpers on it.
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_ZalmetroErrorDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one ZalmetroError subscription. For a missing handler the method neither returns
        /// a result nor throws, so a caller cannot learn from it whether a subscription existed.
        /// </summary>
        public void remove_ZalmetroError(_DZalmetroEvents_ZalmetroErrorEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // A handler subscribed through add_ZalmetroError2 lives in a different
                            // slot and never matches here, even when the delegate is identical.
                            if (_DZalmetroEvents_SinkHelper.m_ZalmetroErrorDelegate != null && _DZalmetroEvents_SinkHelper.m_ZalmetroErrorDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a TelegramAvailable handler. Removing every handler of this one event does
        /// not release the connection point while any other event still has a subscription. Release
        /// happens only when the whole shared list empties.
        /// </summary>
        public void add_TelegramAvailable(_DZalmetroEvents_TelegramAvailableEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                // Advising a new helper leaves existing helpers and their cookies untouched.
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_TelegramAvailableDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one TelegramAvailable subscription. Example: with [T1(TelegramAvailable),
        /// S1(TelegramSent)] and count 2, removing T1 leaves [S1] and keeps the connection point. A
        /// later remove_TelegramSent for S1 sees count 1 and releases it.
        /// </summary>
        public void remove_TelegramAvailable(_DZalmetroEvents_TelegramAvailableEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // With the list [T1, S1], S1's TelegramAvailable slot is null, so it
                            // is skipped whatever delegate it holds.
                            if (_DZalmetroEvents_SinkHelper.m_TelegramAvailableDelegate != null && _DZalmetroEvents_SinkHelper.m_TelegramAvailableDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a TelegramSent handler. If this is the first subscription after a full
        /// release, Init runs first and the helper lands at index 0 of a new list.
        /// </summary>
        public void add_TelegramSent(_DZalmetroEvents_TelegramSentEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The handler is kept by reference in the helper, so the object it is bound to
                // stays alive at least as long as this helper is listed.
                _DZalmetroEvents_SinkHelper.m_TelegramSentDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Cancels one TelegramSent subscription. The loop breaks right after a match, so count
        /// never needs updating inside it.
        /// </summary>
        public void remove_TelegramSent(_DZalmetroEvents_TelegramSentEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_TelegramSentDelegate != null && _DZalmetroEvents_SinkHelper.m_TelegramSentDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                // Leaving the loop here means at most one RemoveAt per call, which
                                // keeps the indices read earlier in the loop valid.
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
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a ReceivedTelegram2 handler independently of receivedtelegram. Both events
        /// can be subscribed with the same delegate, which gives two helpers with different
        /// cookies.
        /// </summary>
        public void add_ReceivedTelegram2(_DZalmetroEvents_ReceivedTelegram2EventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // Only the ReceivedTelegram2 slot is set, which keeps this helper invisible to
                // remove_receivedtelegram.
                _DZalmetroEvents_SinkHelper.m_ReceivedTelegram2Delegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes the first ReceivedTelegram2 helper equal to handler. A receivedtelegram helper
        /// holding the same delegate stays subscribed.
        /// </summary>
        public void remove_ReceivedTelegram2(_DZalmetroEvents_ReceivedTelegram2EventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // Delegates bound to the same method on two different objects are
                            // unequal. Removing with one object's delegate therefore leaves the
                            // other object's subscription in place.
                            if (_DZalmetroEvents_SinkHelper.m_ReceivedTelegram2Delegate != null && _DZalmetroEvents_SinkHelper.m_ReceivedTelegram2Delegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a TouchButtonPressed handler. A lambda or anonymous method must be kept in a
        /// variable if it is to be removed later, because the remove method matches by delegate
        /// equality.
        /// </summary>
        public void add_TouchButtonPressed(_DZalmetroEvents_TouchButtonPressedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                // The component gets the helper, not the handler. Replacing the handler would
                // require a remove and a new add, which gives a new cookie.
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_TouchButtonPressedDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one TouchButtonPressed subscription. Example: with [a, b, c] all
        /// TouchButtonPressed, removing a's delegate matches index 0. After RemoveAt, b and c move
        /// to indices 0 and 1 and the connection point stays because count was 3.
        /// </summary>
        public void remove_TouchButtonPressed(_DZalmetroEvents_TouchButtonPressedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_TouchButtonPressedDelegate != null && _DZalmetroEvents_SinkHelper.m_TouchButtonPressedDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                // A non-empty list after removal keeps the connection point open,
                                // so the other helpers continue to be advised on it.
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a NumpadClosed handler. The lock is held through Init and Advise, so both COM
        /// calls complete before any other subscription on this provider can start.
        /// </summary>
        public void add_NumpadClosed(_DZalmetroEvents_NumpadClosedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                // A failure here after Init has run leaves the provider active with an empty list.
                // The next add then skips Init and advises directly.
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                _DZalmetroEvents_SinkHelper.m_NumpadClosedDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one NumpadClosed subscription. On an empty list, count is 0 and the loop body
        /// never runs, so neither Unadvise nor the release happens.
        /// </summary>
        public void remove_NumpadClosed(_DZalmetroEvents_NumpadClosedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_NumpadClosedDelegate != null && _DZalmetroEvents_SinkHelper.m_NumpadClosedDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                // The component stops calling this sink once Unadvise succeeds.
                                // Other helpers sharing the same handler type keep their own
                                // cookies and are unaffected.
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a MsgBoxClosed handler. Subscriptions to different events never interfere:
        /// each gets its own helper, and the shared parts are only the list and the connection
        /// point.
        /// </summary>
        public void add_MsgBoxClosed(_DZalmetroEvents_MsgBoxClosedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // Storing the handler in a field of the helper, not in a shared multicast field,
                // is what allows each subscription to be advised and unadvised on its own.
                _DZalmetroEvents_SinkHelper.m_MsgBoxClosedDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one MsgBoxClosed subscription. Example: with ten helpers where the only
        /// MsgBoxClosed one sits at index 9, the loop runs the null test ten times but compares
        /// delegates only once.
        /// </summary>
        public void remove_MsgBoxClosed(_DZalmetroEvents_MsgBoxClosedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // The null test comes first, so Equals is never called on a slot that
                            // was not set for this event.
                            if (_DZalmetroEvents_SinkHelper.m_MsgBoxClosedDelegate != null && _DZalmetroEvents_SinkHelper.m_MsgBoxClosedDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a ListItemSelected handler. The new helper always goes to the end of the
        /// list, so list order reflects the order of subscription across all events.
        /// </summary>
        public void add_ListItemSelected(_DZalmetroEvents_ListItemSelectedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The helper's other slots remain null, which is what lets the ListItemSelected
                // scan recognise it and every other event's scan ignore it.
                _DZalmetroEvents_SinkHelper.m_ListItemSelectedDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one ListItemSelected subscription. Delegates created separately from the same
        /// static method compare equal, so either one removes the other's subscription.
        /// </summary>
        public void remove_ListItemSelected(_DZalmetroEvents_ListItemSelectedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_ListItemSelectedDelegate != null && _DZalmetroEvents_SinkHelper.m_ListItemSelectedDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                // The helper is already out of the list when Unadvise runs. The
                                // lock keeps any other thread from observing the step in between.
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a ListClosed handler. It is independent of ListItemSelected: removing one
        /// event's handler never affects the other's, even when both use one delegate.
        /// </summary>
        public void add_ListClosed(_DZalmetroEvents_ListClosedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // This slot is read only by remove_ListClosed in this class.
                _DZalmetroEvents_SinkHelper.m_ListClosedDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one ListClosed subscription. With two ListClosed handlers subscribed as [x, y],
        /// removing y leaves [x], and count 2 keeps the connection point.
        /// </summary>
        public void remove_ListClosed(_DZalmetroEvents_ListClosedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_ListClosedDelegate != null && _DZalmetroEvents_SinkHelper.m_ListClosedDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    // The provider can be subscribed again after this. The next
                                    // add finds a null connection point and looks it up afresh on
                                    // the same container.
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a KeybInstr handler. KeybStringInstr is a separate event with its own slot,
        /// so subscribing here has no effect on that event's list entries.
        /// </summary>
        public void add_KeybInstr(_DZalmetroEvents_KeybInstrEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // This is the only place a KeybInstr delegate enters a helper.
                _DZalmetroEvents_SinkHelper.m_KeybInstrDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one KeybInstr subscription. Repeated calls with the same handler remove
        /// successive duplicates in subscription order until none is left. After that, further
        /// calls change nothing.
        /// </summary>
        public void remove_KeybInstr(_DZalmetroEvents_KeybInstrEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // A KeybStringInstr helper whose delegate has the same target and
                            // method is still skipped, because its KeybInstr slot is null.
                            if (_DZalmetroEvents_SinkHelper.m_KeybInstrDelegate != null && _DZalmetroEvents_SinkHelper.m_KeybInstrDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a KeybStringInstr handler through the shared connection point. The step order
        /// matches every other add_ method, so the invariants of the list hold for this event too.
        /// </summary>
        public void add_KeybStringInstr(_DZalmetroEvents_KeybStringInstrEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The slot assignment is the only line that differs between the add_ methods.
                // Everything else in them, including the lock and Init, is shared behaviour.
                _DZalmetroEvents_SinkHelper.m_KeybStringInstrDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one KeybStringInstr subscription. The method works only on the list and the
        /// connection point, so it has no effect on the component until a match reaches Unadvise.
        /// </summary>
        public void remove_KeybStringInstr(_DZalmetroEvents_KeybStringInstrEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_KeybStringInstrDelegate != null && _DZalmetroEvents_SinkHelper.m_KeybStringInstrDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                // Unadvise runs inside the lock, so two removes of the same
                                // handler on different threads cannot both reach it for the same
                                // helper.
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a DONPowerOn handler. DONStatusParams is another event with its own slot, and
        /// a subscription to one never counts as a subscription to the other.
        /// </summary>
        public void add_DONPowerOn(_DZalmetroEvents_DONPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The helper created for this call carries exactly one non-null slot, the
                // DONPowerOn one.
                _DZalmetroEvents_SinkHelper.m_DONPowerOnDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one DONPowerOn subscription. Example: with [D1(DONPowerOn),
        /// S1(DONStatusParams)], removing D1 leaves [S1] and the connection point stays, since
        /// count was 2.
        /// </summary>
        public void remove_DONPowerOn(_DZalmetroEvents_DONPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_DONPowerOnDelegate != null && _DZalmetroEvents_SinkHelper.m_DONPowerOnDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    // This branch is reached only when this DONPowerOn helper was
                                    // the single helper left for any event.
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a LEOPowerOn handler, separately from LEO2PowerOn and LEO2StatusParams, each
        /// of which has its own slot and its own pair of methods.
        /// </summary>
        public void add_LEOPowerOn(_DZalmetroEvents_LEOPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The LEOPowerOn slot is what remove_LEOPowerOn matches on. A helper from
                // add_LEO2PowerOn never has it set.
                _DZalmetroEvents_SinkHelper.m_LEOPowerOnDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one LEOPowerOn subscription. Handlers subscribed to LEO2PowerOn are untouched,
        /// even when they are the same delegate.
        /// </summary>
        public void remove_LEOPowerOn(_DZalmetroEvents_LEOPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            // Only LEOPowerOn helpers pass the null test, so a list full of LEO2
                            // subscriptions is scanned without a single delegate comparison.
                            if (_DZalmetroEvents_SinkHelper.m_LEOPowerOnDelegate != null && _DZalmetroEvents_SinkHelper.m_LEOPowerOnDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes an OMTKeyPowerOn handler. OMTKeyboardPowerOn and OMTKeyRemoved are distinct
        /// events, and a handler must be added to each one it is meant for.
        /// </summary>
        public void add_OMTKeyPowerOn(_DZalmetroEvents_OMTKeyPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // Setting the handler after the cookie means both are present on the helper by the
                // time it is added to the list.
                _DZalmetroEvents_SinkHelper.m_OMTKeyPowerOnDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one OMTKeyPowerOn subscription. The first equal delegate wins, so when the same
        /// handler is also listed for OMTKeyRemoved, only the OMTKeyPowerOn entry goes.
        /// </summary>
        public void remove_OMTKeyPowerOn(_DZalmetroEvents_OMTKeyPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_OMTKeyPowerOnDelegate != null && _DZalmetroEvents_SinkHelper.m_OMTKeyPowerOnDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                // The cookie passed here was stored on this helper by
                                // add_OMTKeyPowerOn and belongs to no other helper.
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes an OMTKeyboardPowerOn handler. Subscribing the same handler here and to
        /// OMTKeyPowerOn gives two helpers and two cookies on the one connection point.
        /// </summary>
        public void add_OMTKeyboardPowerOn(_DZalmetroEvents_OMTKeyboardPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // Only this event's slot is filled, so the OMTKeyPowerOn scan skips the helper.
                _DZalmetroEvents_SinkHelper.m_OMTKeyboardPowerOnDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one OMTKeyboardPowerOn subscription. Example: with [K1(OMTKeyPowerOn, h),
        /// K2(OMTKeyboardPowerOn, h)], passing h skips K1 by its null slot and removes K2. count
        /// was 2, so the connection point stays.
        /// </summary>
        public void remove_OMTKeyboardPowerOn(_DZalmetroEvents_OMTKeyboardPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_OMTKeyboardPowerOnDelegate != null && _DZalmetroEvents_SinkHelper.m_OMTKeyboardPowerOnDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    // This release depends only on the list becoming empty, not on
                                    // which event's remove method emptied it.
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes an OMTKeyRemoved handler. Like every add_ method, it can run on a provider
        /// that has never subscribed before, because Init is called here whenever needed.
        /// </summary>
        public void add_OMTKeyRemoved(_DZalmetroEvents_OMTKeyRemovedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The handler waits in this slot until remove_OMTKeyRemoved finds it by equality.
                _DZalmetroEvents_SinkHelper.m_OMTKeyRemovedDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one OMTKeyRemoved subscription. If no OMTKeyRemoved handler was ever added, the
        /// scan finds nothing and returns.
        /// </summary>
        public void remove_OMTKeyRemoved(_DZalmetroEvents_OMTKeyRemovedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_OMTKeyRemovedDelegate != null && _DZalmetroEvents_SinkHelper.m_OMTKeyRemovedDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    // Release happens inside the lock, so a concurrent add waits
                                    // and then finds the null connection point, which sends it
                                    // through Init.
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes an OrderCardRead handler. Example: on a provider that was active and then
        /// fully released, this call runs Init again, gets a new empty list and places the helper
        /// at index 0.
        /// </summary>
        public void add_OrderCardRead(_DZalmetroEvents_OrderCardReadEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The slot type is the OrderCardRead delegate type, so only a matching handler can
                // be stored here.
                _DZalmetroEvents_SinkHelper.m_OrderCardReadDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one OrderCardRead subscription. The handler stays reachable from the list until
        /// this call removes its helper.
        /// </summary>
        public void remove_OrderCardRead(_DZalmetroEvents_OrderCardReadEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_OrderCardReadDelegate != null && _DZalmetroEvents_SinkHelper.m_OrderCardReadDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                // After this call the component holds no reference to the helper
                                // through this cookie.
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a DONStatusParams handler. It shares the lazy lookup and the lock with every
        /// other event, so the first add of any event, not necessarily this one, creates the
        /// connection point.
        /// </summary>
        public void add_DONStatusParams(_DZalmetroEvents_DONStatusParamsEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The DONStatusParams slot separates this helper from a DONPowerOn helper that
                // holds the same handler.
                _DZalmetroEvents_SinkHelper.m_DONStatusParamsDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one DONStatusParams subscription. With three DONStatusParams helpers holding the
        /// same handler, three calls remove them oldest first, and the last of these releases the
        /// connection point only if nothing else is listed.
        /// </summary>
        public void remove_DONStatusParams(_DZalmetroEvents_DONStatusParamsEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_DONStatusParamsDelegate != null && _DZalmetroEvents_SinkHelper.m_DONStatusParamsDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    // Reached only after the count check shows this was the single
                                    // remaining helper.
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a GalvoniaPowerOffInstr handler. The name is taken unchanged from the event
        /// it subscribes to, and the pattern is the same as for every other event.
        /// </summary>
        public void add_GalvoniaPowerOffInstr(_DZalmetroEvents_GalvoniaPowerOffInstrEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // The handler goes into the GalvoniaPowerOffInstr slot. All other slots of this
                // helper stay null.
                _DZalmetroEvents_SinkHelper.m_GalvoniaPowerOffInstrDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one GalvoniaPowerOffInstr subscription. Any exception from Unadvise or
        /// ReleaseComObject propagates to the caller after the finally block releases the lock.
        /// </summary>
        public void remove_GalvoniaPowerOffInstr(_DZalmetroEvents_GalvoniaPowerOffInstrEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_GalvoniaPowerOffInstrDelegate != null && _DZalmetroEvents_SinkHelper.m_GalvoniaPowerOffInstrDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    // After this, the list and the connection point are both null,
                                    // as they were before the first subscription.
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a FAXReceived handler. FAXReceived2 is a separate event, so one handler can
        /// be subscribed to both through their separate add methods.
        /// </summary>
        public void add_FAXReceived(_DZalmetroEvents_FAXReceivedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // A FAXReceived2 helper never has this slot set, which keeps the two events'
                // subscriptions apart.
                _DZalmetroEvents_SinkHelper.m_FAXReceivedDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one FAXReceived subscription. A FAXReceived2 helper that holds the same delegate
        /// is skipped and stays subscribed.
        /// </summary>
        public void remove_FAXReceived(_DZalmetroEvents_FAXReceivedEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_FAXReceivedDelegate != null && _DZalmetroEvents_SinkHelper.m_FAXReceivedDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                // The cookie ends only this FAXReceived connection. The
                                // FAXReceived2 helper keeps its own cookie.
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a FAXReceived2 handler. The helper list now also counts this subscription
        /// when a later remove decides whether it emptied the list.
        /// </summary>
        public void add_FAXReceived2(_DZalmetroEvents_FAXReceived2EventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // Storing the handler here completes the helper before it joins the list.
                _DZalmetroEvents_SinkHelper.m_FAXReceived2Delegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one FAXReceived2 subscription. Example: with [F1(FAXReceived, h),
        /// F2(FAXReceived2, h)], passing h removes F2 at index 1 and leaves F1. The connection
        /// point stays, since count was 2.
        /// </summary>
        public void remove_FAXReceived2(_DZalmetroEvents_FAXReceived2EventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_FAXReceived2Delegate != null && _DZalmetroEvents_SinkHelper.m_FAXReceived2Delegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                // Unadvise uses F2's cookie. F1's registration on the same
                                // connection point is unaffected.
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a ZalmetroError2 handler, separately from ZalmetroError. Each of the two
        /// keeps its own subscriptions in the shared list.
        /// </summary>
        public void add_ZalmetroError2(_DZalmetroEvents_ZalmetroError2EventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // This slot is read only by remove_ZalmetroError2.
                _DZalmetroEvents_SinkHelper.m_ZalmetroError2Delegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one ZalmetroError2 subscription. With no matching helper, the list, the cookies
        /// and the connection point all stay as they were.
        /// </summary>
        public void remove_ZalmetroError2(_DZalmetroEvents_ZalmetroError2EventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_ZalmetroError2Delegate != null && _DZalmetroEvents_SinkHelper.m_ZalmetroError2Delegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    // The last helper of any event is gone at this point, so the
                                    // connection point is given up until the next subscription.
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Subscribes a MAXPowerOn handler, separately from MAXStatusParams. Each of those events
        /// has its own slot, and its handlers are added and removed only through its own methods.
        /// </summary>
        public void add_MAXPowerOn(_DZalmetroEvents_MAXPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                if (RuntimeHelpers.GetObjectValue(m_ConnectionPoint) == null)
                {
                    Init();
                }
                _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = new _DZalmetroEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(_DZalmetroEvents_SinkHelper, out pdwCookie);
                _DZalmetroEvents_SinkHelper.m_dwCookie = pdwCookie;
                // Setting this slot, and no other, makes the helper visible only to
                // remove_MAXPowerOn.
                _DZalmetroEvents_SinkHelper.m_MAXPowerOnDelegate = handler;
                m_aEventSinkHelpers.Add(_DZalmetroEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Removes one MAXPowerOn subscription. Example: with [M1(MAXStatusParams),
        /// M2(MAXPowerOn)], removing M2's handler leaves [M1] and keeps the connection point. A
        /// later remove_MAXStatusParams for M1 then sees count 1 and releases it.
        /// </summary>
        public void remove_MAXPowerOn(_DZalmetroEvents_MAXPowerOnEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                Monitor.Enter(RuntimeHelpers.GetObjectValue(this), ref lockTaken);
                checked
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        int count = m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            _DZalmetroEvents_SinkHelper _DZalmetroEvents_SinkHelper = (_DZalmetroEvents_SinkHelper)m_aEventSinkHelpers[i];
                            if (_DZalmetroEvents_SinkHelper.m_MAXPowerOnDelegate != null && _DZalmetroEvents_SinkHelper.m_MAXPowerOnDelegate.Equals(RuntimeHelpers.GetObjectValue(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(_DZalmetroEvents_SinkHelper.m_dwCookie);
                                if (count == 1)
                                {
                                    // Like every remove_ method, it releases the connection point
                                    // and clears both fields only when the list was down to this
                                    // one helper.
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
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(RuntimeHelpers.GetObjectValue(this));
                }
            }
        }

        /// <summary>
        /// Stores the container only; no COM call is made until the first add_ method runs. The
        /// cast throws InvalidCastException when container does not implement
        /// IConnectionPointContainer, so an unsuitable object fails at construction, not at the
        /// first subscription.
        /// </summary>
        public _DZalmetroEvents_EventProvider(object container)
        {
            // Init reads this field later, each time the provider moves from idle to active.
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        /// <summary>
        /// Releases the sinks now, on the calling thread. It then removes the object from the
        /// finalization queue, so the same work does not run a second time during garbage
        /// collection.
        /// </summary>
        public void Dispose()
        {
            // The finalizer's work happens here, at the point of disposal, instead of whenever
            // the garbage collector gets to the object.
            ReleaseSinks();
            // Called after ReleaseSinks has run, so a release that throws leaves the object
            // registered for finalization.
            GC.SuppressFinalize(this);
        }
    }
}
