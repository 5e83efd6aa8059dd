// The signed-in user's company (csl_Companies row) and its per-company settings (csl_Config rows).
using System;
using System.Collections;
using System.Data;
using System.Text.RegularExpressions;

namespace fenmeVex
{
    /// <summary>
    /// Holds one csl_Companies row once GetData has succeeded, and writes csl_Config settings.
    /// Reads go through the server connection or through talvilixWsHelper, as GetTable decides.
    /// </summary>
    public class talvilixCompany
    {
        /// <summary>
        /// Connection used for reads only when running from the server. A null value sends GetTable
        /// through talvilixWsHelper.
        /// </summary>
        private talvilixData _dc;

        public string Code { get; private set; }
        public int Number { get; private set; }
        public string Name { get; private set; }
        public bool UseGroups { get; private set; }
        public bool HashPasswords { get; private set; }
        public bool PasswordRegExRandomReset { get; private set; }
        public string PasswordRegEx { get; private set; }
        public string SmtpServer { get; private set; }
        public string VerCheckerErrorMsg { get; private set; }
        public bool IsConfigured { get; private set; }
        public string Address1 { get; private set; }
        public string Address2 { get; private set; }
        public string Address3 { get; private set; }
        public string PostTown { get; private set; }
        public string County { get; private set; }
        public string PostCode { get; private set; }
        public string Country { get; private set; }
        public string Telephone { get; private set; }
        public string Fax { get; private set; }
        public string Email { get; private set; }

        /// <summary>
        /// With no connection given, reads always go through talvilixWsHelper.
        /// </summary>
        public talvilixCompany(string coCode) : this(coCode, null) { }

        public talvilixCompany(string coCode, talvilixData dc)
        {
            Code = coCode;
            _dc = dc;
        }

        /// <summary>
        /// The server connection is used only when dc is set and CalledFrom is FromServer. In any
        /// other case, even with dc set, the web-service helper runs the SQL. Both report failure
        /// through errors.
        /// </summary>
        internal static DataTable GetTable(talvilixData dc, string sql, ref bool errors)
        {
            return dc != null && talvilixAppVars.CalledFrom == talvilixEnum.CallOriginEnum.FromServer
                ? dc.GetDataTable(sql, ref errors)
                : talvilixWsHelper.GetDataTable(sql, ref errors);
        }

        /// <summary>
        /// Gives empty text, rather than throwing or returning DBNull, when the column is absent or
        /// holds NULL. This lets GetData read tables that lack some of the optional columns.
        /// </summary>
        internal static string Field(DataRow row, string column)
        {
            return row.Table.Columns.Contains(column) && !(row[column] is DBNull) ? Convert.ToString(row[column]) : string.Empty;
        }

        /// <summary>
        /// Reads the company by its number (numeric text) or else by its code.
        /// </summary>
        public bool GetData(string coNo = null)
        {
            bool errors = false;
            // Picks the row in this order: by number when coNo is given, otherwise by Code,
            // otherwise the lowest company number. Example: coNo "12" gives "csl_Company = 12" and
            // Code "ABC" gives "Code = 'ABC'". Text that MakeNum cannot parse becomes "csl_Company
            // = NULL".
            string where = !string.IsNullOrEmpty(coNo) ? "csl_Company = " + talvilixData.MakeNum(coNo)
                : !string.IsNullOrEmpty(Code) ? "Code = " + talvilixData.MakeStr(Code) : "csl_Company = (SELECT MIN(csl_Company) FROM csl_Companies)";
            DataTable dt = GetTable(_dc, "SELECT * FROM csl_Companies WHERE " + where, ref errors);
            // On failure, or when no row is found, the properties keep whatever values they held
            // before.
            if (errors || dt == null || dt.Rows.Count == 0) return false;
            DataRow row = dt.Rows[0];
            Number = Convert.ToInt32(row["csl_Company"]);
            // Code is overwritten with the stored code, so a read by number also fills in the text
            // code.
            Code = Field(row, "Code");
            Name = Field(row, "Name");
            UseGroups = talvilixGeneral.GetBoolean(Field(row, "UseGroups"));
            HashPasswords = talvilixGeneral.GetBoolean(Field(row, "HashPasswords"));
            PasswordRegExRandomReset = talvilixGeneral.GetBoolean(Field(row, "PasswordRegExRandomReset"));
            PasswordRegEx = Field(row, "PasswordRegEx");
            SmtpServer = Field(row, "SmtpServer");
            VerCheckerErrorMsg = Field(row, "VerCheckerErrorMsg");
            Address1 = Field(row, "Address1"); Address2 = Field(row, "Address2"); Address3 = Field(row, "Address3");
            PostTown = Field(row, "PostTown"); County = Field(row, "County"); PostCode = Field(row, "PostCode"); Country = Field(row, "Country");
            Telephone = Field(row, "Telephone"); Fax = Field(row, "Fax"); Email = Field(row, "Email");
            // A table without a Configured column counts as configured.
            IsConfigured = row.Table.Columns.Contains("Configured") ? talvilixGeneral.GetBoolean(Field(row, "Configured")) : true;
            return true;
        }

