/*
 * Fills every table of a typed dataset by finding its table adapters through reflection, and
 * copies data readers into plain tables or datasets. FillAllTables scans the dataset's own
 * assembly for Component types in the given namespace whose names end in "TableAdapter". For each
 * one it maps the adapter name to the dataset's nested data table type and property, creates the
 * adapter, finds its Fill overload for that table type and invokes it. The adapters are returned
 * paired with the tables they filled, so callers can keep them for binding. ToDataTable and
 * ToDataSet build untyped tables from a reader's records or its schema.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Reflection;

using Due.Utils;

namespace Due.Data
{
	/// <summary>
	/// Utility per l'accesso ai data set
	/// </summary>
	public static class Due_DataSetUtils
	{
		#region Constants

		/// <summary>
		/// Coda dei nomi delle table adapters
		/// </summary>
		private const string taTail = "TableAdapter";

		/// <summary>
		/// Tail del nome del tipo delle data table
		/// </summary>
		private const string dataTableTail = "DataTable";

		#endregion

		#region Variables

		private static readonly log4net.ILog _logger = log4net.LogManager.GetLogger(typeof(Due_DataSetUtils));

		#endregion

		#region Methods

		/// <summary>
		/// Effettua il fill di tutte le TableAdapter dentro <paramref name="dataSet"/>,
		/// passando in una lista di coppie table-adapter/data-table, tramite un meccanismo di reflection.
		/// Occorrerà poi effettuare il binding ai dataset.
		/// </summary>
		public static List<KeyValuePair<Component, DataTable>> FillAllTables(DataSet dataSet, string tableAdaptersNamespace)
		{
			List<KeyValuePair<Component, DataTable>> ret = new List<KeyValuePair<Component, DataTable>>();

			string dataSetNamespace = dataSet.GetType().Namespace;

			if (_logger.IsDebugEnabled)
			{
				_logger.DebugFormat("dataSetNamespace={0}", dataSetNamespace);
			}

			Assembly dataSetAssembly = dataSet.GetType().Assembly;

			if (_logger.IsDebugEnabled)
			{
				_logger.DebugFormat("dataSetAssembly = {0}", dataSetAssembly.FullName);
			}

			// Only types in the dataset's own assembly are considered, so adapters defined in
			// another assembly are never found.
			Type[] types = dataSetAssembly.GetTypes();

			if (_logger.IsDebugEnabled)
			{
				_logger.DebugFormat("Found {0} types", types.Length);
			}

			foreach (Type t in types)
			{
				// All three tests must hold: exact namespace match, the "TableAdapter" suffix, and
				// derivation from Component. Tables are filled in the order GetTypes returns the
				// types.
				if (t.Namespace == tableAdaptersNamespace
					&& t.Name.EndsWith(taTail)
					&& typeof(Component).IsAssignableFrom(t))
				{
					if (_logger.IsDebugEnabled)
					{
						_logger.DebugFormat("Filling using table adapter {0}", t.AssemblyQualifiedName);
					}

					//individuo la datatable relativa alla table adapter
					DataTable dataTable = GetDataTable(dataSet, dataSetAssembly, t);

					//crea la table adapter
					Component tableAdapter = (Component)Activator.CreateInstance(t);

					if (_logger.IsDebugEnabled)
					{
						_logger.DebugFormat("Created data table adapter {0}", tableAdapter);
					}

					//ricava il metodo 'Fill' relativo alla table adapter
					Type dataTableType = dataTable.GetType();
					// The overload must take exactly this data table type. If an adapter has none,
					// the InvalidOperationException ends the whole loop, while tables filled
					// before it stay filled.
					var fillMethod = GetFillMethod(t, dataTableType);

					//scarica i dati della DataTable
					Fill(dataTable, tableAdapter, fillMethod);

					// The same adapter instance that filled the table is returned with it, so
					// later updates can go through it.
					ret.Add(new KeyValuePair<Component, DataTable>(tableAdapter, dataTable));
				}
			}

			return ret;
		}

		/// <summary>
		/// Scarica i dati dentro <paramref name="dataTable"/> passandola al '
		/// Fill' method di <paramref name="dataTableAdapter"/>
		/// </summary>
		private static void Fill(DataTable dataTable, Component dataTableAdapter, MethodInfo dataTableAdapterFillMethod)
		{
			if (_logger.IsDebugEnabled)
			{
				_logger.DebugFormat("Filling data table {0}...", dataTable.TableName);
			}

			// The table is the only argument. An exception thrown inside Fill reaches the caller
			// wrapped in a TargetInvocationException.
			dataTableAdapterFillMethod.Invoke(dataTableAdapter, new object[] { dataTable });

			if (_logger.IsDebugEnabled)
			{
				_logger.DebugFormat("Filled data table {0}", dataTable.TableName);
			}
		}

		/// <summary>
		/// Derive the 'Fill' method of <paramref name="dataTableAdapterType"/> that takes a <paramref name="dataTableType"/>
		/// </summary>
		private static MethodInfo GetFillMethod(Type dataTableAdapterType, Type dataTableType)
		{
			//recupera il metodo 'Fill'
			MethodInfo fill = dataTableAdapterType.GetMethod("Fill", new Type[] { dataTableType });

			if (fill == null)
			{
				string msg = string.Format("Cannot find a 'Fill' method inside {0}", dataTableType.FullName);

				if (_logger.IsErrorEnabled)
				{
					_logger.Error(msg);
				}

				throw new InvalidOperationException(msg);
			}

			if (_logger.IsDebugEnabled)
			{
				_logger.DebugFormat("Found fill method {0}", fill.Name);
			}

			return fill;
		}

		/// <summary>
		/// Ricava il DataTable corretto per il TableAdapter <paramref name="t"/> partendo
		/// dal dataset <paramref name="dataSet"/> 
		/// </summary>
		private static DataTable GetDataTable(DataSet dataSet, Assembly cubeDataSetAssembly, Type t)
		{
			//ricava il nome del data table
			string dataTableName = t.Name.Substring(0, t.Name.Length - taTail.Length);
			// Typed dataset tables are nested types, hence the "+". For example, dataset type
			// "Ns.Shop" with adapter "OrdersTableAdapter" gives "Ns.Shop+OrdersDataTable".
			string dataTableQualifiedName = dataSet.GetType().FullName + "+" + dataTableName + dataTableTail;

			//ricava il tipo della DataTable
			Type dataTableType = cubeDataSetAssembly.GetType(dataTableQualifiedName, true);

			if (dataTableType == null)
			{
				string msg = string.Format("Cannot find the data table type {0} inside {1}", dataTableQualifiedName, cubeDataSetAssembly.FullName);

				if (_logger.IsErrorEnabled)
				{
					_logger.Error(msg);
				}

				throw new InvalidOperationException(msg);
			}
			//risale alla DataTable della DataSet corrente
			PropertyInfo pi = dataSet.GetType().GetProperty(dataTableName, dataTableType);

			// The property named after the table returns the dataset's own table instance, so the
			// fill lands inside dataSet itself and not in a copy.
			DataTable ret = (DataTable)pi.GetValue(dataSet, null);

			return ret;
		}

		private static bool IsColumnNameTaken(DataTable table, string name)
		{
			int index = table.Columns.IndexOf(name);
			return index >= 0 && table.Columns[index].ColumnName == name;
		}

		// A repeated column name gets the first free numeric suffix: a second "Id" becomes "Id1".
		private static string UniqueColumnName(DataTable table, string name)
		{
			string uniqueName = name;
			for (int n = 1; IsColumnNameTaken(table, uniqueName); n++)
			{
				uniqueName = name + n;
			}
			return uniqueName;
		}

		/// <summary>
		/// Ricava una '<see cref="DataTable"/>' dal <paramref name="reader"/>
		/// </summary>
		public static DataTable ToDataTable(DbDataReader reader)
		{
			// Columns are taken from the first non-null record, using its field names and types,
			// and every later record must have the same shape. An empty reader gives a table with
			// no columns.
			DataTable ret = new DataTable();

			bool addColumns = true;
			foreach (object item in reader)
			{
				if (item != null)
				{
					DbDataRecord elm = item as DbDataRecord;

					if (addColumns)
					{
						for (int i = 0;
							i < elm.FieldCount;
							i++)
						{
							string colName = UniqueColumnName(ret, elm.GetName(i));
							Type colType = elm.GetFieldType(i);

							ret.Columns.Add(new DataColumn(colName, colType));
						}
						// This flag ensures the columns are added once, before the first row.
						addColumns = false;
					}

					DataRow row = ret.NewRow();

					for (int i = 0;
						i < elm.FieldCount;
						i++)
					{
						// Values are copied by ordinal, so the column order matches the record's
						// field order.
						row[i] = elm.GetValue(i);
					}

					ret.Rows.Add(row);
				}
			}

			return ret;
		}

		/// <summary>
		/// Walks every result set with NextResult and adds one table per result. A result with a
		/// schema gets columns from the ColumnName and DataType schema rows, followed by all of its
		/// rows. A result without a schema becomes a one-cell "RowsAffected" table.
		/// </summary>
		public static DataSet ToDataSet(DbDataReader reader)
		{
			DataSet ret = new DataSet();

			// A do-while is used so the result that is already current when the reader is passed
			// in is processed before NextResult moves on.
			do
			{
				DataTable schemaTable = reader.GetSchemaTable();

				DataTable dataTable = new DataTable();

				if (schemaTable != null)
				{
					for (int i = 0; i < schemaTable.Rows.Count; i++)
					{
						DataRow dataRow = schemaTable.Rows[i];
						// Columns are added in schema row order, which matches the reader ordinals
						// used below. A repeated column name gets a numeric suffix.
						string columnName = UniqueColumnName(dataTable, (string)dataRow["ColumnName"]);

						DataColumn column = new DataColumn(columnName, (Type)dataRow["DataType"]);

						dataTable.Columns.Add(column);
					}

					ret.Tables.Add(dataTable);

					while (reader.Read())
					{
						DataRow dataRow = dataTable.NewRow();

						for (int i = 0; i < reader.FieldCount; i++)
						{
							dataRow[i] = reader.GetValue(i);
						}

						dataTable.Rows.Add(dataRow);
					}
				}
				else
				{
					DataColumn column = new DataColumn("RowsAffected");
					dataTable.Columns.Add(column);
					ret.Tables.Add(dataTable);
					DataRow dataRow = dataTable.NewRow();
					// The cell holds the reader's RecordsAffected count for a statement that
					// returned no rows.
					dataRow[0] = reader.RecordsAffected;
					dataTable.Rows.Add(dataRow);
				}
			} while (reader.NextResult());
			return ret;
		}

		#endregion
	}
}
