/*
 * LINQ to SQL entity of the web-updates queue dbo.tabWeb_Aggiornamenti (one row per change to carry to the shop).
 */
namespace CalvaViaUploader
{
	using System;
	using System.Data.Linq.Mapping;

	[Table(Name="dbo.tabWeb_Aggiornamenti")]
	public partial class tabWeb_Aggiornamenti
	{
		[Column(DbType="Int NOT NULL IDENTITY", IsPrimaryKey=true, IsDbGenerated=true)]
		public int id { get; set; }

		[Column(DbType="Int NOT NULL")]
		public int idTipoDato { get; set; }

		[Column(DbType="Int NOT NULL")]
		public int idTipoOperazione { get; set; }

		[Column(DbType="NVarChar(50)")]
		public string Codice1 { get; set; }

		[Column(DbType="NVarChar(50)")]
		public string Codice2 { get; set; }

		[Column(DbType="NVarChar(255)")]
		public string Descrizione { get; set; }

		[Column(DbType="Bit NOT NULL")]
		public bool ChangedIMG { get; set; }

		[Column(DbType="Bit NOT NULL")]
		public bool Processato { get; set; }
	}
}
