/*
 * Declares a manager contract that joins the shared base, settings, diagnostics and localization
 * interfaces and adds one read-only CentriProduzione property of type centriProduzione.
 */
using Due.Sys;
using Due.Globalization;
using System.Xml.Serialization;
using Due.OrderMan.Core;
using System.Data.Common;
using Microsoft.SqlServer.Server;
using zennoLia;
using Due.Data;
using Due.Utils;

namespace Due.OrderMan.Core.DAL
{
    public interface Due_IOrderManCentriProduzioneManager : Due_IBaseManager, Due_INotConfigurableManager, Due_IHasSettingsCollection, Due_IDiagnosable, Due_ILocalizedStringProvider, Due_ISettingsRetriever
    {
        centriProduzione CentriProduzione { get; }
    }
}
