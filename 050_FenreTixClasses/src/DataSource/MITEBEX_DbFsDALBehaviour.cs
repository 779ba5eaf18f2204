/*
 * Holds the switches MITEBEX_DBFolderDAL reads to choose stores. For each of loading, saving and
 * deleting there is one enable flag per store, plus a precedence that fixes which store is tried
 * first. Both constructors end in Reset.
 */
using System;
using System.Runtime.Serialization;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.DataSource
{
	[Serializable]
	public class MITEBEX_DbFsDALBehaviour : MITEBEX_IResettable
	{
		public MITEBEX_DbFsDALBehaviour()
		{
			Reset();
		}

		/// <summary>
		/// Delegates to the parameterless constructor, so it reads nothing from info and yields the
		/// Reset defaults.
		/// </summary>
		protected MITEBEX_DbFsDALBehaviour(SerializationInfo info, StreamingContext context) : this() { }

		#region parametri esecuzione DataLoad

		public Boolean IsDataLoadingFromDbEnabled { get; set; }

		public Boolean IsDataSavingToDbEnabled { get; set; }

		public Boolean IsDataDeletingToDbEnabled { get; set; }

		public Boolean IsDataLoadingFromFsEnabled { get; set; }

		public Boolean IsDataSavingToFsEnabled { get; set; }

		public Boolean IsDataDeletingToFsEnabled { get; set; }

		public MITEBEX_DbFsPrecedence DataSavingPrecedence { get; set; }
		public MITEBEX_DbFsPrecedence DataLoadingPrecedence { get; set; }
		public MITEBEX_DbFsPrecedence DataDeletingPrecedence { get; set; }

		/// <summary>
		/// Defaults: both stores enabled for every operation, with the database first.
		/// </summary>
		public void Reset()
		{
			IsDataLoadingFromDbEnabled = true;
			IsDataLoadingFromFsEnabled = true;
			DataLoadingPrecedence = MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs;

			IsDataSavingToDbEnabled = true;
			IsDataSavingToFsEnabled = true;
			DataSavingPrecedence = MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs;

			IsDataDeletingToDbEnabled = true;
			IsDataDeletingToFsEnabled = true;
			DataDeletingPrecedence = MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs;
		}

		#endregion
	}
}
