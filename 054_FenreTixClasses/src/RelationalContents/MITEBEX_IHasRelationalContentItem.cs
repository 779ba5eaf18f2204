/*
 * Marks an object that exposes one relational content item through a read-only property. The WPF
 * container control interface declares a property of the same name and type.
 */
namespace FenreTix.Classes.RelationalContents {
    using FenreTix.Classes.DesignPatterns.Factory;
    using FenreTix.Classes.Xml;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.Business;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.Utils;
    
    
    public interface MITEBEX_IHasRelationalContentItem {
        MITEBEX_IRelationalContentItem ContentItem {
            get;
        }
    }
}
