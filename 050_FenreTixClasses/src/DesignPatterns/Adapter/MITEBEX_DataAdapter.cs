/*
 * Turns in-memory data into DataTable and DataSet objects. A sequence of simple values becomes a
 * one-column table. Other types get one column per property marked with
 * MITEBEX_DataInterfaceField, plus string columns for any extended properties their items carry.
 * Dictionaries are converted by building separate key and value tables and joining them side by
 * side row by row. The DataSet methods wrap the table builders and rethrow any failure as
 * MITEBEX_Exception with a numeric code.
 */
using System;
using System.Linq;
using System.Data;
using System.Collections.Generic;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.MetaData;
using System.Reflection;
using FenreTix.Classes.Utils;
namespace FenreTix.Classes.DesignPatterns.Adapter
{
    public class MITEBEX_DataAdapter : MITEBEX_IDataAdapter
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="MITEBEX_DataAdapter"/> class.
        /// </summary>
        public MITEBEX_DataAdapter()
        {
        }
        /// <summary>
        /// Gets the data fields.
        /// </summary>
        /// <param name="tt">The tt.</param>
        public PropertyInfo[] GetDataFields(Type tt)
        {
            List<PropertyInfo> fields = new List<PropertyInfo>();
            PropertyInfo[] pii = MITEBEX_UtilsReflection.GetProperties(tt);
            foreach (PropertyInfo pi in pii)
            {
                // Only properties carrying MITEBEX_DataInterfaceField are kept, in the order
                // GetProperties returns them; that order becomes the column order of complex
                // tables.
                object[] attributes = pi.GetCustomAttributes(typeof(MITEBEX_DataInterfaceField), true);
                if (attributes != null && attributes.Length > 0)
                {
                    fields.Add(pi);
                }
            }
            return fields.ToArray();
        }
        /// <summary>
        /// Gets the data set.
        /// </summary>
        /// <typeparam name="TKey">The type of the key.</typeparam>
        /// <typeparam name="TValue">The type of the value.</typeparam>
        /// <param name="items">The items.</param>
        public DataSet GetDataSet<TKey, TValue>(IEnumerable<KeyValuePair<TKey, TValue>> items)
        {
            try
            {
                Dictionary<TKey, TValue> dictionary = new Dictionary<TKey, TValue>();
                foreach (KeyValuePair<TKey, TValue> pair in items)
                {
                    // Dictionary.Add throws on a repeated key, and a null sequence throws on
                    // enumeration; both surface as MITEBEX_Exception 551.
                    dictionary.Add(pair.Key, pair.Value);
                }
                // This resolves to the Dictionary overload, whose own failures are wrapped as code
                // 552, so such an error arrives as 552 nested inside 551.
                return GetDataSet<TKey, TValue>(dictionary);
            }
            catch (Exception ex)
            {
                throw new MITEBEX_Exception(551L, "Unable to retrieve a dataset for the requested dictionary", ex);
            }
        }

        /// <summary>
        /// Gets the data set.
        /// </summary>
        /// <typeparam name="TKey">The type of the key.</typeparam>
        /// <typeparam name="TValue">The type of the value.</typeparam>
        /// <param name="items">The items.</param>
        public DataSet GetDataSet<TKey, TValue>(Dictionary<TKey, TValue> items)
        {
            try
            {
                DataSet ds = new DataSet("DS");
                DataTable dt = GetDataTable<TKey, TValue>(items);
                ds.Tables.Add(dt);
                return ds;
            }
            catch (Exception ex)
            {
                throw new MITEBEX_Exception(552L, "Unable to retrieve a dataset for the requested dictionary", ex);
            }
        }
        /// <summary>
        /// Gets the data table.
        /// </summary>
        /// <typeparam name="TKey">The type of the key.</typeparam>
        /// <typeparam name="TValue">The type of the value.</typeparam>
        /// <param name="items">The items.</param>
        public DataTable GetDataTable<TKey, TValue>(Dictionary<TKey, TValue> items)
        {
            // A Dictionary enumerates Keys and Values in the same order, so row i of the key table
            // pairs with row i of the value table.
            DataTable dtKeys = GetDataTable<TKey>(items.Keys);
            DataTable dtValues = GetDataTable<TValue>(items.Values);
            DataTable dt = new DataTable("MergeDT");
            // Two string types get plain "key" and "value" columns. Every other pair gets columns
            // prefixed with their source table name, so that key and value columns with the same
            // property name stay distinct.
            if(typeof(TKey)==typeof(string) && typeof(TValue)==typeof(string))
            {
                dt.Columns.Add("key",typeof(string));
                dt.Columns.Add("value",typeof(string));
            }
            else
            {
                foreach (DataColumn column in dtKeys.Columns)
                {
                    dt.Columns.Add(GetFullColumnName(dtKeys, column), column.DataType);
                }
                foreach (DataColumn column in dtValues.Columns)
                {
                    dt.Columns.Add(GetFullColumnName(dtValues, column), column.DataType);
                }
            }
            // Both tables come from the same dictionary, so the key table's row count also bounds
            // the value rows.
            for (int rInd = 0, rTot = dtKeys.Rows.Count; rInd < rTot; rInd++)
            {
                DataRow row = dt.NewRow();
                for (int kInd = 0; kInd < dtKeys.Columns.Count; kInd++)
                {
                    row[kInd] = dtKeys.Rows[rInd][kInd];
                }
                for (int vInd = 0; vInd < dtValues.Columns.Count; vInd++)
                {
                    // Value columns follow all key columns; for example, with one key column and
                    // three value columns, the values land at positions 1, 2 and 3.
                    row[vInd + dtKeys.Columns.Count] = dtValues.Rows[rInd][vInd];
                }
                dt.Rows.Add(row);
            }
            return dt;
        }
        /// <summary>
        /// Gets the name of the full column.
        /// </summary>
        /// <param name="dataTable">The data table.</param>
        /// <param name="column">The column.</param>
        private static string GetFullColumnName(DataTable dataTable, DataColumn column)
        {
            // For example, table "Customer_DT" and column "Name" give "Customer_DT_Name"; for an
            // int key the result is "Int32_DT_Int32".
            return dataTable.TableName + "_" + column.ColumnName;
        }
        /// <summary>
        /// Gets the data set.
        /// </summary>
        /// <param name="items">The items.</param>
        public DataSet GetDataSet<T>(IEnumerable<T> items)
        {
            try
            {
                Type t = typeof(T);
                // The DataSet is named after the item type, for example Customer gives
                // "Customer_DS", and any failure is wrapped as code 553.
                DataSet ds = new DataSet(t.Name + "_DS");
                DataTable dt = GetDataTable<T>(items);
                ds.Tables.Add(dt);
                return ds;
            }
            catch (Exception ex)
            {
                throw new MITEBEX_Exception(553L,"Unable to retrieve a dataset for the requested items", ex);
            }
        }
        /// <summary>
        /// Gets the data table.
        /// </summary>
        /// <param name="items">The items.</param>
        public DataTable GetDataTable<T>(IEnumerable<T> items)
        {
            Type t = typeof(T);
            string dataTableName = GetDataTableName(t);
            DataTable dt = new DataTable(dataTableName);

            // Enums, string, int, long, float, double and bool take the single-column path. Every
            // other type, including decimal and DateTime, takes the complex path, which creates
            // columns only for attributed properties.
            if (t.IsEnum || t == typeof(string) || t == typeof(int) || t == typeof(long) || t == typeof(float) || t == typeof(double) || t == typeof(bool))
            {
                FillDataTable_SimpleType<T>(items, t, dt);
                return dt;
            }
            FillDataTable_ComplexType<T>(items, t, dt);
            return dt;
        }

