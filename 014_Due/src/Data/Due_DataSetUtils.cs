/*
 * Reflection helpers for typed DataSets, plus extension methods that copy DbDataReader results
 * into a DataTable or DataSet. FillAllTables scans the dataset's assembly for table adapter types
 * in a given namespace. It finds each adapter's nested table through a property chosen by naming
 * convention and invokes the adapter's Fill on that table. ToDataTable builds its columns from the
 * first record, and ToDataSet builds them from each result's schema table. Both rename repeated
 * column names through UniqueColumnName and copy values by ordinal position.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.ComponentModel;
using System.Reflection;
using System.Transactions;
using log4net;

namespace Due.Data
{
	public static class Due_DataSetUtils
	{
		#region Private members
		private static readonly ILog _logger = LogManager.GetLogger(typeof(Due_DataSetUtils));
		private const string taTail = "TableAdapter";
		private const string dataTableTail = "DataTable";
		#endregion

		#region Public methods
		///<summary>
		/// Fills a dataset with a set of default TableAdapter/DataTable pairs.
		///</summary>
		///<param name="dataSet">The dataset that will handle the tables.</param>
		///<param name="tableAdaptersNamespace">The namespace that contains the names of the table adpters as a set of component instances.</param>
		///<returns>The associations between table adapters and underlying data tables used to fill up the dataset.</returns>
		public static List<KeyValuePair<Component, DataTable>> FillAllTables(DataSet dataSet, string tableAdaptersNamespace)
		{
			List<KeyValuePair<Component, DataTable>> retVal = new List<KeyValuePair<Component, DataTable>>();

			
			string dataSetNamespace = dataSet.GetType().Namespace;

			if (_logger.IsDebugEnabled) { _logger.DebugFormat("dataSetNamespace={0}", dataSetNamespace); }

			Assembly dataSetAssembly = dataSet.GetType().Assembly;

			if (_logger.IsDebugEnabled) { _logger.DebugFormat("dataSetAssembly = {0}", dataSetAssembly.FullName); }

			Type[] tableAdapterTypes = dataSetAssembly.GetTypes();

			if (_logger.IsDebugEnabled) { _logger.DebugFormat("Found {0} types", tableAdapterTypes.Length); }

			foreach (Type tableAdapterType in tableAdapterTypes)
			{
				// A type qualifies only by exact namespace match, a name ending in TableAdapter
				// and being a Component. Each match is instantiated with its parameterless
				// constructor and filled, in the order GetTypes returns them.
				bool isTableAdapterType = tableAdapterType.Namespace == tableAdaptersNamespace
										  && tableAdapterType.Name.EndsWith(taTail) &&
										  typeof(Component).IsAssignableFrom(tableAdapterType);

				if (isTableAdapterType)
				{
					if (_logger.IsDebugEnabled) { _logger.DebugFormat("Filling using table adapter {0}", tableAdapterType.AssemblyQualifiedName); }

					DataTable dataTable = GetDataTable(dataSet, dataSetAssembly, tableAdapterType);

					Component tableAdapter = (Component)Activator.CreateInstance(tableAdapterType);

					if (_logger.IsDebugEnabled) { _logger.DebugFormat("Created data table adapter {0}", tableAdapter); }

					Type dataTableType = dataTable.GetType();

					MethodInfo fillMethod = GetFillMethod(tableAdapterType, dataTableType);

					Fill(dataTable, tableAdapter, fillMethod);

					retVal.Add(new KeyValuePair<Component, DataTable>(tableAdapter, dataTable));
				}
			}

			return retVal;
		}
		#endregion

		#region Private methods
		private static void Fill(DataTable dataTable, Component dataTableAdapter, MethodInfo dataTableAdapterFillMethod)
		{
			if (_logger.IsDebugEnabled) { _logger.DebugFormat("Filling data table {0}...", dataTable.TableName); }

			// Because Fill is called through reflection, any exception it raises arrives wrapped
			// in a TargetInvocationException.
			dataTableAdapterFillMethod.Invoke(dataTableAdapter, new object[] {dataTable});

			if (_logger.IsDebugEnabled) { _logger.DebugFormat("Filled data table {0}", dataTable.TableName); }
		}

		private static MethodInfo GetFillMethod(Type dataTableAdapterType, Type dataTableType)
		{
			MethodInfo fillMethod = dataTableAdapterType.GetMethod("Fill", new Type[] { dataTableType });

			if (fillMethod == null)
			{
				string errorMessage = string.Format("Cannot find a 'Fill' method inside {0}", dataTableAdapterType.FullName);

				if (_logger.IsErrorEnabled) { _logger.Error(errorMessage); }

				throw new InvalidOperationException(errorMessage);
			}

			if (_logger.IsDebugEnabled) { _logger.DebugFormat("Found fill method {0}", fillMethod.Name); }

			return fillMethod;
		}

		private static DataTable GetDataTable(DataSet dataSet, Assembly cubeDataSetAssembly, Type t)
		{
			// The TableAdapter suffix is stripped to build the nested type name. For adapter
			// OrdersTableAdapter and dataset Shop.MyDataSet, the lookup is
			// Shop.MyDataSet+OrdersDataTable, where + marks a nested class.
			string dataTableSpecificName = t.Name.Substring(0, t.Name.Length - taTail.Length);

			string dataTableComposedFullTypeName = dataSet.GetType().FullName + "+" + dataTableSpecificName + dataTableTail;

			// The lookup is case-sensitive, and with throwOnError set it throws when the type is
			// absent.
			Type dataTableType = cubeDataSetAssembly.GetType(dataTableComposedFullTypeName, true, false);

			if (dataTableType == null)
			{
				string errorMessage = string.Format("Cannot find the data table type {0} inside {1}", dataTableComposedFullTypeName, cubeDataSetAssembly.FullName);

				if (_logger.IsErrorEnabled) { _logger.Error(errorMessage); }

				throw new InvalidOperationException(errorMessage);
			}

			// The dataset property named by the stripped name (Orders in the example) returns the
			// table instance owned by the dataset, so filling it fills the dataset itself.
			PropertyInfo pi = dataSet.GetType().GetProperty(dataTableSpecificName, dataTableType);

			DataTable dataTable = (DataTable)pi.GetValue(dataSet, null);

			return dataTable;
		}

		private static bool IsColumnNameTaken(DataTable table, string name)
		{
			int index = table.Columns.IndexOf(name);
			// IndexOf can also find a column whose name differs only in case, so the exact
			// comparison decides whether this name is really taken.
			return index >= 0 && table.Columns[index].ColumnName == name;
		}

		// A repeated column name gets the first free numeric suffix: a second "Id" becomes "Id1".
		private static string UniqueColumnName(DataTable table, string name)
		{
			string uniqueName = name;
			// n restarts at 1 on every call, so with Id and Id1 already present a third Id becomes
			// Id2.
			for (int n = 1; IsColumnNameTaken(table, uniqueName); n++)
			{
				uniqueName = name + n;
			}
			return uniqueName;
		}

		#endregion

		/// <summary>
		/// Generates a data table out of a data reader
		/// </summary>
		/// <param name="reader"></param>
		/// <returns></returns>
		public static DataTable ToDataTable(this System.Data.Common.DbDataReader reader)
		{
			DataTable retVal = new DataTable();

			bool isFirstCycle = true;

			// Enumerating the reader advances it one record at a time, so it is consumed, and only
			// its current result set is read.
			foreach (var rowAsObj in reader)
			{
				if (rowAsObj != null)
				{
					var row = rowAsObj as System.Data.Common.DbDataRecord;

					// Columns come from the first record only, so an empty reader gives a table
					// with no columns and no rows.
					if (isFirstCycle)
					{
						for (int i = 0; i < row.FieldCount; i++)
						{
							string name = row.GetName(i);

							Type t = row.GetFieldType(i);

							retVal.Columns.Add(new DataColumn(UniqueColumnName(retVal, name), t));
						}
						isFirstCycle = false;
					}

					DataRow newRow = retVal.NewRow();

					for (int i = 0; i < row.FieldCount; i++)
					{
						// Values are copied by ordinal, matching the column order built from the
						// first record; DBNull values are stored as they are.
						newRow[i] = row.GetValue(i);
					}

					retVal.Rows.Add(newRow);
				}
			}
			return retVal;
		} // ToDataTable()

		/// <summary>
		/// Generates a data set from a data reader
		/// </summary>
		/// <param name="reader"></param>
		/// <returns></returns>
		public static DataSet ToDataSet(this System.Data.Common.DbDataReader reader)
		{
			DataSet ds = new DataSet();

			// The do-while handles the current result set before calling NextResult, so the
			// dataset gets one table per result set, in order.
			do
			{
				// Create a New DataTable
				System.Data.DataTable schemaTable = reader.GetSchemaTable();
				DataTable dt = new DataTable();

				// A null schema table means the result returned no records, as with an UPDATE, and
				// that result becomes a one-row RowsAffected table.
				if (schemaTable != null)
				{
					// A query returning records was executed
					for (int i = 0; i < schemaTable.Rows.Count; i++)
					{
						DataRow dataRow = schemaTable.Rows[i];
						string columnName = (string)dataRow["ColumnName"];
						// Add the column definition to the data table
						DataColumn column = new DataColumn(UniqueColumnName(dt, columnName), (Type)dataRow["DataType"]);
						dt.Columns.Add(column);
					}

					ds.Tables.Add(dt);

					// Fill the data table we just created
					while (reader.Read())
					{
						DataRow dataRow = dt.NewRow();
						for (int i = 0; i < reader.FieldCount; i++)
						{
							dataRow[i] = reader.GetValue(i);
						}
						dt.Rows.Add(dataRow);
					}
				}
				else
				{
					// No records were returned
					DataColumn column = new DataColumn("RowsAffected");
					dt.Columns.Add(column);
					ds.Tables.Add(dt);
					DataRow dataRow = dt.NewRow();
					dataRow[0] = reader.RecordsAffected;
					dt.Rows.Add(dataRow);
				}
			}
			while (reader.NextResult());

			return ds;
		} // ToDataSet()
	}
}
