/*
 * A backup held as an object container that also handles tracking, described by a descriptor that
 * holds its code, source, save date and size.
 */
using System.Web;
using System.Xml.XPath;

using FenreTix.Classes.Codes;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Trace;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.DataSource {    
	public interface MITEBEX_IBackupContainer: MITEBEX_IContainer<object>, MITEBEX_ITrackingHandler
	{
		MITEBEX_IBackupDescriptor Descriptor {get;set;}
	}
}
