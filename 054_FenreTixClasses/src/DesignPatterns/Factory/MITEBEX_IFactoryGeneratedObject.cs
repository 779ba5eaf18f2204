/*
 * Bundles everything an object made by a factory must support. That includes code and code string,
 * extended properties and metadata, XML serialization, initialization from a code, and loading,
 * saving and deleting through a data access layer. It also links back to its creating factory and
 * to a parent item handler.
 */
using System.Xml.Serialization;

using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.DesignPatterns.Provider;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DesignPatterns.Factory {    
public interface MITEBEX_IFactoryGeneratedObject : MITEBEX_IXmlSerializableDeserializable,MITEBEX_IHasExtendedProperties,MITEBEX_IHasExtendedMetadata,MITEBEX_IHasCode,MITEBEX_IHasCode<MITEBEX_ICode>,MITEBEX_IHasCodeString,MITEBEX_IDataSourceSerializable,MITEBEX_IDataSourceDeserializable,MITEBEX_IDataSourceDeletable,MITEBEX_Initialize<MITEBEX_ICode>,MITEBEX_ISave,MITEBEX_IDelete
	{
		MITEBEX_IItemHandler ParentItemHandler
		{
			get;set;
		}
		MITEBEX_IAbstractFactory CreatorFactory
		{
			get;
		}
		
	    }
}
