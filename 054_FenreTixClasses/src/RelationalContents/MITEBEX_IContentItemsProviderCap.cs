/*
 * Lists how a content items provider retrieves and creates items. Item handlers are fetched by
 * code on behalf of an identity. A family of GetNewItem overloads builds a new item for an
 * identity, either in a given culture or under a given localized time code key. Each new item is
 * either optionally saved into the repository or given explicit authorization rules.
 */
namespace FenreTix.Classes.RelationalContents {
    using System.Web.Configuration;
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
    using System.Globalization;
    using FenreTix.Classes.Translations;
    using FenreTix.Classes.Globalization;
    using FenreTix.Classes.Services;
    using System.Xml.Serialization;
    
    
    public interface MITEBEX_IContentItemsProviderCap {
        /// <summary>
        /// Returns an array of handlers for one code, read on behalf of the given identity.
        /// </summary>
        MITEBEX_IItemHandler[] GetItems(MITEBEX_ICode code, MITEBEX_IIdentityProfile identity);
        
        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, CultureInfo ci);
        
        /// <summary>
        /// saveIntoRepository chooses whether the new item is saved into the repository at
        /// creation; the two-argument form leaves that choice to the implementation.
        /// </summary>
        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, CultureInfo ci, bool saveIntoRepository);
        
        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string shortName, string name, string shortDescription, CultureInfo ci, bool saveIntoRepository);
        
        /// <summary>
        /// Overloads that take authorization rules have no save flag; apart from that, the
        /// culture-based and key-based overloads run in parallel.
        /// </summary>
        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string shortName, string name, string shortDescription, CultureInfo ci, AuthorizationRule[] authorizationRules);
        
        /// <summary>
        /// Key-based overloads take no CultureInfo; the localized time code key is the only
        /// locale-bearing argument.
        /// </summary>
        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, MITEBEX_ILocalizedPrefixedTimeCode key, string shortName, string name, string shortDescription, bool saveIntoRepository);
        
        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, MITEBEX_ILocalizedPrefixedTimeCode key, string shortName, string name, string shortDescription, AuthorizationRule[] authorizationRules);
    }
}
