/*
 * Routes order events raised by a COM object to .NET delegates through the COM connection-point
 * mechanism. Callers subscribe through the add_ and remove_ methods of __Comanda_EventProvider,
 * which on first use looks up one connection point on the container passed to its constructor.
 * Every add creates its own __Comanda_SinkHelper holding just one delegate, advises it on that
 * connection point and keeps it, with its cookie, in a list. Every remove finds the sink by
 * delegate equality, unadvises it by cookie, and releases the connection point once the list
 * becomes empty, so a later add looks it up again. All add and remove calls lock on the provider,
 * so they run one at a time.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace zennoLia
{
    /// <summary>
    /// Sink object handed to the connection point: the COM source calls its interface methods, and
    /// each method forwards to its delegate field when that field is set. ClassInterfaceType.None
    /// means COM sees only the implemented __Comanda interface, not a generated class interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __Comanda_SinkHelper : __Comanda
    {
        /// <summary>
        /// Each sink is created by one add_ call and gets only one of these delegate fields set, so
        /// the other forwarding methods on the same sink do nothing when invoked.
        /// </summary>
        public __Comanda_AggiuntaQtaRigaPrecedenteEventHandler m_AggiuntaQtaRigaPrecedenteDelegate = null;
        /// <summary>
        /// The parameters pass by ref straight into the handler, so a handler that sets cancel to
        /// true or changes qta changes the values this method's caller gets back.
        /// </summary>
        public void AggiuntaQtaRigaPrecedente(ref RigaComanda riga, ref double qta, ref bool cancel)
        {
            if (m_AggiuntaQtaRigaPrecedenteDelegate != null)
                m_AggiuntaQtaRigaPrecedenteDelegate(ref riga, ref qta, ref cancel);
        }

        public __Comanda_InserimentoNuovaRigaEventHandler m_InserimentoNuovaRigaDelegate = null;
        /// <summary>
        /// Forwards in the same way; a handler may replace qta, pietanza or cancel, and the caller
        /// sees the new values.
        /// </summary>
        public void InserimentoNuovaRiga(ref double qta, ref Pietanza pietanza, ref bool cancel)
        {
            if (m_InserimentoNuovaRigaDelegate != null)
                m_InserimentoNuovaRigaDelegate(ref qta, ref pietanza, ref cancel);
        }

        public __Comanda_NuovoNumeroComandaLocaleEventHandler m_NuovoNumeroComandaLocaleDelegate = null;
        /// <summary>
        /// numero is passed by ref, so the handler can both read it and overwrite it for the
        /// caller.
        /// </summary>
        public void NuovoNumeroComandaLocale(ref int numero)
        {
            if (m_NuovoNumeroComandaLocaleDelegate != null)
                m_NuovoNumeroComandaLocaleDelegate(ref numero);
        }

        public __Comanda_SetIdUtenteRichiestaStampaEventHandler m_SetIdUtenteRichiestaStampaDelegate = null;
        public void SetIdUtenteRichiestaStampa(ref int idUtente)
        {
            if (m_SetIdUtenteRichiestaStampaDelegate != null)
                m_SetIdUtenteRichiestaStampaDelegate(ref idUtente);
        }

        public __Comanda_ForzaRefreshComandaEventHandler m_ForzaRefreshComandaDelegate = null;
        /// <summary>
        /// Takes no arguments; when the delegate is null the call returns with no effect.
        /// </summary>
        public void ForzaRefreshComanda()
        {
            if (m_ForzaRefreshComandaDelegate != null)
                m_ForzaRefreshComandaDelegate();
        }

        /// <summary>
        /// Cookie returned by Advise for this sink; the remove_ methods pass it to Unadvise to cut
        /// exactly this sink's connection.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// Internal, so only this assembly creates sinks, which happens in the provider's add_
        /// methods.
        /// </summary>
        internal __Comanda_SinkHelper()
        {
        }
    }

    internal sealed partial class __Comanda_EventProvider : __Comanda_Event, IDisposable
    {
        /// <summary>
        /// Source object given to the constructor; only Init uses it, to look up the connection
        /// point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Sinks currently advised, in the order they were added. It is null before the first add
        /// and again after the last sink is removed.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Connection point for the order events. It is null until the first add and after the last
        /// remove, and the add_ methods test it to decide whether to call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the connection point for the outgoing interface identified by this GUID and
        /// starts a fresh, empty sink list. Only the add_ methods call it, under the provider lock,
        /// when no connection point is held.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            Guid guid = new System.Guid(new byte[] { 0x7, 0x33, 0xa9, 0x6b, 0x17, 0xff, 0x3a, 0x45, 0x89, 0xab, 0xdc, 0x1a, 0x5c, 0x91, 0x2b, 0x6a });
            // A failing result from the COM object surfaces here as an exception, so the add_ call
            // that triggered Init fails before any sink is advised.
            m_ConnectionPointContainer.FindConnectionPoint(ref guid, out pCP);
            m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)pCP;
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Subscribes one handler by giving it its own sink. Adding the same handler twice creates
        /// two sinks, and the handler then runs twice per event.
        /// </summary>
        public void add_AggiuntaQtaRigaPrecedente(__Comanda_AggiuntaQtaRigaPrecedenteEventHandler handler)
        {
            lock (this)
            {
                // Lazy setup: the connection point is looked up only when the first handler of any
                // event is added, or again after everything was removed.
                if (m_ConnectionPoint == null)
                    this.Init();
                __Comanda_SinkHelper sinkHelper = new __Comanda_SinkHelper();
                int cookie = 0;
                // From this call on, the COM source can invoke the sink, and the cookie identifies
                // the connection for the later Unadvise. If Advise throws, the sink is never
                // stored.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The delegate is assigned only after Advise, so an event that arrives in between
                // reaches a sink whose delegate is still null and is ignored.
                sinkHelper.m_AggiuntaQtaRigaPrecedenteDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Unsubscribes the first sink, in add order, whose delegate equals handler; two delegates
        /// compare equal when they have the same target and method. A handler that was never added,
        /// or a remove before any add, leaves everything unchanged.
        /// </summary>
        public void remove_AggiuntaQtaRigaPrecedente(__Comanda_AggiuntaQtaRigaPrecedenteEventHandler handler)
        {
            lock (this)
            {
                // The list is null before any add or after the last sink was removed, so there is
                // nothing to search.
                if (m_aEventSinkHelpers == null)
                    return;
                // len is the count before removal, and the loop stops right after its single
                // removal, so the indices that RemoveAt shifts are never read.
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __Comanda_SinkHelper sinkHelper = (__Comanda_SinkHelper)m_aEventSinkHelpers[index];
                    // Sinks created for other events have this field null and are skipped.
                    if ((sinkHelper.m_AggiuntaQtaRigaPrecedenteDelegate != null) && (sinkHelper.m_AggiuntaQtaRigaPrecedenteDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        // len still counts the removed sink, so a len of 1 means the list is now
                        // empty. For example, with one sink added, removing it takes the count
                        // from 1 to 0; the connection point is then released and both fields
                        // reset, so the next add_ runs Init again.
                        if (len <= 1)
                        {
                            // Drops this runtime-callable wrapper's reference to the connection
                            // point.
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
        /// Same subscription steps as add_AggiuntaQtaRigaPrecedente, with the handler stored in
        /// m_InserimentoNuovaRigaDelegate.
        /// </summary>
        public void add_InserimentoNuovaRiga(__Comanda_InserimentoNuovaRigaEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    this.Init();
                __Comanda_SinkHelper sinkHelper = new __Comanda_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_InserimentoNuovaRigaDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Searches only on m_InserimentoNuovaRigaDelegate and releases the shared connection point
        /// when the last sink of any event goes.
        /// </summary>
        public void remove_InserimentoNuovaRiga(__Comanda_InserimentoNuovaRigaEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __Comanda_SinkHelper sinkHelper = (__Comanda_SinkHelper)m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_InserimentoNuovaRigaDelegate != null) && (sinkHelper.m_InserimentoNuovaRigaDelegate.Equals(handler)))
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
        /// Same lazy Init, Advise and store sequence, for the local order number event.
        /// </summary>
        public void add_NuovoNumeroComandaLocale(__Comanda_NuovoNumeroComandaLocaleEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    this.Init();
                __Comanda_SinkHelper sinkHelper = new __Comanda_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_NuovoNumeroComandaLocaleDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes one matching sink per call, so a handler added twice needs two removes.
        /// </summary>
        public void remove_NuovoNumeroComandaLocale(__Comanda_NuovoNumeroComandaLocaleEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __Comanda_SinkHelper sinkHelper = (__Comanda_SinkHelper)m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_NuovoNumeroComandaLocaleDelegate != null) && (sinkHelper.m_NuovoNumeroComandaLocaleDelegate.Equals(handler)))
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
        /// Same subscription steps, with the handler stored in
        /// m_SetIdUtenteRichiestaStampaDelegate.
        /// </summary>
        public void add_SetIdUtenteRichiestaStampa(__Comanda_SetIdUtenteRichiestaStampaEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    this.Init();
                __Comanda_SinkHelper sinkHelper = new __Comanda_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SetIdUtenteRichiestaStampaDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same removal rules; the connection point is shared with every other event of this
        /// provider.
        /// </summary>
        public void remove_SetIdUtenteRichiestaStampa(__Comanda_SetIdUtenteRichiestaStampaEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __Comanda_SinkHelper sinkHelper = (__Comanda_SinkHelper)m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_SetIdUtenteRichiestaStampaDelegate != null) && (sinkHelper.m_SetIdUtenteRichiestaStampaDelegate.Equals(handler)))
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
        /// Subscribes a parameterless handler through its own sink.
        /// </summary>
        public void add_ForzaRefreshComanda(__Comanda_ForzaRefreshComandaEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    this.Init();
                __Comanda_SinkHelper sinkHelper = new __Comanda_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ForzaRefreshComandaDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removing the last remaining sink, whatever event it serves, releases the connection
        /// point here.
        /// </summary>
        public void remove_ForzaRefreshComanda(__Comanda_ForzaRefreshComandaEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null)
                    return;
                int len = m_aEventSinkHelpers.Count;
                for (int index = 0; index < len; index++)
                {
                    __Comanda_SinkHelper sinkHelper = (__Comanda_SinkHelper)m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_ForzaRefreshComandaDelegate != null) && (sinkHelper.m_ForzaRefreshComandaDelegate.Equals(handler)))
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
        /// Only stores the container; no COM connection is made until a handler is added. The cast
        /// throws InvalidCastException if pContainer does not expose IConnectionPointContainer.
        /// </summary>
        public __Comanda_EventProvider(System.Object pContainer)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pContainer;
        }

        /// <summary>
        /// Releases the sinks directly, then tells the garbage collector not to call the finalizer again
        /// for this object.
        /// </summary>
        public void Dispose()
        {
            this.ReleaseSinks();
            System.GC.SuppressFinalize(this);
        }
    }
}
