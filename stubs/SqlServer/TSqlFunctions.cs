// Stand-in for Microsoft SQL Server: the T-SQL built-in functions the project's SQL calls that SQLite lacks,
// registered with Mono.Data.Sqlite as SQL functions.
using System;
using System.Globalization;
using Mono.Data.Sqlite;

namespace SqlServer
{
    public static class TSqlFunctions
    {
        static bool _registered;
        static readonly CultureInfo GB = CultureInfo.GetCultureInfo("en-GB");
        static readonly string[] Formats = { "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyyMMdd", "dd MMM yyyy", "dd MMM yyyy HH:mm", "dd MMM yyyy HH:mm:ss", "dd/MM/yyyy", "dd/MM/yyyy HH:mm:ss" };

        public static void Register()
        {
            if (_registered) return;
            _registered = true;
            foreach (var t in typeof(TSqlFunctions).GetNestedTypes())
                if (typeof(SqliteFunction).IsAssignableFrom(t)) SqliteFunction.RegisterFunction(t);
        }

        public static string Format(DateTime d) => d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);

        public static DateTime? ToDate(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is DateTime dt) return dt;
            if (v is long || v is double) return new DateTime(1900, 1, 1).AddDays(Convert.ToDouble(v));
            string s = Convert.ToString(v, CultureInfo.InvariantCulture).Trim();
            if (DateTime.TryParseExact(s, Formats, CultureInfo.InvariantCulture, DateTimeStyles.None, out var d)) return d;
            if (DateTime.TryParse(s, GB, DateTimeStyles.None, out d)) return d;
            return null;
        }

        /// <summary>CONVERT('type', value[, style]); CAST is translated to it.</summary>
        public static object ConvertTo(string type, object v, int style)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            string b = TSqlTranslator.BaseType(type);
            var inv = CultureInfo.InvariantCulture;
            switch (b)
            {
                case "int": case "bigint": case "smallint": case "tinyint":
                    // A string such as '1.5' is truncated to 1, and no range is checked for any of
                    // these types, where SQL Server fails to convert such a string to int and
                    // raises an overflow error for a value outside the type's range.
                    if (v is string si) return si.Trim().Length == 0 ? 0L : (long)Math.Truncate(double.Parse(si, inv));
                    return (long)Math.Truncate(Convert.ToDouble(v, inv));
                case "bit":
                    // Any string other than 'true' or a nonzero number gives 0, so 'abc' becomes 0
                    // where SQL Server raises a conversion error.
                    if (v is string sb) return (sb.Equals("true", StringComparison.OrdinalIgnoreCase) || (double.TryParse(sb, NumberStyles.Any, inv, out var x) && x != 0)) ? 1L : 0L;
                    return Convert.ToDouble(v, inv) != 0 ? 1L : 0L;
                case "decimal": case "numeric": case "money": case "smallmoney": case "float": case "real":
                    double dv = v is string sd ? double.Parse(sd, NumberStyles.Any, inv) : Convert.ToDouble(v, inv);
                    int scale = b == "money" || b == "smallmoney" ? 4 : -1;
                    int p = type.IndexOf(','), e = type.IndexOf(')');
                    if (p > 0 && e > p) scale = int.Parse(type.Substring(p + 1, e - p - 1), inv);
                    else if (b == "decimal" || b == "numeric") scale = 0;
                    // The result is a double, so the decimal and money types here are approximate
                    // rather than SQL Server's exact decimal values.
                    return scale >= 0 ? Math.Round(dv, scale, MidpointRounding.AwayFromZero) : dv;
                case "datetime": case "smalldatetime": case "datetime2": case "date":
                    var d = ToDate(v);
                    if (d == null) throw new FormatException("Conversion failed when converting date and/or time from character string.");
                    return b == "date" ? d.Value.ToString("yyyy-MM-dd", inv) : Format(d.Value);
                default:
                    string s;
                    var dd = v is string ? null : ToDate(v is DateTime ? v : null);
                    if (dd != null)
                        s = style == 103 ? dd.Value.ToString("dd/MM/yyyy", inv) : style == 101 ? dd.Value.ToString("MM/dd/yyyy", inv) : style == 112 ? dd.Value.ToString("yyyyMMdd", inv) : Format(dd.Value);
                    else if (style > 0 && v is string sv && (b.Contains("char")) && ToDate(sv) is DateTime ds && sv.Length >= 10 && sv[4] == '-')
                        s = style == 103 ? ds.ToString("dd/MM/yyyy", inv) : style == 101 ? ds.ToString("MM/dd/yyyy", inv) : style == 112 ? ds.ToString("yyyyMMdd", inv) : sv;
                    else s = Convert.ToString(v, inv);
                    int open = type.IndexOf('('), close = type.IndexOf(')');
                    if (open > 0 && close > open && int.TryParse(type.Substring(open + 1, close - open - 1), out int len) && s.Length > len) s = s.Substring(0, len);
                    else if (open < 0 && b.Contains("char") && s.Length > 30) s = s.Substring(0, 30);
                    return s;
            }
        }

        static long DateDiff(string part, DateTime a, DateTime b)
        {
            switch (part)
            {
                case "year": case "yy": case "yyyy": return b.Year - a.Year;
                case "quarter": case "qq": case "q": return (b.Year - a.Year) * 4 + (b.Month - 1) / 3 - (a.Month - 1) / 3;
                case "month": case "mm": case "m": return (b.Year - a.Year) * 12 + b.Month - a.Month;
                case "week": case "wk": case "ww": return (long)((b.Date.AddDays(-(int)b.DayOfWeek) - a.Date.AddDays(-(int)a.DayOfWeek)).TotalDays / 7);
                case "hour": case "hh": return (Trunc(b, TimeSpan.TicksPerHour) - Trunc(a, TimeSpan.TicksPerHour)) / TimeSpan.TicksPerHour;
                case "minute": case "mi": case "n": return (Trunc(b, TimeSpan.TicksPerMinute) - Trunc(a, TimeSpan.TicksPerMinute)) / TimeSpan.TicksPerMinute;
                case "second": case "ss": case "s": return (Trunc(b, TimeSpan.TicksPerSecond) - Trunc(a, TimeSpan.TicksPerSecond)) / TimeSpan.TicksPerSecond;
                // Any part not named above, such as millisecond, counts days here, where SQL
                // Server counts that unit or rejects an unknown name.
                default: return (long)(b.Date - a.Date).TotalDays;
            }
        }

        static long Trunc(DateTime d, long unit) => d.Ticks - d.Ticks % unit;

        static DateTime DateAdd(string part, double n, DateTime d)
        {
            int i = (int)n;
            switch (part)
            {
                case "year": case "yy": case "yyyy": return d.AddYears(i);
                case "quarter": case "qq": case "q": return d.AddMonths(3 * i);
                case "month": case "mm": case "m": return d.AddMonths(i);
                case "week": case "wk": case "ww": return d.AddDays(7 * i);
                case "hour": case "hh": return d.AddHours(i);
                case "minute": case "mi": case "n": return d.AddMinutes(i);
                case "second": case "ss": case "s": return d.AddSeconds(i);
                default: return d.AddDays(i);
            }
        }

        static long DatePart(string part, DateTime d)
        {
            switch (part)
            {
                case "year": case "yy": case "yyyy": return d.Year;
                case "quarter": case "qq": case "q": return (d.Month - 1) / 3 + 1;
                case "month": case "mm": case "m": return d.Month;
                case "dayofyear": case "dy": case "y": return d.DayOfYear;
                case "weekday": case "dw": return (int)d.DayOfWeek + 1;
                case "week": case "wk": case "ww": return GB.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday);
                case "hour": case "hh": return d.Hour;
                case "minute": case "mi": case "n": return d.Minute;
                // Any other part, including second, gives the day of the month, where SQL Server
                // returns the part asked for.
                default: return d.Day;
            }
        }

        [SqliteFunction(Name = "CONVERT", Arguments = -1, FuncType = FunctionType.Scalar)]
        public class ConvertFunction : SqliteFunction
        {
            public override object Invoke(object[] a) => ConvertTo(Convert.ToString(a[0]), a.Length > 3 && !(a[1] is DBNull) ? Convert.ToDecimal(a[1], CultureInfo.InvariantCulture).ToString("F" + a[3], CultureInfo.InvariantCulture) : a[1], a.Length > 2 && !(a[2] is DBNull) ? Convert.ToInt32(a[2]) : 0);
        }

        [SqliteFunction(Name = "DATEADD", Arguments = 3, FuncType = FunctionType.Scalar)]
        public class DateAddFunction : SqliteFunction
        {
            public override object Invoke(object[] a)
            {
                var d = ToDate(a[2]);
                if (d == null || a[1] is DBNull) return DBNull.Value;
                return Format(DateAdd(Convert.ToString(a[0]), Convert.ToDouble(a[1], CultureInfo.InvariantCulture), d.Value));
            }
        }

        [SqliteFunction(Name = "DATEDIFF", Arguments = 3, FuncType = FunctionType.Scalar)]
        public class DateDiffFunction : SqliteFunction
        {
            public override object Invoke(object[] a)
            {
                var x = ToDate(a[1]);
                var y = ToDate(a[2]);
                if (x == null || y == null) return DBNull.Value;
                return DateDiff(Convert.ToString(a[0]), x.Value, y.Value);
            }
        }

        [SqliteFunction(Name = "DATEPART", Arguments = 2, FuncType = FunctionType.Scalar)]
        public class DatePartFunction : SqliteFunction
        {
            public override object Invoke(object[] a)
            {
                var d = ToDate(a[1]);
                return d == null ? DBNull.Value : DatePart(Convert.ToString(a[0]), d.Value);
            }
        }

        [SqliteFunction(Name = "YEAR", Arguments = 1, FuncType = FunctionType.Scalar)]
        public class YearFunction : SqliteFunction
        {
            public override object Invoke(object[] a) { var d = ToDate(a[0]); return d == null ? DBNull.Value : (long)d.Value.Year; }
        }

        [SqliteFunction(Name = "MONTH", Arguments = 1, FuncType = FunctionType.Scalar)]
        public class MonthFunction : SqliteFunction
        {
            public override object Invoke(object[] a) { var d = ToDate(a[0]); return d == null ? DBNull.Value : (long)d.Value.Month; }
        }

        [SqliteFunction(Name = "DAY", Arguments = 1, FuncType = FunctionType.Scalar)]
        public class DayFunction : SqliteFunction
        {
            public override object Invoke(object[] a) { var d = ToDate(a[0]); return d == null ? DBNull.Value : (long)d.Value.Day; }
        }

        [SqliteFunction(Name = "LEN", Arguments = 1, FuncType = FunctionType.Scalar)]
        public class LenFunction : SqliteFunction
        {
            public override object Invoke(object[] a) => a[0] is DBNull ? DBNull.Value : (long)Str(a[0]).TrimEnd(' ').Length;
        }

        [SqliteFunction(Name = "TSQL_LEFT", Arguments = 2, FuncType = FunctionType.Scalar)]
        public class LeftFunction : SqliteFunction
        {
            public override object Invoke(object[] a)
            {
                if (a[0] is DBNull || a[1] is DBNull) return DBNull.Value;
                string s = Str(a[0]);
                int n = Math.Max(0, Convert.ToInt32(a[1]));
                return n >= s.Length ? s : s.Substring(0, n);
            }
        }

        [SqliteFunction(Name = "TSQL_RIGHT", Arguments = 2, FuncType = FunctionType.Scalar)]
        public class RightFunction : SqliteFunction
        {
            public override object Invoke(object[] a)
            {
                if (a[0] is DBNull || a[1] is DBNull) return DBNull.Value;
                string s = Str(a[0]);
                int n = Math.Max(0, Convert.ToInt32(a[1]));
                return n >= s.Length ? s : s.Substring(s.Length - n);
            }
        }

        [SqliteFunction(Name = "CHARINDEX", Arguments = -1, FuncType = FunctionType.Scalar)]
        public class CharIndexFunction : SqliteFunction
        {
            public override object Invoke(object[] a)
            {
                if (a[0] is DBNull || a[1] is DBNull) return DBNull.Value;
                int start = a.Length > 2 ? Math.Max(1, Convert.ToInt32(a[2])) : 1;
                string s = Str(a[1]);
                return start > s.Length ? 0L : s.IndexOf(Str(a[0]), start - 1, StringComparison.OrdinalIgnoreCase) + 1;
            }
        }

        [SqliteFunction(Name = "ISNUMERIC", Arguments = 1, FuncType = FunctionType.Scalar)]
        public class IsNumericFunction : SqliteFunction
        {
            public override object Invoke(object[] a) => a[0] is DBNull ? 0L : double.TryParse(Str(a[0]), NumberStyles.Any, CultureInfo.InvariantCulture, out _) ? 1L : 0L;
        }

        [SqliteFunction(Name = "NEWID", Arguments = 0, FuncType = FunctionType.Scalar)]
        public class NewIdFunction : SqliteFunction
        {
            public override object Invoke(object[] a) => Guid.NewGuid().ToString().ToUpperInvariant();
        }

        [SqliteFunction(Name = "FLOOR", Arguments = 1, FuncType = FunctionType.Scalar)]
        public class FloorFunction : SqliteFunction
        {
            /// <summary>
            /// FLOOR and CEILING both return a double here, where SQL Server returns the argument's
            /// type, an integer for an int input.
            /// </summary>
            public override object Invoke(object[] a) => a[0] is DBNull ? DBNull.Value : Math.Floor(Convert.ToDouble(a[0], CultureInfo.InvariantCulture));
        }

        [SqliteFunction(Name = "CEILING", Arguments = 1, FuncType = FunctionType.Scalar)]
        public class CeilingFunction : SqliteFunction
        {
            public override object Invoke(object[] a) => a[0] is DBNull ? DBNull.Value : Math.Ceiling(Convert.ToDouble(a[0], CultureInfo.InvariantCulture));
        }

        /// <summary>SUM as SQL Server sums decimal columns: exactly, each value taken as the decimal it stands for; whole numbers stay whole.</summary>
        [SqliteFunction(Name = "SUM", Arguments = 1, FuncType = FunctionType.Aggregate)]
        public class SumFunction : SqliteFunction
        {
            sealed class Total { public decimal Sum; public bool Real; }

            public override void Step(object[] a, int stepNumber, ref object contextData)
            {
                if (a[0] is DBNull) return;
                var t = (Total)(contextData = contextData ?? new Total());
                t.Real |= !(a[0] is long);
                t.Sum += a[0] is double d ? (decimal)d : decimal.TryParse(Str(a[0]), NumberStyles.Any, CultureInfo.InvariantCulture, out var m) ? m : 0m;
            }

            public override object Final(object contextData) => !(contextData is Total t) ? DBNull.Value : t.Real ? (object)(double)t.Sum : (long)t.Sum;
        }

        static string Str(object v) => v is DateTime d ? Format(d) : Convert.ToString(v, CultureInfo.InvariantCulture);
    }
}
