/*
 * Manages .NET subscriptions to five connection-point events of a COM component:
 * AggiuntaQtaRigaPrecedente, InserimentoNuovaRiga, NuovoNumeroComandaLocale,
 * SetIdUtenteRichiestaStampa and ForzaRefreshComanda. All five share one connection point and one
 * helper list. Every add advises a new sink helper and sets just that event's delegate field on
 * it. Every remove scans the shared list for a helper whose field for its own event equals the
 * given delegate. The first add of any event resolves the connection point, and the removal that
 * empties the list releases it, whatever events the helpers served; every add and remove locks the
 * provider instance.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;

namespace zennoLia
{
    internal sealed partial class __Comanda_EventProvider : __Comanda_Event, IDisposable
    {
        /// <summary>
        /// Source object given to the constructor; kept so Init can query it again after the
        /// connection point has been released.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// One list for helpers of all five events, so its Count mixes event kinds; null before the
        /// first add and after the last removal.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Single connection point shared by all five events; null tells an add to run Init first.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        public __Comanda_EventProvider(object pCPC)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer)pCPC;
        }

        /// <summary>
        /// Resolves the connection point for the event interface identified by the bytes below and
        /// starts a new empty list; because it overwrites the list, the adds call it only while the
        /// connection point is null.
        /// </summary>
        private void Init()
        {
            IConnectionPoint pCP = null;
            Guid itfID_Comanda_Event;
            checked {
                itfID_Comanda_Event = new Guid(new byte[16]
                {
          129,
          161,
          178,
          28,
          120,
          (byte) 232,
          (byte) 50,
          (byte) 65,
          (byte) 187,
          (byte) 109,
          (byte) 53,
          (byte) 139,
          (byte) 196,
          (byte) 71,
          (byte) 75,
          (byte) 201
                });
            }
            // If the container rejects the interface ID, the failure is thrown here and the
            // connection point stays null, so the next add tries again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref itfID_Comanda_Event, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Subscribes a handler to AggiuntaQtaRigaPrecedente; adding the same delegate twice
        /// creates two helpers with two cookies, and each needs its own remove call.
        /// </summary>
        public void add_AggiuntaQtaRigaPrecedente(__Comanda_AggiuntaQtaRigaPrecedenteEventHandler NewDelegate)
        {
            checked
            {
                bool lockTaken = false;
                try
                {
                    // lockTaken lets the finally block release the lock only if it was acquired;
                    // the lock also keeps Init from overlapping other adds and removes.
                    Monitor.Enter(this, ref lockTaken);
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    __Comanda_SinkHelper __Comanda_SinkHelper = new __Comanda_SinkHelper();
                    int pdwCookie = 0;
                    // The cookie identifies this helper's connection and is what Unadvise needs
                    // later; the helper joins the list only after Advise succeeds.
                    this.m_ConnectionPoint.Advise(__Comanda_SinkHelper, out pdwCookie);
                    __Comanda_SinkHelper.m_dwCookie = pdwCookie;
                    __Comanda_SinkHelper.m_AggiuntaQtaRigaPrecedenteDelegate = NewDelegate;
                    this.m_aEventSinkHelpers.Add(__Comanda_SinkHelper);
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
        /// Unsubscribes the first helper whose AggiuntaQtaRigaPrecedente delegate equals the
        /// argument; an unknown delegate, or a call with nothing subscribed, changes nothing.
        /// </summary>
        public void remove_AggiuntaQtaRigaPrecedente(__Comanda_AggiuntaQtaRigaPrecedenteEventHandler OldDelegate)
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
                                __Comanda_SinkHelper __Comanda_SinkHelper = (__Comanda_SinkHelper)this.m_aEventSinkHelpers[index];
                                // Helpers created for the other events leave this field null, so
                                // the null check skips them without calling Equals.
                                if (__Comanda_SinkHelper.m_AggiuntaQtaRigaPrecedenteDelegate != null && __Comanda_SinkHelper.m_AggiuntaQtaRigaPrecedenteDelegate.Equals(OldDelegate))
                                {
                                    // Example: with one InserimentoNuovaRiga helper and one
                                    // AggiuntaQtaRigaPrecedente helper listed, count is 2, so
                                    // removing this one keeps the connection point for the other.
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(__Comanda_SinkHelper.m_dwCookie);
                                    if (count <= 1)
                                    {
                                        // count was read before RemoveAt, so a count of 1 means
                                        // the list is now empty; nulling both fields returns the
                                        // provider to its initial state, and the next add of any
                                        // event calls Init.
                                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    // Stops at the first match, so a delegate subscribed twice
                                    // needs two remove calls.
                                    break;
                                }
                                index++;
                                // Reaching count without a match ends the scan and leaves the list
                                // and the connection point unchanged.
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
        /// Subscribes to InserimentoNuovaRiga; a connection point resolved by an earlier add of any
        /// event is reused here instead of calling Init.
        /// </summary>
        public void add_InserimentoNuovaRiga(__Comanda_InserimentoNuovaRigaEventHandler NewDelegate)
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
                    __Comanda_SinkHelper __Comanda_SinkHelper = new __Comanda_SinkHelper();
                    int pdwCookie = 0;
                    // Advise gives the component a reference to this helper, which it can call
                    // until this cookie is unadvised.
                    this.m_ConnectionPoint.Advise(__Comanda_SinkHelper, out pdwCookie);
                    __Comanda_SinkHelper.m_dwCookie = pdwCookie;
                    __Comanda_SinkHelper.m_InserimentoNuovaRigaDelegate = NewDelegate;
                    this.m_aEventSinkHelpers.Add(__Comanda_SinkHelper);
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
        /// Unsubscribes one InserimentoNuovaRiga handler by scanning the shared list in insertion
        /// order.
        /// </summary>
        public void remove_InserimentoNuovaRiga(__Comanda_InserimentoNuovaRigaEventHandler OldDelegate)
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
                                __Comanda_SinkHelper __Comanda_SinkHelper = (__Comanda_SinkHelper)this.m_aEventSinkHelpers[index];
                                // Matching uses delegate equality, not reference identity, so a
                                // newly built delegate for the same target and method finds the
                                // stored helper.
                                if (__Comanda_SinkHelper.m_InserimentoNuovaRigaDelegate != null && __Comanda_SinkHelper.m_InserimentoNuovaRigaDelegate.Equals(OldDelegate))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(__Comanda_SinkHelper.m_dwCookie);
                                    if (count <= 1)
                                    {
                                        // Example: after adding handlers for InserimentoNuovaRiga
                                        // and ForzaRefreshComanda, removing the first sees count 2
                                        // and keeps the connection point; removing the second sees
                                        // count 1 and releases it.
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
        /// Subscribes to NuovoNumeroComandaLocale; each add sets just one delegate field on a new
        /// helper.
        /// </summary>
        public void add_NuovoNumeroComandaLocale(__Comanda_NuovoNumeroComandaLocaleEventHandler NewDelegate)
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
                    __Comanda_SinkHelper __Comanda_SinkHelper = new __Comanda_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(__Comanda_SinkHelper, out pdwCookie);
                    __Comanda_SinkHelper.m_dwCookie = pdwCookie;
                    // The cookie and the delegate are both stored before the helper is listed, so
                    // a later remove finds both.
                    __Comanda_SinkHelper.m_NuovoNumeroComandaLocaleDelegate = NewDelegate;
                    this.m_aEventSinkHelpers.Add(__Comanda_SinkHelper);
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
        /// Unsubscribes one NuovoNumeroComandaLocale handler; a null argument matches nothing,
        /// because null fields are skipped and a non-null delegate never equals null.
        /// </summary>
        public void remove_NuovoNumeroComandaLocale(__Comanda_NuovoNumeroComandaLocaleEventHandler OldDelegate)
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
                                __Comanda_SinkHelper __Comanda_SinkHelper = (__Comanda_SinkHelper)this.m_aEventSinkHelpers[index];
                                if (__Comanda_SinkHelper.m_NuovoNumeroComandaLocaleDelegate != null && __Comanda_SinkHelper.m_NuovoNumeroComandaLocaleDelegate.Equals(OldDelegate))
                                {
                                    // The loop exits right after RemoveAt, so the indices shifted
                                    // by the removal are never read.
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(__Comanda_SinkHelper.m_dwCookie);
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
        /// Subscribes to SetIdUtenteRichiestaStampa; if Init or Advise throws, the finally block
        /// still releases the lock and the list gains nothing.
        /// </summary>
        public void add_SetIdUtenteRichiestaStampa(__Comanda_SetIdUtenteRichiestaStampaEventHandler NewDelegate)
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
                    __Comanda_SinkHelper __Comanda_SinkHelper = new __Comanda_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(__Comanda_SinkHelper, out pdwCookie);
                    __Comanda_SinkHelper.m_dwCookie = pdwCookie;
                    __Comanda_SinkHelper.m_SetIdUtenteRichiestaStampaDelegate = NewDelegate;
                    this.m_aEventSinkHelpers.Add(__Comanda_SinkHelper);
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
        /// Unsubscribes one SetIdUtenteRichiestaStampa handler; helpers of the other four events
        /// stay advised unless this removal empties the list.
        /// </summary>
        public void remove_SetIdUtenteRichiestaStampa(__Comanda_SetIdUtenteRichiestaStampaEventHandler OldDelegate)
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
                                __Comanda_SinkHelper __Comanda_SinkHelper = (__Comanda_SinkHelper)this.m_aEventSinkHelpers[index];
                                if (__Comanda_SinkHelper.m_SetIdUtenteRichiestaStampaDelegate != null && __Comanda_SinkHelper.m_SetIdUtenteRichiestaStampaDelegate.Equals(OldDelegate))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(__Comanda_SinkHelper.m_dwCookie);
                                    if (count <= 1)
                                    {
                                        // ReleaseComObject drops the wrapper's reference to the
                                        // connection point; the container reference is kept for
                                        // the next Init.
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
        /// Subscribes to ForzaRefreshComanda; on success, as with every add, the connection point
        /// is resolved and the list is non-null.
        /// </summary>
        public void add_ForzaRefreshComanda(__Comanda_ForzaRefreshComandaEventHandler NewDelegate)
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
                    __Comanda_SinkHelper __Comanda_SinkHelper = new __Comanda_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(__Comanda_SinkHelper, out pdwCookie);
                    __Comanda_SinkHelper.m_dwCookie = pdwCookie;
                    __Comanda_SinkHelper.m_ForzaRefreshComandaDelegate = NewDelegate;
                    this.m_aEventSinkHelpers.Add(__Comanda_SinkHelper);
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
        /// Unsubscribes one ForzaRefreshComanda handler; once an earlier removal has nulled the
        /// list, it returns without doing anything.
        /// </summary>
        public void remove_ForzaRefreshComanda(__Comanda_ForzaRefreshComandaEventHandler OldDelegate)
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
                                __Comanda_SinkHelper __Comanda_SinkHelper = (__Comanda_SinkHelper)this.m_aEventSinkHelpers[index];
                                // The null test is needed because helpers of the other four events
                                // leave this field unset.
                                if (__Comanda_SinkHelper.m_ForzaRefreshComandaDelegate != null && __Comanda_SinkHelper.m_ForzaRefreshComandaDelegate.Equals(OldDelegate))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(__Comanda_SinkHelper.m_dwCookie);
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
        /// call the finalizer for this object, so it does not run twice.
        /// </summary>
        public void Dispose()
        {
            this.ReleaseSinks();
            GC.SuppressFinalize(this);
        }
    }
}
