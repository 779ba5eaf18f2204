/*
 * Declares a manager contract that joins the shared base, settings, diagnostics and localization
 * interfaces and adds checks, blocking and unblocking for a Tavolo.
 */
using Due.Utils;
using Due.Sys;
using Due.Globalization;
using zennoLia;

namespace Due.OrderMan.Core.DAL
{
    public interface Due_IOrderManSalaTavoloManager : Due_IBaseManager, Due_INotConfigurableManager, Due_IHasSettingsCollection, Due_IDiagnosable, Due_ILocalizedStringProvider, Due_ISettingsRetriever
    {
        /// <summary>
        /// Each query and action comes in two overloads, one taking a Comanda and one taking a
        /// Tavolo directly.
        /// </summary>
        bool IsTavoloBloccato(Comanda comanda);
        bool IsTavoloBloccato(Tavolo tavolo);
        void SbloccaTavolo(Comanda comanda);
        void SbloccaTavolo(Tavolo tavolo);
        void BloccaTavolo(Comanda comanda);
        void BloccaTavolo(Tavolo tavolo);
    }
}
