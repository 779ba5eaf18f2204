namespace FenreTix.Classes.RelationalContents.WPF {
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.Validation;
    using FenreTix.Classes.Security;
    using System.Data.Common;
    using FenreTix.Classes.Business;
    using FenreTix.Classes.DesignPatterns.Adapter;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.Data;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.DesignPatterns.Factory;
    using FenreTix.Classes.DesignPatterns.Provider;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.Events;
    using FenreTix.Classes.Utils;
    using FenreTix.Classes.Data.Sql.Views;
    using FenreTix.Classes.Scripting;
    using FenreTix.Classes.UI.Markup;
    using FenreTix.Classes.Exceptions;
    using FenreTix.Classes.Text;
    using FenreTix.Classes.Conditions;
    using FenreTix.Classes.Translations;
    using FenreTix.Classes.RFC822;
    using FenreTix.Classes.Mvp;
    using FenreTix.Classes.Globalization;
    using FenreTix.Classes.Ui;
    using FenreTix.Classes.SystemCore;
    using System.Xml.Serialization;
    using FenreTix.Classes.Services;
    using FenreTix.Classes.WPF;
    
    
    public interface MITEBEX_IRelationalContentItemContainerSmartWPFControl : MITEBEX_ISmartWPFControl, MITEBEX_IHasSystemCore<MITEBEX_ISystemCore>, MITEBEX_IServiceProvider, MITEBEX_IImpersonated {
        MITEBEX_IRelationalContentItem ContentItem {
            get;
        }
    }
}
