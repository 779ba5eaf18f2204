/*
 * Manages fidelity cards in the database and the settings for the document that follows a card's
 * creation. Each setting is read once through GetSimpleSetting with a fallback value and then
 * cached. Collaborating managers come from Due_ManagersPool: the comanda manager, documents
 * manager and DAL are cached in static fields, the spooler per instance, and the connection
 * manager is fetched again on every access. Exists and GetRemainingCredit both run the stored
 * procedure oman.GetFidelityByCode for a card code. CreateFidelity calls Exists first and refuses
 * a duplicate code, then runs oman.CreateFidelity on its own new connection.
 */
using System;
using System.Data;
using Due.Data;
using Due.EasyPos.Documenti;
using Due.EasyPos.PrinterServer;
using Due.Globalization;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors;
using Due.Security;
using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core;

namespace Due.Fidelity
{
	/// <summary>
	/// Manages fidelity cards and the settings of the documents created for them.
	/// </summary>
	public sealed class Due_FidelityManager : Due_BaseManager
	{
		// Private Variables

		// Implicit Properties
		private Due_PrinterServerMessagesSpooler		_lazyServerMessagesSpooler;
		/// <summary>
		/// A null value means the setting has not been read yet. Once filled, the value stays for
		/// the life of this instance, so later changes to the setting are not seen by it.
		/// </summary>
		private Nullable<bool> _lazyCreateDocumentAfterFidelityCreation;
		private Nullable<int> _lazyDocumentIDToCreateAfterFidelityCreation;
		private Nullable<int> _lazyRoomIDForDocumentCreatedAfterFidelityCreation;
		private Nullable<int> _lazyTableIDForDocumentCreatedAfterFidelityCreation;

		/// <summary>
		/// These are static, so the first instance that resolves a manager shares it with every
		/// other instance of this class.
		/// </summary>
		private static Due_OrderManComandaManager			_lazyComandaManager;
		private static Due_OrderManDocumentsManager		_lazyDocumentManager;

		/// <summary>
		/// Null marks "not loaded" here too. If GetSimpleSetting ever returned null, the next get
		/// would read the setting again.
		/// </summary>
		private string _lazyDishCodeForDocumentAfterFidelityCreation;
		private static Due_OrderManDAL _lazyDAL;

		#region Fidelity documents settings

		protected Due_OrderManDocumentsManager DocumentsManager
		{
			get
			{
				if (_lazyDocumentManager == null)
				{
					_lazyDocumentManager = Due_ManagersPool.GetManager<Due_OrderManDocumentsManager>();
				}

				return _lazyDocumentManager;
			}
		}

		public int DocumentIDToCreateAfterFidelityCreation
		{
			get
			{
				if (_lazyDocumentIDToCreateAfterFidelityCreation == null)
				{
					// The value 2 is passed as the fallback when the setting is absent.
					// DocumentTypeToCreateAfterFidelityCreation looks up a type with this ID.
					_lazyDocumentIDToCreateAfterFidelityCreation = GetSimpleSetting<int>("DocumentIDToCreateAfterFidelityCreation", 2);
				}

				return _lazyDocumentIDToCreateAfterFidelityCreation.Value;
			}
		}

		public int RoomIDForDocumentCreatedAfterFidelityCreation
		{
			get
			{
				if (_lazyRoomIDForDocumentCreatedAfterFidelityCreation == null)
				{
					// DEFAULT TO 1
					_lazyRoomIDForDocumentCreatedAfterFidelityCreation = GetSimpleSetting<int>("RoomIDForDocumentCreatedAfterFidelityCreation", 1);
				}

				return _lazyRoomIDForDocumentCreatedAfterFidelityCreation.Value;
			}
		}


		public string DishCodeForDocumentAfterFidelityCreation
		{
			get
			{
				if (_lazyDishCodeForDocumentAfterFidelityCreation == null)
				{ 
				_lazyDishCodeForDocumentAfterFidelityCreation = GetSimpleSetting<string>("DishCodeForDocumentAfterFidelityCreation", "FIDCARD");
				}

				return _lazyDishCodeForDocumentAfterFidelityCreation;
			}
		}

