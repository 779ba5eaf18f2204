/*
 * Turns collections into ADO.NET DataTables and DataSets, with overloads for plain sequences,
 * key/value sequences and dictionaries. GetDataFields returns, by reflection, the properties of a
 * type that it treats as data fields.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Reflection;

namespace FenreTix.Classes.DesignPatterns.Adapter {    
public interface MITEBEX_IDataAdapter
    {
        PropertyInfo[] GetDataFields(Type tt);
        DataSet GetDataSet<T>(IEnumerable<T> items);
        DataSet GetDataSet<TKey,TValue>(IEnumerable<KeyValuePair<TKey,TValue>> items);
        DataSet GetDataSet<TKey, TValue>(Dictionary<TKey, TValue> items);
        DataTable GetDataTable<T>(IEnumerable<T> items);
        DataTable GetDataTable<TKey, TValue>(Dictionary<TKey, TValue> items);
    }
}
