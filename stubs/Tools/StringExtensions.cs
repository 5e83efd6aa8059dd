// Stand-in for the Tools library's string extensions (Tools.StringExtensions).
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Tools
{
    public static partial class StringExtensions
    {
        /// <summary>Drops spaces and list commas from both ends, e.g. ",Admin,Manager, " gives "Admin,Manager".</summary>
        public static string TrimBothEnds(this string value)
        {
            return value?.Trim().Trim(',').Trim();
        }

        /// <summary>
        /// Reads a company-config condition "KEY=value;KEY2!=value2" (entries split by ';' or ',')
        /// into a table; a key ending in "!" keeps its "!". Blank text gives null.
        /// </summary>
        public static Hashtable ToDbCompanyConfig(this string value)
        {
            if (string.IsNullOrWhiteSpace(value)) return null;
            var table = new Hashtable();
            foreach (var entry in value.Split(';', ','))
            {
                var at = entry.IndexOf('=');
                if (at <= 0) continue;
                table[entry.Substring(0, at).Trim()] = entry.Substring(at + 1).Trim();
            }
            return table;
        }

        /// <summary>The items joined with commas, e.g. {1, 2, 3} gives "1,2,3".</summary>
        public static string ToCommaSeperatedList<T>(this IEnumerable<T> items)
        {
            return items == null ? string.Empty : string.Join(",", items.Select(i => System.Convert.ToString(i, System.Globalization.CultureInfo.InvariantCulture)));
        }
    }
}
