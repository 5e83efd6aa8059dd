using System;
using System.Reflection;
using System.Web.UI;

namespace fenmeVex
{
    public static class ObjectExtensions
    {

        /// <summary>
        /// The type parameter T is never used. The result is the member's string form, or "" when
        /// the member is missing or null.
        /// </summary>
        public static string GetFieldProperty<T>(this Control source, string name)
        {
            return source.GetFieldProperty(name)?.ToString() ?? "";
        }

        /// <summary>
        /// Will return the specific field on the page supplied by name as an object
        /// </summary>
        /// <param name="source">The page that the field is on</param>
        /// <param name="name">The name of the field that you want</param>
        /// <returns>Null or the requested control as an object</returns>
        public static object GetFieldProperty(this Control source, string name)
        {
            // Only public instance fields and properties are found. A field holding null falls
            // through to the property lookup of the same name.
            if (source.GetType().GetField(name) != null)
            {
                object aRet = source.GetType().GetField(name).GetValue(source);
                if (aRet != null)
                {
                    return aRet;
                } 
            }
            if (source.GetType().GetProperty(name) != null)
            {
                object aRet = source.GetType().GetProperty(name).GetValue(source);
                if (aRet != null)
                {
                    return aRet;
                } 
            }

            return null;
        }

        /// <summary>
        /// Convert an object to a  decimal, or return zero if it's null
        /// </summary>
        /// <param name="obj">Object to convert</param>
        /// <returns>Decimal or zero</returns>
        public static decimal CNullDecimal(this object obj)
        {
            // Null converts to 0 without throwing. Text that is not a number, or an overflow, is
            // caught and also gives 0, so bad data cannot be told apart from zero.
            try
            {
                return Convert.ToDecimal(obj);
            }
            catch
            {
                return 0;
            }
        }
        /// <summary>
        /// Convert an object to a boolean, or return false if it's null
        /// </summary>
        /// <param name="obj">Object to convert</param>
        /// <returns>boolean or false</returns>
        public static bool CNullBool(this object obj)
        {
            try
            {
                // Only "true" or "false" text converts. Other text, such as "1" or "yes", throws
                // and gives false.
                return Convert.ToBoolean(obj);
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Convert an object to an Int32, or return 0 if it's null
        /// </summary>
        /// <param name="obj">Object to convert</param>
        /// <returns>Int32 or 0</returns>
        public static int CNullInt32(this object obj)
        {
            try
            {
                // A decimal is rounded to even, so 2.5 gives 2. A value out of the Int32 range
                // gives 0.
                return Convert.ToInt32(obj);
            }
            catch
            {
                return 0;
            }

        }
        /// <summary>
        /// Convert an object to a string, or return "" if it's null
        /// </summary>
        /// <param name="obj">object to convert to string</param>
        /// <returns>string or Empty String</returns>
        public static string CNullString(this object obj)
        {
            try
            {
                return Convert.ToString(obj);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// Convert an object to a Date, or return #1/1/0001# if it's null
        /// </summary>
        /// <param name="obj">object to convert to date</param>
        /// <returns>Date or NULL Date (#1/1/0001#)</returns>
        public static DateTime CNullDate(this object obj)
        {
            try
            {
                return Convert.ToDateTime(obj);
            }
            catch
            {
                // The fallback is DateTime.MinValue, so callers should test for that rather than
                // for null.
                return new DateTime();
            }
        }



    }
}
