/*
 * Turns the read-only data access contract into a full one by adding save, delete, backup,
 * existence-check and resource managers. It also adds key listing, bulk delete, key queries,
 * search-handler lookups and script execution. The events come in pairs, named for the start and
 * end of existence checks, saves, deletes and key-array generation.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Web;
using System.Xml.XPath;
using System.Linq;

using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Security;
using FenreTix.Classes.Trace;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DataSource {    
/// <summary>
    /// Interface to be implemented by classes capable of 
    /// performing primary read operations (even load one) on a given data source.
    /// </summary>
    public interface MITEBEX_IDAL : MITEBEX_IReadOnlyDAL, 
        MITEBEX_IDataSaveManager, 
        MITEBEX_IDataDeleteManager, 
        MITEBEX_IDataBackupManager, 
        MITEBEX_IDataExistenceCheckManager, 
        MITEBEX_IResourceLoadManager, 
        MITEBEX_IResourceSaveManager, 
        MITEBEX_IResourceDeleteManager
    {
		event EventHandler<MITEBEX_DataSourceExistenceCheckingEventArgs> DataExistenceChecking;
        event EventHandler<MITEBEX_DataSourceExistenceCheckedEventArgs> DataExistenceChecked;
		event EventHandler<MITEBEX_DataSourceSavingEventArgs> DataSaving;
        event EventHandler<MITEBEX_DataSourceSavedEventArgs> DataSaved;
		event EventHandler<MITEBEX_DataSourceDeletingEventArgs> DataDeleting;
        event EventHandler<MITEBEX_DataSourceDeletedEventArgs> DataDeleted;
        event EventHandler AllKeysArrayGenerating;
        /// <summary>
        /// Carries the generated MITEBEX_ICode array in MITEBEX_EventArgs; the starting event uses
        /// plain EventArgs.
        /// </summary>
        event EventHandler<MITEBEX_EventArgs<MITEBEX_ICode[]>> AllKeysArrayGenerated;
		MITEBEX_ICode[] GetAllKeys();
	    int DeleteAllData(MITEBEX_IIdentityProfile identity);
	    /// <summary>
	    /// Filters keys with a predicate applied to XmlNode data and returns an IQueryable, so
	    /// callers can chain further LINQ operators.
	    /// </summary>
	    IQueryable<MITEBEX_ICode> QueryKeys(Func<XmlNode,bool> predicate,MITEBEX_IIdentityProfile identity);
	    /// <summary>
	    /// Returns each match as a pair of its code and XmlNode data; the handler key selects a
	    /// search and the dictionary supplies its arguments.
	    /// </summary>
	    KeyValuePair<MITEBEX_ICode,XmlNode>[] FindBySearchHandler(string searchHandlerKey,IDictionary<string,object> parameters,MITEBEX_IIdentityProfile identity);
	    int CountBySearchHandler(string searchHandlerKey,IDictionary<string,object> parameters,MITEBEX_IIdentityProfile identity);
	    object ExecuteScript(string script,string scriptType,string scriptMode,IDictionary<string,object> parameters,MITEBEX_IIdentityProfile identity);
	}
}
