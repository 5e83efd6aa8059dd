// Stand-in for the Tools library's T-SQL literal builders (Tools.DataIO.CslData, also reached as Tools.DataIO.TalvilixData)
// and SQL text helpers (Tools.DataIO).
using System;
using System.Globalization;

namespace Tools.DataIO
{
    public partial class CslData
    {
        protected CslData() { }

        public enum DateTimeConversions { DateAndTime, DBDateTime, DateOnly, dtcDate, IncludeTime }

        private static bool IsNull(object value)
        {
            return value == null || value is DBNull;
        }

        /// <summary>Text as a quoted T-SQL literal, quotes doubled; optionally upper-cased and cut to maxLength. Null gives NULL.</summary>
        public static string MakeStr(object value, bool upper = false, int maxLength = 0)
        {
            if (IsNull(value)) return "NULL";
            var text = Convert.ToString(value, CultureInfo.InvariantCulture);
            if (upper) text = text.ToUpperInvariant();
            if (maxLength > 0 && text.Length > maxLength) text = text.Substring(0, maxLength);
            return "'" + text.Replace("'", "''") + "'";
        }

        /// <summary>A number as a T-SQL literal (invariant format), rounded when decimals is 0 or more. Null, blank or non-numeric text gives NULL.</summary>
        public static string MakeNum(object value, int decimals = -1)
        {
            if (IsNull(value)) return "NULL";
            decimal number;
            if (value is bool flag) number = flag ? 1 : 0;
            else if (value is string text)
            {
                if (!decimal.TryParse(text.Trim(), NumberStyles.Any, CultureInfo.CurrentCulture, out number)
                    && !decimal.TryParse(text.Trim(), NumberStyles.Any, CultureInfo.InvariantCulture, out number)) return "NULL";
            }
            else number = Convert.ToDecimal(value, CultureInfo.InvariantCulture);
            if (decimals >= 0) number = Math.Round(number, decimals, MidpointRounding.AwayFromZero);
            return number.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>A whole number as a T-SQL literal; null or non-numeric gives NULL.</summary>
        public static string MakeInteger(object value)
        {
            return MakeNum(value, 0);
        }

        /// <summary>1 or 0 ("True", "yes", "y" or a number of 1 or more count as true); null gives NULL.</summary>
        public static string MakeBool(object value)
        {
            if (IsNull(value)) return "NULL";
            return CslGeneral.CNullBoolean(value) ? "1" : "0";
        }

        /// <summary>
        /// A date as a quoted 'yyyy-MM-dd HH:mm:ss' literal; DateOnly and dtcDate drop the time of day.
        /// Null, blank or unreadable text and DateTime.MinValue give NULL.
        /// </summary>
        public static string MakeDateTime(object value, DateTimeConversions conversion = DateTimeConversions.DateAndTime)
        {
            if (IsNull(value)) return "NULL";
            DateTime date;
            if (value is DateTime given) date = given;
            else if (!DateTime.TryParse(Convert.ToString(value, CultureInfo.CurrentCulture), CultureInfo.CurrentCulture, DateTimeStyles.None, out date)) return "NULL";
            if (date == DateTime.MinValue) return "NULL";
            if (conversion == DateTimeConversions.DateOnly || conversion == DateTimeConversions.dtcDate) date = date.Date;
            return "'" + date.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + "'";
        }
    }

    /// <summary>The same builders under the name TallyProWin uses.</summary>
    public partial class TalvilixData : CslData { }

    public static partial class DataExtensions
    {
        /// <summary>A name made safe to place between [ and ] in SQL text (closing brackets doubled).</summary>
        public static string SQLSafe(this string name)
        {
            return name?.Replace("]", "]]");
        }
    }
}

namespace Tools.DataIO.Class
{
    // Files import this namespace but use no type from it; this keeps the namespace present.
    internal static class NamespaceMarker { }
}

namespace Tools.General
{
    // Files import this namespace but use no type from it; this keeps the namespace present.
    internal static class NamespaceMarker { }
}