		public int TableIDForDocumentCreatedAfterFidelityCreation
		{
			get
			{
				if (_lazyTableIDForDocumentCreatedAfterFidelityCreation == null)
				{
					// The value -1 is passed as the fallback for this setting.
					_lazyTableIDForDocumentCreatedAfterFidelityCreation = GetSimpleSetting<int>("TableIDForDocumentCreatedAfterFidelityCreation", -1);
				}

				return _lazyTableIDForDocumentCreatedAfterFidelityCreation.Value;
			}
		}

		public Due_DocumentType DocumentTypeToCreateAfterFidelityCreation
		{
			get
			{
				// The getter throws InvalidOperationException when the pool yields no documents
				// manager.
				if (DocumentsManager == null)
				{
					throw new InvalidOperationException(string.Format("Cannot get the document type for ID '{0}', since a documents manager is not available", DocumentIDToCreateAfterFidelityCreation));
				}

				// This is a linear search that returns the first type whose ID matches. For
				// example, a setting value of 2 returns the first DocumentTypes entry with ID 2.
				// If no entry matches, it throws Due_OrderManException rather than returning null.
				foreach (Due_DocumentType type in DocumentsManager.DocumentTypes)
				{
					if (type.ID == DocumentIDToCreateAfterFidelityCreation)
					{
						return type;
					}
				}

				throw new Due_OrderManException(string.Format("Cannot get document type. Unsupported document ID '{0}'", DocumentIDToCreateAfterFidelityCreation));
			}
		}
		#endregion

		private bool CreateDocumentAfterFidelityCreation
		{
			get
			{
				if (_lazyCreateDocumentAfterFidelityCreation == null)
				{
					// The value true is passed as the fallback, so the document step counts as
					// enabled unless the setting says otherwise.
					_lazyCreateDocumentAfterFidelityCreation = GetSimpleSetting<bool>("CreateDocumentAfterFidelityCreation", true);
				}

				return _lazyCreateDocumentAfterFidelityCreation.Value;
			}
		}

		#region Accessors

		public Due_OrderManComandaManager ComandaManager
		{
			get
			{
				if (_lazyComandaManager == null)
				{
					_lazyComandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
				}

				return _lazyComandaManager;
			}
		}


		protected Due_PrinterServerMessagesSpooler ServerMessagesSpooler
		{
			get
			{
				// Init lazy
				if (_lazyServerMessagesSpooler == null)
				{
					_lazyServerMessagesSpooler = Due_ManagersPool.GetManager<Due_PrinterServerMessagesSpooler>();
				}

				return _lazyServerMessagesSpooler;
			}
		}


		public Due_OrderManDAL DAL
		{
			get
			{
				// Init lazy
				if (_lazyDAL == null)
				{
					_lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
				}

				return _lazyDAL;
			}
		}
		public Due_ConnectionManager ConnectionManager
		{
			get
			{
				// This value is not cached. Each access asks the pool again, and each database
				// method below calls GetNewConnection on the result.
				return Due_ManagersPool.GetManager<Due_ConnectionManager>();
			}
		}

		#endregion // Accessors

		#region methods

		/// <summary>
		/// Returns true when the procedure yields at least one row for the code and false when it
		/// yields none.
		/// </summary>
		public bool Exists(string cardCode)
		{
			IDbCommand command = ConnectionManager.GetNewConnection().CreateCommand();

			command.CommandText = "oman.GetFidelityByCode";
			// ADO.NET measures CommandTimeout in seconds, so this allows up to an hour.
			command.CommandTimeout = 3600;
			command.CommandType = CommandType.StoredProcedure;

			Due_DbUtils.AddParameter<string>(command, "@CodiceTessera", cardCode,
				System.Data.DbType.String, System.Data.ParameterDirection.Input);

			IDataReader reader = null;
			bool ret;
			try
			{
				command.Connection.Open();

				reader = command.ExecuteReader();

				ret = reader.Read();
			}
			finally
			{
				// The connection is disposed in finally, so it is released even when Open or
				// ExecuteReader throws. The exception then propagates, and ret is never returned
				// unassigned.
				command.Connection.Dispose();
			}
			

			return ret;
		}


