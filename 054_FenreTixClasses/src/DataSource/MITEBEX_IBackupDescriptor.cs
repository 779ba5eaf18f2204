/*
 * Describes one backup, keyed by a MITEBEX_IBackupCode, with the data access layer it came from.
 * LastSaveDate and the read-only Size are tagged as output-only data fields.
 */
using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IBackupDescriptor : MITEBEX_IHasCode<MITEBEX_IBackupCode> 
    {
		MITEBEX_IDAL Source {get;set;}
		[MITEBEX_DataInterfaceField(MITEBEX_Direction.Output,MITEBEX_KeyType.DataField)] 
		System.DateTime LastSaveDate{get;set;}
		[MITEBEX_DataInterfaceField(MITEBEX_Direction.Output,MITEBEX_KeyType.DataField)] 
		long Size
		{
		    get;
		}
    }
}
