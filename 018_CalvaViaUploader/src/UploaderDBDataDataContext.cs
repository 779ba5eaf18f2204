/*
 * Gives LINQ to SQL access to the web-updates table, connecting with the settings' connection
 * string unless a connection is supplied.
 */
namespace CalvaViaUploader
{
	using System.Data.Linq;
	using System.Data.Linq.Mapping;
	using System.Data;
	using System.Linq.Expressions;

	[global::System.Data.Linq.Mapping.DatabaseAttribute(Name="DD_LORLATIA")]
	public partial class UploaderDBDataDataContext : System.Data.Linq.DataContext
	{
		
		/// <summary>
		/// Static, so all instances share one attribute-based mapping.
		/// </summary>
		private static System.Data.Linq.Mapping.MappingSource mappingSource = new AttributeMappingSource();
		
		/// <summary>
		/// Without an implementation elsewhere in the partial class, the compiler drops every call
		/// to this hook.
		/// </summary>
		partial void OnCreated();
		
		public UploaderDBDataDataContext() : 
				base(global::CalvaViaUploader.Properties.Settings.Default.DD_LORLATIAConnectionString, mappingSource)
		{
			OnCreated();
		}
		
		public UploaderDBDataDataContext(string connection) : 
				base(connection, mappingSource)
		{
			OnCreated();
		}
		
		public UploaderDBDataDataContext(System.Data.IDbConnection connection) : 
				base(connection, mappingSource)
		{
			OnCreated();
		}
		
		/// <summary>
		/// The parameter hides the static field, so the caller's mapping source is used instead of
		/// the shared one.
		/// </summary>
		public UploaderDBDataDataContext(string connection, System.Data.Linq.Mapping.MappingSource mappingSource) : 
				base(connection, mappingSource)
		{
			OnCreated();
		}
		
		public UploaderDBDataDataContext(System.Data.IDbConnection connection, System.Data.Linq.Mapping.MappingSource mappingSource) : 
				base(connection, mappingSource)
		{
			OnCreated();
		}
		
		public System.Data.Linq.Table<tabWeb_Aggiornamenti> tabWeb_Aggiornamenti
		{
			get
			{
				// Queries on this table run as SQL over this context's connection when enumerated.
				return this.GetTable<tabWeb_Aggiornamenti>();
			}
		}
	}
}
