using System;
using System.Linq;
using System.Text;

namespace TallyProCommon
{
    /// <summary>
    /// Builds the extra WHERE text that limits queries to the current user's data filters.
    /// </summary>
    public class DataFilters
    {
        /// <summary>Sets a sql string for the where clause based on the user's viewer by settings in tab 3 of config</summary>
        public static string SetDataFilterString()
        {
            var filter = cslAppVars.ThisApp.CurrentUser.DataFilters;
            var str = new StringBuilder();
            if (filter != null)
            {
                foreach (var kvp in filter)
                {
                    // Each filter key becomes one bracketed OR-group, and the groups are joined
                    // with AND. For example, Dept=[A,B] and Office=[X] gives "AND ([Dept] = 'A' OR
                    // [Dept] = 'B') AND ([Office] = 'X') ". With no filters the result is an empty
                    // string. A key with an empty list is skipped.
                    if (kvp.Value.Count == 0)
                        continue;
                    str.Append(str.Length == 0 ? "AND (" : " AND (");
                    for (int i = 0; i < kvp.Value.Count; i++)
                        str.AppendFormat(i == 0 ? "[{0}] = '{1}'" : " OR [{0}] = '{1}'", kvp.Key.Replace("]", "]]"), (kvp.Value[i] ?? "").Replace("'", "''"));

                    str.Append(") ");
                }
            }

            return str.ToString();
        }
    }
}
