// The signed-in user (csl_Users row): identity, roles, access level, data filters and company.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace fenmeVex
{
    public partial class talvilixUser : IUser
    {
        /// <summary>
        /// GetData passes this context to talvilixCompany and to every query, so it must be set
        /// before that call; only the server-side constructor sets it.
        /// </summary>
        public talvilixData dc { get; set; }

        public string CompanyCode { get; private set; }
        public string LogCode { get; private set; }
        public string CompanyNumber { get; private set; }
        public string UserNumber { get; private set; }
        public string FirstName { get; private set; }
        public string LastName { get; private set; }
        /// <summary>
        /// Null parts count as empty and Trim drops the joining space, so a user with only the
        /// first name "Ann" gives "Ann", not "Ann ".
        /// </summary>
        public string FullName { get { return ((FirstName ?? "") + " " + (LastName ?? "")).Trim(); } }
        public string EMail { get; private set; }
        public string EMailSignature { get; private set; }
        public byte AccessLevel { get; private set; }
        public string AccessLevelName { get; private set; }
        /// <summary>
        /// Starts as an empty array so that IsInRole, AllowRoles and RolesAsString work before
        /// GetData has run; RolesAsString then gives "".
        /// </summary>
        public string[] Roles { get; private set; } = new string[0];
        public string RolesAsString { get { return string.Join(",", Roles); } }
        /// <summary>
        /// Maps each data field to every value allowed for it; GetData builds a new dictionary on
        /// each run.
        /// </summary>
        public Dictionary<string, List<string>> DataFilters { get; private set; } = new Dictionary<string, List<string>>();
        public talvilixCompany Company { get; private set; }
        public talvilixGroup CurrentGroup { get; set; }
        public string AuthenticationToken { get; set; }
        public bool LogEvents { get; private set; }
        public bool IsMultiCompany { get; set; }
        public DateTime LastLogin { get; private set; }

        /// <summary>Client side: the user typed at login, found by company code and log code.</summary>
        public talvilixUser(string coCode, string logCode)
        {
            CompanyCode = coCode;
            LogCode = logCode;
        }

        /// <summary>Server side: the session's user, read through dc.</summary>
        public talvilixUser(short coNo, short userNo, talvilixData dc)
        {
            CompanyNumber = coNo.ToString();
            UserNumber = userNo.ToString();
            this.dc = dc;
        }

        private DataTable GetTable(string sql, ref bool errors)
        {
            return talvilixCompany.GetTable(dc, sql, ref errors);
        }

        /// <summary>
        /// IsMultiCompany is set first because GetData reads it to decide whether the company code
        /// is handed to talvilixCompany.
        /// </summary>
        public bool GetData(bool isMultiCompany)
        {
            IsMultiCompany = isMultiCompany;
            return GetData();
        }

        public bool GetData()
        {
            try
            {
                // The company code is passed only in multi-company mode. Company.GetData always
                // receives CompanyNumber, which is null for a user built by the client-side
                // constructor.
                Company = new talvilixCompany(IsMultiCompany ? CompanyCode : null, dc);
                if (!Company.GetData(CompanyNumber)) return false;
                // Both company identifiers are overwritten from the loaded company, so the user
                // and filter queries below use its number even when the login supplied only a
                // code.
                CompanyNumber = Company.Number.ToString();
                CompanyCode = Company.Code;

                bool errors = false;
                // A user built on the server is matched by Number, and a client-side one by
                // LogCode, always within the company. For example, company 3 and user 12 give
                // "csl_Company = 3 AND Number = " followed by MakeNum("12").
                string where = "csl_Company = " + CompanyNumber + " AND " +
                    (!string.IsNullOrEmpty(UserNumber) ? "Number = " + talvilixData.MakeNum(UserNumber) : "LogCode = " + talvilixData.MakeStr(LogCode));
                // The subquery adds the name of the access level with the same company and level
                // as a column; it is NULL when no such level exists.
                DataTable dt = GetTable("SELECT *, (SELECT l.Name FROM csl_UserAccessLevels l WHERE l.csl_Company = csl_Users.csl_Company AND l.AccessLevel = csl_Users.AccessLevel) AS AccessLevelName FROM csl_Users WHERE " + where, ref errors);
                // Exactly one row is required, so no match and a duplicated LogCode both fail. The
                // user fields keep their old values, but Company, CompanyNumber and CompanyCode
                // have already been replaced.
                if (errors || dt == null || dt.Rows.Count != 1) return false;
                DataRow row = dt.Rows[0];
                UserNumber = talvilixCompany.Field(row, "Number");
                LogCode = talvilixCompany.Field(row, "LogCode");
                FirstName = talvilixCompany.Field(row, "FirstName");
                LastName = talvilixCompany.Field(row, "LastName");
                EMail = talvilixCompany.Field(row, "EMail");
                EMailSignature = talvilixCompany.Field(row, "EMailSignature");
                AccessLevel = talvilixGeneral.GetByte(talvilixCompany.Field(row, "AccessLevel"));
                AccessLevelName = talvilixCompany.Field(row, "AccessLevelName");
                LogEvents = talvilixGeneral.GetBoolean(talvilixCompany.Field(row, "LogEvents"));
                // A missing LastLogin column or a non-date value such as NULL gives
                // DateTime.MinValue instead of a cast error.
                LastLogin = row.Table.Columns.Contains("LastLogin") && row["LastLogin"] is DateTime ? (DateTime)row["LastLogin"] : DateTime.MinValue;
                // All spaces are removed and empty entries dropped, so "Admin, ,Sales" becomes
                // Admin and Sales.
                Roles = talvilixCompany.Field(row, "Roles").Replace(" ", "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries);

                // A new dictionary drops filters left from an earlier load. The errors flag is
                // still false after the user query, so if it is true after the filter query, that
                // query failed.
                DataFilters = new Dictionary<string, List<string>>();
                DataTable filters = GetTable("SELECT * FROM csl_DataFilters WHERE csl_Company = " + CompanyNumber + " AND UserNumber = " + UserNumber, ref errors);
                // If the filter query fails, the dictionary stays empty and the load still returns
                // true.
                if (!errors && filters != null)
                {
                    foreach (DataRow filter in filters.Rows)
                    {
                        string field = talvilixCompany.Field(filter, "DataField");
                        // Rows for the same field collect into one list, so two rows for Region
                        // with North and South give Region → [North, South].
                        if (!DataFilters.ContainsKey(field)) DataFilters.Add(field, new List<string>());
                        DataFilters[field].Add(talvilixCompany.Field(filter, "Value"));
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                // Any exception is logged and reported as a failed load; it is not rethrown.
                talvilixLogger.talvilixDatabase.LogError(ex, "talvilixUser.GetData");
                return false;
            }
        }

        public bool IsInRole(string role)
        {
            // A null argument counts as empty, and the argument is trimmed but keeps its inner
            // spaces. The match ignores case, so " sales" matches a stored "Sales".
            return Roles.Any(r => r.Equals((role ?? "").Trim(), StringComparison.InvariantCultureIgnoreCase));
        }

        /// <summary>True when the user has any of the comma-separated roles.</summary>
        public bool IsInRoles(string roles)
        {
            // A null string splits into one empty entry, which matches nothing because GetData
            // dropped empty roles.
            return AllowRoles((roles ?? "").Split(','));
        }

        public bool AllowRoles(string[] roles)
        {
            // Stops at the first match. A null or empty array gives false.
            return roles != null && roles.Any(IsInRole);
        }

        public DataTable GetAvailableGroups()
        {
            bool errors = false;
            // Lists the groups of the user's company sorted by name. The error flag is discarded,
            // so callers see a failure only through what GetTable returns.
            return GetTable("SELECT ID, Name FROM csl_Groups WHERE csl_Company = " + CompanyNumber + " ORDER BY Name", ref errors);
        }

        /// <summary>
        /// Checks the new password (entered twice, fits the company rule) and has the server store it.
        /// </summary>
        public bool ChangePassword(string currentPassword, string newPassword, string newPasswordRepeat, talvilixErrorCollection errors, int userNumber = 0)
        {
            // A non-zero userNumber means another user's password is being reset, so no current
            // password is required.
            if (string.IsNullOrEmpty(currentPassword) && userNumber == 0) errors.Add(talvilixErrorMsg.NotEntered("{CurrPwd}"));
            // Only the first failing check among empty, mismatched and company pattern is
            // reported. The pattern check is skipped when Company is null or has no pattern.
            if (string.IsNullOrEmpty(newPassword)) errors.Add(talvilixErrorMsg.NotEntered("{NewPwd}"));
            else if (newPassword != newPasswordRepeat) errors.Add(talvilixErrorMsg.Invalid("{NewPwdRpt}"));
            else if (!string.IsNullOrEmpty(Company?.PasswordRegEx) && !System.Text.RegularExpressions.Regex.IsMatch(newPassword, Company.PasswordRegEx))
                errors.Add(talvilixErrorMsg.Invalid("{NewPwd}"));
            // The current password is checked with the server only after every local check has
            // passed, and only when users change their own password.
            if (errors.Count == 0 && userNumber == 0 && !talvilixWs.CheckForExistingSession(CompanyCode, LogCode, currentPassword, IsMultiCompany, "", 0))
                errors.Add(talvilixErrorMsg.Invalid("{CurrPwd}"));
            if (errors.Count > 0) return false;
            // ResetPassword sets failed when the update or the e-mail lookup fails. The e-mail it
            // returns is not used here.
            bool failed = false;
            if (userNumber != 0) ResetPassword(userNumber.ToString(), newPassword, ref failed);
            // A reset of another user succeeds unless failed was set. The user's own change is
            // decided by the web service call.
            return userNumber != 0 ? !failed : talvilixWs.ChangeUserPassword_External(newPassword);
        }

        /// <summary>
        /// Stores a new (hashed where the company hashes) password for another user of the company; returns that user's e-mail.
        /// </summary>
        public string ResetPassword(string userId, string newPassword, ref bool errors)
        {
            // The same HashPasswords test chooses both the stored text and the PasswordHashed
            // flag, so the two agree.
            string stored = Company != null && Company.HashPasswords ? new talvilixPasswordHash().CreateHash(newPassword) : newPassword;
            // The clause is built once so that the update and the e-mail lookup address the same
            // row.
            string where = " WHERE csl_Company = " + CompanyNumber + " AND Number = " + talvilixData.MakeNum(userId);
            if (!talvilixWsHelper.ExecuteSqlStatement("UPDATE csl_Users SET Password = " + talvilixData.MakeStr(stored) +
                ", PasswordHashed = " + (Company != null && Company.HashPasswords ? "1" : "0") + where))
            {
                // When the update fails, the e-mail lookup is skipped.
                errors = true;
                return string.Empty;
            }
            // A missing row or a NULL EMail converts to an empty string.
            return Convert.ToString(talvilixWsHelper.GetScalarValue("SELECT EMail FROM csl_Users" + where, ref errors)) ?? string.Empty;
        }
    }
}
