/*
 * Gives an object either one data access layer or a string-keyed SortedList of them, kept in key
 * order.
 */
namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IHasSerializatioDeserializationDataSource
	{
		MITEBEX_IDAL Source
		{
			get;
			set;
		}
	}

public interface MITEBEX_IHasSerializatioDeserializationDataSourceList
	{
		System.Collections.Generic.SortedList<string,MITEBEX_IDAL> DataSources
		{
			get;			
		}
	}
}
