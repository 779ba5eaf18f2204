using System;
using System.Web;
using System.Xml.XPath;

using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Trace;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
namespace FenreTix.Classes.DataSource {    
/// <summary>
    /// Interface to be implemented by classes capable of 
    /// performing primary read operations (even load one) on a given data source.
    /// </summary>
    /// <remarks>
    /// This interface is a safeguard against
    /// unauthorized write operations on the given data source.</br>Should be used for read-only
    /// purposes, such as remote read access.</remarks>
	public interface MITEBEX_IReadOnlyDAL : MITEBEX_IHasAuthorizationManager, MITEBEX_IDataLoadManager, MITEBEX_IXmlSerializableDeserializable, MITEBEX_IHasCode<MITEBEX_ICode>, MITEBEX_IHasCodeString, MITEBEX_IValid, MITEBEX_IHasParent<MITEBEX_IService>
	{		
		event EventHandler<MITEBEX_DataSourceLoadingEventArgs> DataLoading;
		event EventHandler<MITEBEX_DataSourceLoadedEventArgs> DataLoaded;
		MITEBEX_ICode GetNewCode(string codeValue);
		Type CodeType
		{
			get;
		}
	}
}
