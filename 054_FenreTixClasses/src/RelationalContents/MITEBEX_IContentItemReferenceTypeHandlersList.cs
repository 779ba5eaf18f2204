/*
 * Defines a string-keyed dictionary of content item reference type handlers. It adds a
 * single-argument Add that takes only the handler, so deriving the key is left to the
 * implementation.
 */
namespace FenreTix.Classes.RelationalContents {
    using System.Collections;
    using System.Collections.Generic;
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.Security;
    using System.Data.Common;
    using FenreTix.Classes.Business;
    using FenreTix.Classes.DesignPatterns.Adapter;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.DesignPatterns.Factory;
    using FenreTix.Classes.DesignPatterns.Observer;
    using FenreTix.Classes.DesignPatterns.Provider;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.Events;
    using FenreTix.Classes.Utils;
    using FenreTix.Classes.Services;
    
    
    public interface MITEBEX_IContentItemReferenceTypeHandlersList : IDictionary<string, MITEBEX_IContentItemReferenceTypeHandler>, ICollection<KeyValuePair<string, MITEBEX_IContentItemReferenceTypeHandler>>, IEnumerable<KeyValuePair<string, MITEBEX_IContentItemReferenceTypeHandler>>, IEnumerable {
        /// <summary>
        /// Overload beside IDictionary.Add(key, value); callers that already hold the key can use
        /// the two-argument form instead.
        /// </summary>
        void Add(MITEBEX_IContentItemReferenceTypeHandler handler);
    }
}