        /// <summary>
        /// Fills the data table with items of an Enum, String or other simple type.
        /// </summary>
        private static void FillDataTable_SimpleType<T>(IEnumerable<T> items, Type currentType, DataTable table)
        {
            // The only column is named after the type and typed with it; for example a string
            // sequence gives a column "String".
            table.Columns.Add(currentType.Name, currentType);
            foreach (T item in items)
            {
                DataRow row = table.NewRow();
                row[0] = item;
                table.Rows.Add(row);
            }
        }

        /// <summary>
        /// Fills the data table with items of a complex type.
        /// </summary>
        private void FillDataTable_ComplexType<T>(IEnumerable<T> items, Type currentType, DataTable table)
        {
            PropertyInfo[] fields = GetDataFields(currentType);
            foreach (PropertyInfo field in fields)
            {
                // A property whose name is already a column is not added again; its value is still
                // written into that column when rows are filled, after the earlier property's
                // value.
                if (!table.Columns.Contains(field.Name))
                {
                    DataColumn column= table.Columns.Add(field.Name, field.PropertyType);
                    object[] attributes = field.GetCustomAttributes(typeof (MITEBEX_DataInterfaceField), true);
                    if (attributes != null && attributes.Length > 0)
                    {
                        foreach (object attr in attributes)
                        {
                            // Attributes are matched by full type name, and only the first match
                            // is examined. A field whose direction is Out gets a read-only column;
                            // any other direction leaves the column writable.
                            if (attr.GetType().FullName == typeof(MITEBEX_DataInterfaceField).FullName)
                            {
                                MITEBEX_DataInterfaceField att=(MITEBEX_DataInterfaceField) attr;
                                if (att.Direction!=MITEBEX_Direction.Out)
                                    break;
                                column.ReadOnly = true;
                                break;
                            }
                        }
                    }
                }
            }

            #region Fill Data Table
            // Extendability is decided once from T, not per item, and the cast below relies on
            // that.
            bool extendable = MITEBEX_UtilsReflection.IsTypeDerivedFromType(currentType, typeof(MITEBEX_IHasExtendedProperties));
            foreach (T item in items)
            {
                DataRow row = table.NewRow();
                foreach (PropertyInfo field in fields)
                {
                    // A null item makes GetValue throw; called through GetDataSet, this surfaces
                    // as MITEBEX_Exception 553.
                    row[field.Name] = field.GetValue(item, null);
                }
                if (extendable)
                {
                    MITEBEX_IHasExtendedProperties customProperties = (MITEBEX_IHasExtendedProperties)item;
                    foreach (KeyValuePair<string, string> property in customProperties.ExtendedProperties)
                    {
                        // Dots and underscores are removed from the key; for example "a.b_c"
                        // becomes "ExtendedPropertyabc". A column is added the first time a key
                        // appears, so rows added earlier have no value in it.
                        string colName = "ExtendedProperty" + (property.Key.Replace(".", string.Empty).Replace("_", string.Empty));
                        if (!table.Columns.Contains(colName))
                            table.Columns.Add(colName, typeof(string));
                        row[colName] = property.Value;
                    }
                }
                table.Rows.Add(row);
            }
            #endregion
        }

        /// <summary>
        /// Gets the name of the data table for the given type.
        /// </summary>
        private static string GetDataTableName(Type currentType)
        {
            // For example, Customer gives "Customer_DT".
            return currentType.Name + "_DT";
        }
    }
}
