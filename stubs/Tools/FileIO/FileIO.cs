// Stand-in for the Tools library's file helpers (Tools.FileIO).
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace Tools.FileIO
{
    public partial class CsvWriter
    {
        /// <summary>
        /// Writes the table as CSV (RFC 4180 quoting) to the stream, with a header line of column captions when
        /// includeHeader is set, then rewinds the stream and leaves it open. Encoding null means UTF-8.
        /// </summary>
        public void WriteCsv(DataTable table, Stream stream, Encoding encoding, bool includeHeader)
        {
            var writer = new StreamWriter(stream, encoding ?? new UTF8Encoding(false), 4096, true);
            using (writer)
            {
                if (includeHeader)
                    writer.WriteLine(string.Join(",", table.Columns.Cast<DataColumn>().Select(c => Quote(c.Caption))));
                foreach (DataRow row in table.Rows)
                    writer.WriteLine(string.Join(",", row.ItemArray.Select(v => Quote(v is DBNull ? "" : Convert.ToString(v, CultureInfo.InvariantCulture)))));
            }
            if (stream.CanSeek) stream.Position = 0;
        }

        private static string Quote(string value)
        {
            if (value.IndexOfAny(new[] { ',', '"', '\r', '\n' }) < 0) return value;
            return "\"" + value.Replace("\"", "\"\"") + "\"";
        }
    }

    public static partial class FileActions
    {
        /// <summary>Appends the text to the file, creating the file and its folder when missing.</summary>
        public static void AppendLineToFile(string path, string text)
        {
            var folder = Path.GetDirectoryName(path);
            if (!string.IsNullOrEmpty(folder)) Directory.CreateDirectory(folder);
            File.AppendAllText(path, text + Environment.NewLine);
        }
    }
}
