// Stand-in for the Tools library's general helpers (Tools.CslGeneral, also reached as Tools.TalvilixGeneral).
using System;
using System.Globalization;
using System.Reflection;

namespace Tools
{
    public partial class CslGeneral
    {
        protected CslGeneral() { }

        public enum DataTypes { Numeric, Number, Integer, Byte, DecimalType }

        /// <summary>Null, DBNull and empty strings count as null.</summary>
        public static bool IsNull(object value)
        {
            return value == null || value is DBNull || (value is string text && text.Length == 0);
        }

        /// <summary>Null gives an empty string.</summary>
        public static object NotNull(object value)
        {
            return IsNull(value) ? string.Empty : value;
        }

        /// <summary>Null or text that is not a number gives valueIfNull, otherwise the value as the given type.</summary>
        public static object NotNull(object value, DataTypes dataType, int valueIfNull = 0)
        {
            decimal number;
            if (IsNull(value)) number = valueIfNull;
            else if (value is IConvertible && !(value is string)) number = Convert.ToDecimal(value, CultureInfo.InvariantCulture);
            else if (!decimal.TryParse(Convert.ToString(value), NumberStyles.Any, CultureInfo.CurrentCulture, out number)) number = valueIfNull;
            switch (dataType)
            {
                case DataTypes.Integer: return (int)Math.Round(number);
                case DataTypes.Byte: return (byte)Math.Round(number);
                default: return number;
            }
        }

        public static string CNullString(object value)
        {
            return IsNull(value) ? string.Empty : Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        public static int CNullInteger(object value)
        {
            return (int)Math.Round(CNullDecimal(value));
        }

        public static decimal CNullDecimal(object value)
        {
            return (decimal)NotNull(value, DataTypes.Numeric);
        }

        public static DateTime CNullDateTime(object value)
        {
            if (IsNull(value)) return DateTime.MinValue;
            if (value is DateTime date) return date;
            return DateTime.TryParse(Convert.ToString(value), out date) ? date : DateTime.MinValue;
        }

        /// <summary>True for true, a number of 1 or more, or the text "true", "yes" or "y".</summary>
        public static bool CNullBoolean(object value)
        {
            if (IsNull(value)) return false;
            if (value is bool flag) return flag;
            var text = Convert.ToString(value, CultureInfo.InvariantCulture).Trim().Trim('"').ToLowerInvariant();
            if (decimal.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, out var number)) return number >= 1;
            return text == "true" || text == "yes" || text == "y";
        }

        public static bool GetBoolean(object value)
        {
            return CNullBoolean(value);
        }

        /// <summary>Null or anything that is not a whole number from 0 to 255 gives 0.</summary>
        public static byte GetByte(object value)
        {
            return byte.TryParse(CNullString(value).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out var result) ? result : (byte)0;
        }

        /// <summary>Copies every public readable property and field of source onto the same-named writable one of target.</summary>
        public static void CopyObject(object source, ref object target)
        {
            if (source == null || target == null) return;
            var targetType = target.GetType();
            foreach (var property in source.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!property.CanRead || property.GetIndexParameters().Length > 0) continue;
                var to = targetType.GetProperty(property.Name, BindingFlags.Public | BindingFlags.Instance);
                if (to == null || !to.CanWrite || to.GetSetMethod() == null || to.GetIndexParameters().Length > 0 || !to.PropertyType.IsAssignableFrom(property.PropertyType)) continue;
                to.SetValue(target, property.GetValue(source));
            }
            foreach (var field in source.GetType().GetFields(BindingFlags.Public | BindingFlags.Instance))
            {
                var to = targetType.GetField(field.Name, BindingFlags.Public | BindingFlags.Instance);
                if (to == null || to.IsInitOnly || !to.FieldType.IsAssignableFrom(field.FieldType)) continue;
                to.SetValue(target, field.GetValue(source));
            }
        }

        /// <summary>True when both dates fall in the same week, weeks starting on the current culture's first day.</summary>
        public static bool IsInSameWeek(DateTime date1, DateTime date2)
        {
            return StartOfWeek(date1) == StartOfWeek(date2);
        }

        private static DateTime StartOfWeek(DateTime date)
        {
            var firstDay = CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek;
            return date.Date.AddDays(-(((int)date.DayOfWeek - (int)firstDay + 7) % 7));
        }

        /// <summary>The items one to a line; null or empty gives an empty string.</summary>
        public static string GetReadableList(string[] list)
        {
            return list == null || list.Length == 0 ? string.Empty : string.Join(Environment.NewLine, list) + Environment.NewLine;
        }

        /// <summary>The first day of the date's month as text ("dd MMM yyyy").</summary>
        public static string GetFirstDayOfMonth(DateTime date)
        {
            return new DateTime(date.Year, date.Month, 1).ToString("dd MMM yyyy");
        }

        /// <summary>The last day of the date's month as text ("dd MMM yyyy").</summary>
        public static string GetLastDayOfMonth(DateTime date)
        {
            return new DateTime(date.Year, date.Month, DateTime.DaysInMonth(date.Year, date.Month)).ToString("dd MMM yyyy");
        }
    }

    /// <summary>The same helpers under the name 005 and TallyProWin use.</summary>
    public partial class TalvilixGeneral : CslGeneral { }

    /// <summary>Object helpers.</summary>
    public static partial class ObjectExtensions
    {
        /// <summary>Null or anything that is not a number gives 0.</summary>
        public static int CNullInt32(object value)
        {
            return CslGeneral.CNullInteger(value);
        }
    }
}
