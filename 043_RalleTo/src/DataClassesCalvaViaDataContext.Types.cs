/*
 * The entity and result classes that DataClassesCalvaViaDataContext names: the two tables of periodic orders
 * (prestashop_interface.setOrdiniPeriodicita / setDettaglioOrdiniPeriodicita write them) and the rows that the
 * get* stored procedures return.
 */
namespace RalleTo
{
	using System;
	using System.Data.Linq.Mapping;

	[Table(Name="dbo.tabOrdini_Periodicita")]
	public partial class tabOrdini_Periodicita
	{
		[Column(DbType="BigInt NOT NULL", IsPrimaryKey=true, IsDbGenerated=true)]
		public long ID { get; set; }

		[Column(DbType="Int")]
		public Nullable<int> IdTestataOrdine { get; set; }

		[Column(DbType="Bit")] public Nullable<bool> isFestivo { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isLunedi { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isMartedi { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isMercoledi { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isGiovedi { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isVenerdi { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isSabato { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isDomenica { get; set; }

		[Column(DbType="NVarChar(255)")]
		public string UtenteUltimoAccesso { get; set; }

		[Column(DbType="Int")] public Nullable<int> idGiroPertinenza { get; set; }
		[Column(DbType="Int")] public Nullable<int> idTipoDocumentoStampa { get; set; }
		[Column(DbType="Int")] public Nullable<int> idFasciaInfornata { get; set; }
	}

	[Table(Name="dbo.tabDettaglioOrdini_Periodicita")]
	public partial class tabDettaglioOrdini_Periodicita
	{
		[Column(DbType="BigInt NOT NULL", IsPrimaryKey=true, IsDbGenerated=true)]
		public long ID { get; set; }

		[Column(DbType="Int")] public Nullable<int> IdTestataOrdine { get; set; }
		[Column(DbType="Int")] public Nullable<int> idDettaglioOrdine { get; set; }

		[Column(DbType="Bit")] public Nullable<bool> isFestivo { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isLunedi { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isMartedi { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isMercoledi { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isGiovedi { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isVenerdi { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isSabato { get; set; }
		[Column(DbType="Bit")] public Nullable<bool> isDomenica { get; set; }

		[Column(DbType="Int")] public Nullable<int> idFasciaInfornata { get; set; }

		[Column(DbType="NVarChar(255)")]
		public string UtenteUltimoAccesso { get; set; }
	}

	public partial class getCorriereResult
	{
		[Column(DbType="Int NOT NULL")]
		public int ID { get; set; }

		[Column(DbType="NVarChar(100)")]
		public string Nome { get; set; }
	}

	public partial class getTipologiaPagamentoResult
	{
		[Column(DbType="Int NOT NULL")]
		public int ID { get; set; }

		[Column(DbType="NVarChar(50)")]
		public string Descrizione { get; set; }
	}

	public partial class getDettaglioSpeseTrasportoOrdineClienteResult
	{
		[Column(DbType="Int NOT NULL")]
		public int IdRiga { get; set; }

		[Column(DbType="Int")]
		public Nullable<int> IdOrdine { get; set; }

		[Column(DbType="NVarChar(4000)")]
		public string Descrizione { get; set; }

		[Column(DbType="Float")]
		public Nullable<double> Prezzo { get; set; }
	}
}
