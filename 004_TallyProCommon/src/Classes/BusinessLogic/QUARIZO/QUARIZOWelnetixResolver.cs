// Own definition (missing from the tree): turns Welnetix HR import rows (the zzImp_QUARIZO_Welnetix cache, by payroll number)
// into the fixes WelnetixResolver shows, and posts one fix to the employee. The data channel carries SQL text only, so values go
// in through the project's literal quoting, as WelnetixResolver's own query does.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using Tools.DataIO;

namespace TallyProCommon.Classes.BusinessLogic.QUARIZO
{
    /// <summary>
    /// Builds fixes by comparing import rows with Employees and posts a single fix. Both steps
    /// address the company that is current at the time of the call.
    /// </summary>
    public class QUARIZOWelnetixResolver
    {
        // Import column and Employees column of each attribute fix.
        private static readonly Dictionary<WelnetixFixType, string[]> Fields = new Dictionary<WelnetixFixType, string[]>
        {
            { WelnetixFixType.Hours, new[] { "ContractedHours", "StdHours" } },
            { WelnetixFixType.Manager, new[] { "Manager", "PostingManager" } },
            { WelnetixFixType.EmploymentType, new[] { "EmploymentType", "Category" } },
            { WelnetixFixType.Job, new[] { "Job", "JobLevelDepartmentCode" } },
        };

        /// <summary>
        /// Read on every use, so each query targets the company that is current when it runs.
        /// </summary>
        private static string Company => AppVars.ThisTpApp.CurrentTpCompany.Number.ToString();

        public List<QUARIZOWelnetixFix> GetResolvables(List<Hashtable> rows)
        {
            var fixes = new List<QUARIZOWelnetixFix>();
            // A null list yields no fixes.
            foreach (Hashtable row in rows ?? new List<Hashtable>())
            {
                // A missing PayrollNumber converts to 0, while a non-numeric one throws and ends
                // the whole scan.
                int payroll = Convert.ToInt32(row["PayrollNumber"]);
                string name = (Convert.ToString(row["FirstName"]) + " " + Convert.ToString(row["LastName"])).Trim();
                // The payroll number is compared as a quoted literal, and only the first matching
                // employee is used.
                DataTable employee = cslWsHelper.GetDataTable("SELECT TOP 1 [Number], [StdHours], [PostingManager], [Category], [JobLevelDepartmentCode] FROM [Employees] WHERE [csl_Company] = " + Company + " AND [PayrollNumber] = " + CslData.MakeStr(payroll));
                DataRow current = employee != null && employee.Rows.Count > 0 ? employee.Rows[0] : null;
                int tpNumber = current == null ? 0 : Convert.ToInt32(current["Number"]);
                // An unknown employee gets a NewEmployee fix whose new value is the name. That
                // employee then still gets one fix for each non-blank attribute, each with no
                // current value and TP number 0.
                if (current == null)
                    fixes.Add(NewFix(WelnetixFixType.NewEmployee, payroll, 0, name, null, name));
                foreach (var field in Fields)
                {
                    object newValue = row[field.Value[0]];
                    // Blank import values never produce a fix, so the import cannot clear an
                    // Employees field.
                    if (newValue == null || newValue is DBNull || Convert.ToString(newValue).Trim().Length == 0) continue;
                    object currentValue = current?[field.Value[1]];
                    // Equal values are skipped only when the current value is present. A NULL or
                    // missing current value always yields a fix.
                    if (currentValue != null && !(currentValue is DBNull) && Same(currentValue, newValue)) continue;
                    fixes.Add(NewFix(field.Key, payroll, tpNumber, name, currentValue is DBNull ? null : currentValue, newValue));
                }
            }
            return fixes;
        }

