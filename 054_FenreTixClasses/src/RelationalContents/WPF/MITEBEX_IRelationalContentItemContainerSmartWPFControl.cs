/*
 * Describes a smart WPF control that hosts one relational content item, reaches a system core,
 * acts as a service provider and runs impersonated.
 */
namespace FenreTix.Classes.RelationalContents.WPF {
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.Security;
    using System.Data.Common;
    using FenreTix.Classes.Business;
    using FenreTix.Classes.DesignPatterns.Adapter;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.DesignPatterns.Factory;
    using FenreTix.Classes.DesignPatterns.Provider;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.Events;
    using FenreTix.Classes.Utils;
    using FenreTix.Classes.Scripting;
    using FenreTix.Classes.Text;
    using FenreTix.Classes.Translations;
    using FenreTix.Classes.Globalization;
    using FenreTix.Classes.SystemCore;
    using System.Xml.Serialization;
    using FenreTix.Classes.Services;
    
    
    public interface MITEBEX_IRelationalContentItemContainerSmartWPFControl : MITEBEX_ISmartWPFControl, MITEBEX_IHasSystemCore<MITEBEX_ISystemCore>, MITEBEX_IServiceProvider, MITEBEX_IImpersonated {
        /// <summary>
        /// Read-only access to the hosted item; with no setter, the item is supplied by the
        /// implementation.
        /// </summary>
        MITEBEX_IRelationalContentItem ContentItem {
            get;
        }
    }
}
