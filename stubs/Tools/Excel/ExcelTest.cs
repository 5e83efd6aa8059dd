// Stand-in for the Tools library's Excel reader (Tools.Excel.ExcelTest), handing on to ExcelDataReader.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using ExcelDataReader;

namespace Tools.Excel
{
    public static partial class ExcelTest
    {
        /// <summary>
        /// Reads the first sheet of an .xls or .xlsx file: the first row names the columns, and each column
        /// takes the type of its cells when they all share one (else text). Blank rows are skipped.
        /// </summary>
        public static DataTable Excel_To_DataTableTyped(MemoryStream stream)
        {
            var rows = new List<object[]>();
            string[] names = null;
            using (var reader = ExcelReaderFactory.CreateReader(stream))
            {
                while (reader.Read())
                {
                    var values = new object[reader.FieldCount];
                    for (int i = 0; i < values.Length; i++) values[i] = reader.GetValue(i);
                    if (names == null)
                    {
                        names = new string[values.Length];
                        for (int i = 0; i < values.Length; i++)
                            names[i] = Convert.ToString(values[i])?.Trim() is string name && name.Length > 0 ? name : "Column" + (i + 1);
                        continue;
                    }
                    if (Array.TrueForAll(values, v => v == null || v is DBNull || (v is string s && s.Trim().Length == 0))) continue;
                    rows.Add(values);
                }
            }
            var table = new DataTable();
            if (names == null) return table;
            for (int i = 0; i < names.Length; i++)
            {
                Type type = null;
                foreach (var row in rows)
                {
                    var value = i < row.Length ? row[i] : null;
                    if (value == null || value is DBNull) continue;
                    if (type == null) type = value.GetType();
                    else if (type != value.GetType()) { type = typeof(string); break; }
                }
                var columnName = names[i];
                for (int n = 2; table.Columns.Contains(columnName); n++) columnName = names[i] + n;
                table.Columns.Add(columnName, type ?? typeof(string));
            }
            foreach (var row in rows)
            {
                var dataRow = table.NewRow();
                for (int i = 0; i < names.Length && i < row.Length; i++)
                {
                    var value = row[i];
                    if (value == null || value is DBNull) continue;
                    dataRow[i] = table.Columns[i].DataType == typeof(string) ? Convert.ToString(value) : value;
                }
                table.Rows.Add(dataRow);
            }
            return table;
        }
    }
}