        private static bool Same(object a, object b)
        {
            decimal x, y;
            // Both values are compared as numbers when both parse with the invariant culture, so
            // 37.5 and "37.50" match. Otherwise they are compared as trimmed text ignoring case,
            // so "ft" and "FT " match.
            if (decimal.TryParse(Convert.ToString(a, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && decimal.TryParse(Convert.ToString(b, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, out y))
                return x == y;
            return string.Equals(Convert.ToString(a).Trim(), Convert.ToString(b).Trim(), StringComparison.OrdinalIgnoreCase);
        }

        private static QUARIZOWelnetixFix NewFix(WelnetixFixType type, int payroll, int tpNumber, string name, object currentValue, object newValue)
        {
            // PKID carries the payroll number, and NewValue_BackRef starts equal to NewValue.
            return new QUARIZOWelnetixFix { FixType = type, EmployeeNumber = payroll, TP_EmployeeNumber = tpNumber, EmployeeName = name, CurrentValue = currentValue, NewValue = newValue, NewValue_BackRef = newValue, PKID = payroll };
        }

        /// <summary>
        /// Applies one fix to the employee with the Welnetix payroll number; a pkID other than 0 (the value was edited) also
        /// writes the new value into that import row. errData carries a specific reason, else is left blank.
        /// </summary>
        public bool PostFix(string fixType, int welnetixPayroll, int tpPayroll, object newValue, int pkID, ref string errData)
        {
            WelnetixFixType type;
            // An unknown fix name fails without setting errData.
            if (!Enum.TryParse(fixType, out type)) return false;
            // This clause is shared by the existence check and the final update, so both match the
            // employee by payroll number.
            string employee = " WHERE [csl_Company] = " + Company + " AND [PayrollNumber] = " + CslData.MakeStr(welnetixPayroll);
            string sql;
            if (type == WelnetixFixType.NewEmployee)
            {
                // An existing employee counts as success, so posting the same NewEmployee fix
                // twice inserts only once.
                if (cslWsHelper.GetExists("SELECT [Number] FROM [Employees]" + employee)) return true;
                string name = Convert.ToString(newValue).Trim();
                // The name is split at its last space, so "Mary Ann Smith" gives first name "Mary
                // Ann" and last name "Smith"; a single word leaves the last name empty.
                int space = name.LastIndexOf(' ');
                // The new Number is computed inside the INSERT as the company's highest number
                // plus 1. The aggregate returns one row even for a company with no employees, in
                // which case ISNULL makes the number 1.
                sql = "INSERT INTO [Employees] ([csl_Company], [Number], [PayrollNumber], [Name], [FirstName], [LastName], [Status]) SELECT " + Company
                    + ", ISNULL(MAX([Number]), 0) + 1, " + CslData.MakeStr(welnetixPayroll) + ", " + CslData.MakeStr(name) + ", "
                    + CslData.MakeStr(space < 0 ? name : name.Substring(0, space)) + ", " + CslData.MakeStr(space < 0 ? "" : name.Substring(space + 1))
                    + ", " + (byte)Employee.LiveStatusEnum.Live + " FROM [Employees] WHERE [csl_Company] = " + Company;
                return cslWsHelper.ExecuteSqlStatement(sql);
            }

            string value;
            switch (type)
            {
                case WelnetixFixType.Hours:
                    value = CslData.MakeNum(newValue);
                    // When MakeNum yields the text NULL, the post fails and errData stays blank.
                    if (value == "NULL") return false;
                    break;
                case WelnetixFixType.Manager:
                    value = CslData.MakeNum(newValue);
                    if (value == "NULL") return false;
                    // The manager number must belong to an existing user of the same company.
                    if (!cslWsHelper.GetExists("SELECT [Number] FROM [csl_Users] WHERE [csl_Company] = " + Company + " AND [Number] = " + value))
                    {
                        errData = "Cannot find corresponding user number. Please check that the record exists";
                        return false;
                    }
                    break;
                case WelnetixFixType.EmploymentType:
                    value = CslData.MakeStr(Convert.ToString(newValue).Trim());
                    // The employment type must be an existing category code of the company.
                    if (!cslWsHelper.GetExists("SELECT [Code] FROM [Categories] WHERE [csl_Company] = " + Company + " AND [Code] = " + value))
                    {
                        errData = "Cannot find corresponding resource type code. Please check that the record exists";
                        return false;
                    }
                    break;
                // Of the fix types left, only Job reaches this branch; its value must be an
                // existing department code.
                default:
                    value = CslData.MakeStr(Convert.ToString(newValue).Trim());
                    if (!cslWsHelper.GetExists("SELECT [Code] FROM [Departments] WHERE [csl_Company] = " + Company + " AND [Code] = " + value))
                    {
                        errData = "Cannot find corresponding department code. Please check that the record exists";
                        return false;
                    }
                    break;
            }

            // The target Employees column is the second entry of the fix's Fields pair.
            var batch = new List<string> { "UPDATE [Employees] SET [" + Fields[type][1] + "] = " + value + employee };
            // A pkID of 0 means the value was not edited, so only the employee row changes.
            // Otherwise the import row with that payroll number is updated as well.
            if (pkID != 0)
                batch.Add("UPDATE [zzImp_QUARIZO_Welnetix] SET [" + Fields[type][0] + "] = " + value + " WHERE [PayrollNumber] = " + pkID);
            // Both updates go to the server in one batch call, and the result of that call is
            // returned.
            return cslWsHelper.ExecuteTransactionBatch(batch.ToArray());
        }
    }
}
