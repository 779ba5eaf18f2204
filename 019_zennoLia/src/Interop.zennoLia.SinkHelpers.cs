/*
 * Adapts incoming COM event calls to .NET delegates. Three sealed sink classes each implement one
 * event interface, and every interface method checks its matching public delegate field: if it is
 * set, the method invokes it with the same arguments; otherwise it returns doing nothing. Each
 * sink starts with all delegates null and m_dwCookie at zero, and nothing here assigns them later,
 * so outside code must fill in the delegate fields and the cookie. Arguments pass by ref straight
 * through to the delegate, so whatever a handler writes to them is what the caller sees after the
 * call returns.
 */
namespace zennoLia
{
    using stdole;
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// Hidden in the type library and given no class interface, so COM sees the object only through
    /// the event interface it implements.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class __easyPOSAnagrafiche_SinkHelper : __easyPOSAnagrafiche
    {
        /// <summary>
        /// Starts at zero and is only stored here; nothing in these classes reads it.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// While null, ConnServerIsDown is a no-op; as a delegate it may also hold a combined
        /// delegate that runs several handlers in order.
        /// </summary>
        public __easyPOSAnagrafiche_ConnServerIsDownEventHandler m_ConnServerIsDownDelegate;

        /// <summary>
        /// Internal, so only code in this assembly can create a sink; the explicit zero and null
        /// values match the field defaults.
        /// </summary>
        internal __easyPOSAnagrafiche_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ConnServerIsDownDelegate = null;
        }

        public void ConnServerIsDown()
        {
            if (this.m_ConnServerIsDownDelegate != null)
            {
                this.m_ConnServerIsDownDelegate();
            }
        }
    }

    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __Comanda_SinkHelper : __Comanda
    {
        public int m_dwCookie;
        public __Comanda_AggiuntaQtaRigaPrecedenteEventHandler m_AggiuntaQtaRigaPrecedenteDelegate;
        public __Comanda_InserimentoNuovaRigaEventHandler m_InserimentoNuovaRigaDelegate;
        public __Comanda_NuovoNumeroComandaLocaleEventHandler m_NuovoNumeroComandaLocaleDelegate;
        public __Comanda_SetIdUtenteRichiestaStampaEventHandler m_SetIdUtenteRichiestaStampaDelegate;
        public __Comanda_ForzaRefreshComandaEventHandler m_ForzaRefreshComandaDelegate;

        /// <summary>
        /// All five event delegates start null, so every event method is a no-op until a handler is
        /// assigned to its field.
        /// </summary>
        internal __Comanda_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_AggiuntaQtaRigaPrecedenteDelegate = null;
            this.m_InserimentoNuovaRigaDelegate = null;
            this.m_NuovoNumeroComandaLocaleDelegate = null;
            this.m_SetIdUtenteRichiestaStampaDelegate = null;
            this.m_ForzaRefreshComandaDelegate = null;
        }

        /// <summary>
        /// The three values are passed by ref, so whatever the handler writes to them is what the
        /// caller sees; with no handler they come back unchanged.
        /// </summary>
        public void AggiuntaQtaRigaPrecedente(ref RigaComanda a, ref double b, ref bool c)
        {
            if (this.m_AggiuntaQtaRigaPrecedenteDelegate != null)
            {
                this.m_AggiuntaQtaRigaPrecedenteDelegate(ref a, ref b, ref c);
            }
        }

        public void InserimentoNuovaRiga(ref double a, ref Pietanza b, ref bool c)
        {
            if (this.m_InserimentoNuovaRigaDelegate != null)
            {
                this.m_InserimentoNuovaRigaDelegate(ref a, ref b, ref c);
            }
        }

        /// <summary>
        /// For example, a handler that sets a to 5 makes the caller read 5 after this call; with no
        /// handler the caller keeps its own value.
        /// </summary>
        public void NuovoNumeroComandaLocale(ref int a)
        {
            if (this.m_NuovoNumeroComandaLocaleDelegate != null)
            {
                this.m_NuovoNumeroComandaLocaleDelegate(ref a);
            }
        }

        public void SetIdUtenteRichiestaStampa(ref int a)
        {
            if (this.m_SetIdUtenteRichiestaStampaDelegate != null)
            {
                this.m_SetIdUtenteRichiestaStampaDelegate(ref a);
            }
        }

        public void ForzaRefreshComanda()
        {
            if (this.m_ForzaRefreshComandaDelegate != null)
            {
                this.m_ForzaRefreshComandaDelegate();
            }
        }
    }

    /// <summary>
    /// Same pattern as the other sinks, here with six event methods.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class __SyncroLocalData_SinkHelper : __SyncroLocalData
    {
        public int m_dwCookie;
        public __SyncroLocalData_ListOfTasksEventHandler m_ListOfTasksDelegate;
        public __SyncroLocalData_SyncroStartEventHandler m_SyncroStartDelegate;
        public __SyncroLocalData_SyncroRunningEventHandler m_SyncroRunningDelegate;
        public __SyncroLocalData_SyncroNotifyIndexEventHandler m_SyncroNotifyIndexDelegate;
        public __SyncroLocalData_SyncroEndEventHandler m_SyncroEndDelegate;
        public __SyncroLocalData_SyncroErrorEventHandler m_SyncroErrorDelegate;

        internal __SyncroLocalData_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ListOfTasksDelegate = null;
            this.m_SyncroStartDelegate = null;
            this.m_SyncroRunningDelegate = null;
            this.m_SyncroNotifyIndexDelegate = null;
            this.m_SyncroEndDelegate = null;
            this.m_SyncroErrorDelegate = null;
        }

        /// <summary>
        /// The array reference itself is passed by ref, so a handler may replace it with a
        /// different array, not only change its elements.
        /// </summary>
        public void ListOfTasks(ref Array a)
        {
            if (this.m_ListOfTasksDelegate != null)
            {
                this.m_ListOfTasksDelegate(ref a);
            }
        }

        public void SyncroStart()
        {
            if (this.m_SyncroStartDelegate != null)
            {
                this.m_SyncroStartDelegate();
            }
        }

        /// <summary>
        /// A string, a 16-bit short and a bool all flow back to the caller if the handler assigns
        /// them.
        /// </summary>
        public void SyncroRunning(ref string a, ref short b, ref bool c)
        {
            if (this.m_SyncroRunningDelegate != null)
            {
                this.m_SyncroRunningDelegate(ref a, ref b, ref c);
            }
        }

        /// <summary>
        /// The four ref values are forwarded in the order they arrive; the delegate type fixes that
        /// order, so changing this signature means changing the delegate type too.
        /// </summary>
        public void SyncroNotifyIndex(ref string a, ref KSincroLocalData b, ref short c, ref bool d)
        {
            if (this.m_SyncroNotifyIndexDelegate != null)
            {
                this.m_SyncroNotifyIndexDelegate(ref a, ref b, ref c, ref d);
            }
        }

        public void SyncroEnd()
        {
            if (this.m_SyncroEndDelegate != null)
            {
                this.m_SyncroEndDelegate();
            }
        }

        /// <summary>
        /// Forwards the error text; if no handler is set, the call returns without doing anything.
        /// </summary>
        public void SyncroError(ref string a)
        {
            if (this.m_SyncroErrorDelegate != null)
            {
                this.m_SyncroErrorDelegate(ref a);
            }
        }
    }
}
