using System.Collections.Generic;
using System.Data;
using System.Reflection;

namespace DataLog;

/// <summary>
/// Loads a query's items into an existing table (the ObjectShredder pattern of the LINQ to DataSet
/// documentation), lining each item up with the row of its key.
/// </summary>
public static class CustomLINQtoDataSetMethods
{
    /// <summary>
    /// The first property of T is the key: it fills the table's primary-key column (column 0 when
    /// there is no key). Every other property fills the column of its name, added at the end when
    /// missing. An item whose key is already in the table updates that row and keeps its other
    /// values; a new key adds a row.
    /// </summary>
    public static DataTable CopyToDataTable<T>(this IEnumerable<T> source, DataTable table, LoadOption options)
    {
        PropertyInfo[] properties = typeof(T).GetProperties();
        int[] ordinals = new int[properties.Length];
        ordinals[0] = table.PrimaryKey.Length > 0 ? table.PrimaryKey[0].Ordinal : 0;
        for (int p = 1; p < properties.Length; p++)
        {
            DataColumn column = table.Columns[properties[p].Name] ?? table.Columns.Add(properties[p].Name, properties[p].PropertyType);
            ordinals[p] = column.Ordinal;
        }
        table.BeginLoadData();
        foreach (T item in source)
        {
            object key = properties[0].GetValue(item, null);
            DataRow existing = table.PrimaryKey.Length > 0 ? table.Rows.Find(key) : null;
            object[] values = existing != null ? existing.ItemArray : new object[table.Columns.Count];
            for (int p = 0; p < properties.Length; p++)
                values[ordinals[p]] = properties[p].GetValue(item, null);
            table.LoadDataRow(values, options);
        }
        table.EndLoadData();
        return table;
    }
}