        /// <summary>
        /// Reads the company (by the number this object was made with) through the given server connection.
        /// </summary>
        public bool GetData(talvilixData dc)
        {
            // The connection is kept for later calls. Code is passed as coNo, so any non-empty
            // Code takes the by-number branch through MakeNum.
            _dc = dc;
            return GetData(Code);
        }

        /// <summary>
        /// Within the caller's transaction: a newly set up company is marked as configured.
        /// </summary>
        public bool MarkAsConfigured(cslDataTransaction trans)
        {
            bool errors = false;
            // Code goes through MakeNum as the company number. Committing or rolling back is left
            // to the caller's transaction.
            trans.ExecuteSQLStatement("UPDATE csl_Companies SET Configured = 1 WHERE csl_Company = " + talvilixData.MakeNum(Code), ref errors);
            return !errors;
        }

        /// <summary>
        /// Within the caller's transaction: writes each code/data pair as the company's configuration setting, replacing any it had.
        /// </summary>
        public bool AddNewConfigurationSettings(IDictionary settings, cslDataTransaction trans)
        {
            // Each key is deleted and then inserted, so a setting that already exists is replaced
            // instead of duplicated. An empty dictionary returns true without running anything.
            bool errors = false;
            string company = talvilixData.MakeNum(Code);
            foreach (DictionaryEntry setting in settings)
            {
                trans.ExecuteSQLStatement("DELETE FROM csl_Config WHERE csl_Company = " + company + " AND Code = " + talvilixData.MakeStr(setting.Key), ref errors);
                // Stops at the first failing statement and returns false. Statements that have
                // already run remain in the caller's transaction.
                if (errors) return false;
                trans.ExecuteSQLStatement("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (" + company + ", " + talvilixData.MakeStr(setting.Key) + ", " + talvilixData.MakeStr(setting.Value) + ")", ref errors);
                if (errors) return false;
            }
            return true;
        }

        /// <summary>
        /// Always goes through talvilixWsHelper, because no connection is passed. The config is
        /// found by joining on the company's text code. Returns empty text when there is no match
        /// or the query fails.
        /// </summary>
        public static string GetIndividualConfig(string coCode, string code)
        {
            bool errors = false;
            DataTable dt = GetTable(null, "SELECT c.Data FROM csl_Config c INNER JOIN csl_Companies co ON co.csl_Company = c.csl_Company WHERE co.Code = " + talvilixData.MakeStr(coCode) + " AND c.Code = " + talvilixData.MakeStr(code), ref errors);
            return dt == null || dt.Rows.Count == 0 ? string.Empty : Field(dt.Rows[0], "Data");
        }

        /// <summary>
        /// Uses Number, which stays 0 until GetData has succeeded. The delete and the insert run as
        /// one batch through talvilixWsHelper.
        /// </summary>
        public bool SetIndividualConfig(string code, string data)
        {
            string where = " WHERE csl_Company = " + Number + " AND Code = " + talvilixData.MakeStr(code);
            return talvilixWsHelper.ExecuteTransactionBatch(new[] {
                "DELETE FROM csl_Config" + where,
                "INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (" + Number + ", " + talvilixData.MakeStr(code) + ", " + talvilixData.MakeStr(data) + ")" });
        }

        /// <summary>
        /// Makes a random password that fits the company's password rule; returns an error text, empty when it worked.
        /// </summary>
        public string GetRandomPassword(ref string password)
        {
            // The 57 characters leave out I, O, l, 0 and 1.
            const string chars = "ABCDEFGHJKLMNPQRSTUVWXYZabcdefghijkmnopqrstuvwxyz23456789";
            const string symbols = "!$%*#@";
            using (var rng = new System.Security.Cryptography.RNGCryptoServiceProvider())
            {
                byte[] bytes = new byte[12];
                // Up to 200 attempts, each built from 12 fresh random bytes.
                for (int attempt = 0; attempt < 200; attempt++)
                {
                    rng.GetBytes(bytes);
                    char[] pwd = new char[bytes.Length];
                    // Each byte is mapped onto the alphabet by taking it modulo 57.
                    for (int i = 0; i < bytes.Length; i++) pwd[i] = chars[bytes[i] % chars.Length];
                    // Puts a digit from 2 to 9 at one of the positions 0 to 9. Example:
                    // bytes[0]=23 picks position 3, and bytes[1]=13 gives '2'+5, which is '7'.
                    pwd[bytes[0] % 10] = (char)('2' + bytes[1] % 8);
                    // Puts a symbol at position 10 or 11. Example: bytes[2]=7 picks position 11,
                    // and bytes[3]=9 gives symbols[3], which is '*'.
                    pwd[10 + bytes[2] % 2] = symbols[bytes[3] % symbols.Length];
                    string candidate = new string(pwd);
                    // An empty rule accepts the first candidate. Regex.IsMatch succeeds on a match
                    // anywhere in the text unless the pattern is anchored.
                    if (string.IsNullOrEmpty(PasswordRegEx) || Regex.IsMatch(candidate, PasswordRegEx))
                    {
                        password = candidate;
                        return string.Empty;
                    }
                }
            }
            // When this message is returned, password is left unchanged.
            return "Unable to create a password that meets the company password rules.";
        }
    }
}
