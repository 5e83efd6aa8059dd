// Stand-in for the Tools library's core types (Tools.CslCore.*): app-company and base-object abstractions,
// web API authentication models and DataRow extensions.
using System;
using System.Data;

namespace Tools.CslCore.Abstractions.Interfaces
{
    /// <summary>A company record the app loads from XML.</summary>
    public interface ICslAppCompanyObject { }

    /// <summary>The running application, as the app-global setup receives it.</summary>
    public interface IApplication { }
}

namespace Tools.CslCore.Abstractions.DataObjects
{
    public abstract partial class CslBaseObject
    {
        public int CompanyNumber { get; set; }
    }
}

namespace Tools.CslCore.Models
{
    /// <summary>Session data the web API returns alongside a session.</summary>
    public partial class SessionExtras { }
}

namespace Tools.CslCore.Models.Authentication
{
    public partial class TokenStore
    {
        public string BearerToken { get; set; }
        public string RefreshToken { get; set; }
    }

    public partial class AuthRequest
    {
        public string CompanyCode { get; set; }
        public string UserCode { get; set; }
        public string Password { get; set; }
        public string ProgramCode { get; set; }
        public string Platform { get; set; }
        public string DotNetFrameworkVersion { get; set; }
        public string ClientUniqueID { get; set; }
        public string ClientUserProfile { get; set; }
        public string AppVersion { get; set; }
        public string WebApiUrl { get; set; }
        public bool IgnoreMultipleSessionCheck { get; set; }
        public int LoginSource { get; set; }
    }

    public partial class AuthResult
    {
        public TokenStore TokenStore { get; set; }
    }
}

namespace Tools.CslCore.Extensions
{
    public static partial class DataRowExtensions
    {
        /// <summary>The column's value as T; a missing column or a null value gives default(T).</summary>
        public static T ColNullSafe<T>(this DataRow row, string column)
        {
            if (row == null || !row.Table.Columns.Contains(column) || row.IsNull(column)) return default(T);
            var value = row[column];
            if (value is T typed) return typed;
            var type = Nullable.GetUnderlyingType(typeof(T)) ?? typeof(T);
            return (T)Convert.ChangeType(value, type, System.Globalization.CultureInfo.CurrentCulture);
        }

        /// <summary>The column's value as text; a missing column or a null value gives an empty string.</summary>
        public static string ColNullSafe(this DataRow row, string column)
        {
            return row.ColNullSafe<object>(column) is object value ? Convert.ToString(value) : string.Empty;
        }
    }
}