		/// <summary>
		/// Reads TotaleImporto from the first row the procedure returns.
		/// </summary>
		public decimal GetRemainingCredit(string cardCode)
		{
			IDbCommand command = ConnectionManager.GetNewConnection().CreateCommand();

			command.CommandText = "oman.GetFidelityByCode";
			command.CommandTimeout = 3600;
			command.CommandType = CommandType.StoredProcedure;

			Due_DbUtils.AddParameter<string>(command, "@CodiceTessera", cardCode,
				System.Data.DbType.String, System.Data.ParameterDirection.Input);

			IDataReader reader = null;

			try
			{
				command.Connection.Open();
				
				reader = command.ExecuteReader();

				// Prelievo l'importo
				bool ret = reader.Read();
				if (!ret)
				{
					// An unknown code is reported as ArgumentException, not as a zero credit.
					throw new ArgumentException("Fidelity card with code '" + cardCode + "' doesn't exists");
				}

				// The value 0 is passed as the fallback for the column's value.
				decimal currentCredit = Due_MathUtils.ToDecimalNotNullable(reader["TotaleImporto"], 0);

				return currentCredit;
			}
			finally
			{
				command.Connection.Dispose();
			}
		}

		/// <summary>
		/// Creates a fidelity card with its starting credit; returns the ID of the new card.
		/// </summary>
		public int CreateFidelity(Due_OrderManDevice device, int cardTemplateId, int clientId, string cardCode, DateTime validFrom, DateTime validTo,
			double discountPercentage, double credit, bool enabled, DateTime creationDate, string createdBy)
		{
			// Exists opens and disposes its own connection before the connection for the insert is
			// created.
			if (Exists(cardCode))
			{
				throw new Due_OrderManException("Fidelity card with code '" + cardCode + "' already exists");
			}

			IDbCommand command = ConnectionManager.GetNewConnection().CreateCommand();

			command.CommandText = "oman.CreateFidelity";
			command.CommandTimeout = 3600;
			command.CommandType = CommandType.StoredProcedure;

			Due_DbUtils.AddParameter<int>(command, "@IdModelloTessera", cardTemplateId, DbType.Int32, ParameterDirection.Input);
			Due_DbUtils.AddParameter<int>(command, "@IdCliente", clientId, DbType.Int32, ParameterDirection.Input);
			Due_DbUtils.AddParameter<string>(command, "@CodiceTessera", cardCode, DbType.String, ParameterDirection.Input);
			Due_DbUtils.AddParameter<DateTime>(command, "@ValidaDal", validFrom, DbType.DateTime, ParameterDirection.Input);
			Due_DbUtils.AddParameter<DateTime>(command, "@ValidaAl", validTo, DbType.DateTime, ParameterDirection.Input);
			// The discount and the starting credit travel as doubles, while GetRemainingCredit
			// reads the credit back as a decimal.
			Due_DbUtils.AddParameter<double>(command, "@PercentualeSconto", discountPercentage, DbType.Double, ParameterDirection.Input);
			Due_DbUtils.AddParameter<double>(command, "@TotaleImporto", credit, DbType.Double, ParameterDirection.Input);
			Due_DbUtils.AddParameter<bool>(command, "@Abilitata", enabled, DbType.Boolean, ParameterDirection.Input);
			Due_DbUtils.AddParameter<DateTime>(command, "@DataCreazione", creationDate, DbType.DateTime, ParameterDirection.Input);
			Due_DbUtils.AddParameter<string>(command, "@CreataDa", createdBy, DbType.String, ParameterDirection.Input);

			try
			{
				command.Connection.Open();
				// ExecuteScalar returns the first column of the first row. That value is converted
				// to int, with -1 passed as the fallback, and returned as the new card's ID.
				return Due_MathUtils.ToInt32NotNullable(command.ExecuteScalar(), -1);
			}
			finally
			{
				command.Connection.Dispose();
			}
		}
		#endregion
	} // EOC

} // EON
