/*
 * Writes an audit row for an employee whenever their rate changes, and gathers the employee
 * details that the audit row needs. GetEmployeeData and the GetEmployeesFor queries read a feed
 * view and map the rows into AssociatedEmployeeData objects through the two Extract helpers. Log
 * takes such an object, looks up the employee's current rate in a rate-finder view, and inserts
 * one audit row. Every public query and single-employee Log throws NotImplementedException when
 * the call origin is UBZ. All SQL is built as text, with CslData.Make helpers formatting each
 * value.
 */
using fenmeVex;
using System;
using System.Collections.Generic;
using System.Data;
using Tools.DataIO;

namespace TallyProCommon.Classes.BusinessLogic.QUARIZO
{
    /// <summary>
    /// Every query and statement goes through the dc connection inherited from cslBoBase.
    /// </summary>
    public class QUARIZOEmployeeAudit : cslBoBase
    {
        /// <summary>
        /// Used to save the employee's rate and other associated fields, into the [QUARIZO_Employee_Audit] table
        /// In circumstances where there is a change in the employee's rate
        /// </summary>
        public bool Log(AssociatedEmployeeData employee, string changeCause)
        {
            // UBZ-originated calls are rejected before any database work.
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.UBZ)
                throw new NotImplementedException();

            bool sqlError = false;
            // Only one rate row is read, filtered by employee number and dc's company. When
            // several rows match, the view decides which one comes first.
            string sql = string.Format("SELECT TOP 1 [Value], [JobTitle], [DepartmentCode], [DepartmentName], [JobFamilyName], [JobRoleName], [JobLevelName], [JobLevelId], [EffectiveDate] FROM [QUARIZO_Employee_Audit_RateFinder_V] WHERE [Number] = {0} AND [csl_Company] = {1}",
                employee.Number,
                CslData.MakeNum(dc.CompanyNumber));
            DataTable rates = dc.GetDataTable(sql, ref sqlError);
            // Rows[0] is read below, so an empty result returns false here.
            if (sqlError || rates == null || rates.Rows.Count == 0)
                return false;

            // The column list must stay in step with the values appended below: ten come from
            // whichever branch runs, and seven from the common tail, for seventeen in all.
            sql = "INSERT [dbo].[QUARIZO_Employee_Audit] ([Number],[Rate],[EffectiveDate],[JobTitle],[COP],[COPName],[JobFamily],[JobRole],[JobLevel],[JobLevelId],[ContractedHours],[DSPManager],[ResourceType],[EmploymentType],[PayrollNumber],[ChangeCause],[UserNumber]) VALUES ";
            // A null Value picks the employee object as the source of the job details. Otherwise
            // they come from the rate-finder row. Rate and EffectiveDate are read from the row in
            // both cases, so a null Value is still passed to MakeNum.
            if (rates.Rows[0]["Value"] == DBNull.Value)
            {
                sql += "(" +
                        CslData.MakeNum(employee.Number) + ", " +
                        CslData.MakeNum(rates.Rows[0]["Value"]) + ", " +
                        CslData.MakeDateTime(rates.Rows[0]["EffectiveDate"]) + ", " +
                        CslData.MakeStr(employee.JobTitle) + ", " +
                        CslData.MakeStr(employee.COP) + ", " +
                        CslData.MakeStr(employee.COPName);
                // The employee's own job family, role, level and level ID complete the first ten
                // values.
                sql += ", " +
                        CslData.MakeStr(employee.JobFamily) + ", " +
                        CslData.MakeStr(employee.JobRole) + ", " +
                        CslData.MakeStr(employee.JobLevel) + ", " +
                        CslData.MakeNum(employee.JobLevelId);
            }
            else
            {
                // Rate-finder columns land in differently named audit columns: DepartmentCode goes
                // into COP, DepartmentName into COPName, and the Name columns into JobFamily,
                // JobRole and JobLevel.
                sql += "(" +
                        CslData.MakeNum(employee.Number) + ", " +
                        CslData.MakeNum(rates.Rows[0]["Value"]) + ", " +
                        CslData.MakeDateTime(rates.Rows[0]["EffectiveDate"]) + ", " +
                        CslData.MakeStr(rates.Rows[0]["JobTitle"]) + ", " +
                        CslData.MakeStr(rates.Rows[0]["DepartmentCode"]) + ", " +
                        CslData.MakeStr(rates.Rows[0]["DepartmentName"]);
                // JobLevelId here comes from the row, not from the employee, so the row may hold a
                // DBNull that the employee branch never has.
                sql += ", " +
                        CslData.MakeStr(rates.Rows[0]["JobFamilyName"]) + ", " +
                        CslData.MakeStr(rates.Rows[0]["JobRoleName"]) + ", " +
                        CslData.MakeStr(rates.Rows[0]["JobLevelName"]) + ", " +
                        CslData.MakeNum(rates.Rows[0]["JobLevelId"]);
            }

            // The last seven values always come from the employee object, the changeCause argument
            // and dc.UserNumber, and they close the single VALUES tuple.
            sql += ", " +
                    CslData.MakeNum(employee.ContractedHrs) + ", " +
                    CslData.MakeStr(employee.DPSManager) + ", " +
                    CslData.MakeStr(employee.ResourceType) + ", " +
                    CslData.MakeStr(employee.EmploymentType) + ", " +
                    CslData.MakeStr(employee.PayrollNumber) + ", " +
                    CslData.MakeStr(changeCause) + ", " +
                    CslData.MakeNum(dc.UserNumber) + ")";

            // sqlError must have been false to get this far, so after this call it reflects only
            // the insert.
            dc.ExecuteSQLStatement(sql, ref sqlError);
            // Returns true only if the insert ran without a reported SQL error.
            return !sqlError;
        }

        /// <summary>
        /// Logs each employee in turn and goes on past a failure. It returns false if any single
        /// Log failed, and true for an empty list. Because it calls the single-employee Log, a UBZ
        /// origin throws on the first employee.
        /// </summary>
        public bool Log(List<AssociatedEmployeeData> employees, string changeCause)
        {
            bool success = true;

            foreach (var employee in employees)
                if (!Log(employee, changeCause))
                    success = false;

            return success;
        }

        /// <summary>
        /// Used to grab all of the necessary data for logging which is not stored in rates or the rate finder
        /// </summary>
        public AssociatedEmployeeData GetEmployeeData(int employeeNumber)
        {
            // UBZ-originated calls are rejected before querying.
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.UBZ)
                throw new NotImplementedException();

            bool sqlError = false;
            // Unlike the rate lookup in Log, this query has no company filter. TOP 1 keeps at most
            // one feed row.
            string sql = string.Format("SELECT TOP 1 [Number],[ContractedHours],[DSPManager],[ResourceType],[EmploymentType],[PayrollNumber],[COP],[COPName],[JobFamily],[JobRole],[JobLevelId],[JobLevel],[JobTitle] FROM [QUARIZO_Employee_Audit_Feed_V] WHERE [Number] = {0}",
                employeeNumber);
            DataTable employee = dc.GetDataTable(sql, ref sqlError);
            // A query error gives null. No matching row gives a default AssociatedEmployeeData
            // from the extractor, with Number 0, so callers must tell those two cases apart.
            if (sqlError)
                return null;

            return ExtractEmployeeAssociatedData(employee);
        }

        /// <summary>
        /// Maps the table only when it has exactly one row. A null table, or one with zero or
        /// several rows, yields a default object. Only JobLevelId is guarded against DBNull.
        /// Convert.ToString turns DBNull into an empty string, while Convert.ToDecimal and
        /// Convert.ToInt32 throw InvalidCastException on it.
        /// </summary>
        private AssociatedEmployeeData ExtractEmployeeAssociatedData(DataTable table)
        {
            if (table != null && table.Rows.Count == 1)
                return new AssociatedEmployeeData
                {
                    ContractedHrs = Convert.ToDecimal(table.Rows[0]["ContractedHours"]),
                    DPSManager = Convert.ToString(table.Rows[0]["DSPManager"]),
                    ResourceType = Convert.ToString(table.Rows[0]["ResourceType"]),
                    EmploymentType = Convert.ToString(table.Rows[0]["EmploymentType"]),
                    Number = Convert.ToInt32(table.Rows[0]["Number"]),
                    PayrollNumber = Convert.ToString(table.Rows[0]["PayrollNumber"]),
                    COP = Convert.ToString(table.Rows[0]["COP"]),
                    COPName = Convert.ToString(table.Rows[0]["COPName"]),
                    JobFamily = Convert.ToString(table.Rows[0]["JobFamily"]),
                    JobLevel = Convert.ToString(table.Rows[0]["JobLevel"]),
                    JobLevelId = table.Rows[0]["JobLevelId"] == DBNull.Value ? 0 : Convert.ToInt32(table.Rows[0]["JobLevelId"]),
                    JobRole = Convert.ToString(table.Rows[0]["JobRole"]),
                    JobTitle = Convert.ToString(table.Rows[0]["JobTitle"]),
                };

            return new AssociatedEmployeeData();
        }

        /// <summary>
        /// Uses the same column-to-property mapping as the single-row extractor, but applies it to
        /// every row. A null or empty table gives an empty list, never null. A DBNull in
        /// ContractedHours or Number throws and stops the whole list.
        /// </summary>
        private List<AssociatedEmployeeData> ExtractEmployeeAssociatedDataList(DataTable table)
        {
            if (table != null && table.Rows.Count > 0)
            {
                var returnList = new List<AssociatedEmployeeData>();
                foreach (DataRow row in table.Rows)
                    returnList.Add(new AssociatedEmployeeData
                    {
                        ContractedHrs = Convert.ToDecimal(row["ContractedHours"]),
                        DPSManager = Convert.ToString(row["DSPManager"]),
                        ResourceType = Convert.ToString(row["ResourceType"]),
                        EmploymentType = Convert.ToString(row["EmploymentType"]),
                        Number = Convert.ToInt32(row["Number"]),
                        PayrollNumber = Convert.ToString(row["PayrollNumber"]),
                        COP = Convert.ToString(row["COP"]),
                        COPName = Convert.ToString(row["COPName"]),
                        JobFamily = Convert.ToString(row["JobFamily"]),
                        JobLevel = Convert.ToString(row["JobLevel"]),
                        JobLevelId = row["JobLevelId"] == DBNull.Value ? 0 : Convert.ToInt32(row["JobLevelId"]),
                        JobRole = Convert.ToString(row["JobRole"]),
                        JobTitle = Convert.ToString(row["JobTitle"]),
                    });

                return returnList;
            }

            return new List<AssociatedEmployeeData>();
        }

        /// <summary>
        /// Finds the employees whose AdvancedEmployeeRates_V rows carry this RateId. The subquery's
        /// company filter is the literal 788, not dc.CompanyNumber.
        /// </summary>
        public List<AssociatedEmployeeData> GetEmployeesForRate(int rateId)
        {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.UBZ)
                throw new NotImplementedException();

            bool sqlError = false;
            string sql = string.Format("SELECT [Number],[ContractedHours],[DSPManager],[ResourceType],[EmploymentType],[PayrollNumber],[COP],[COPName],[JobFamily],[JobRole],[JobLevelId],[JobLevel],[JobTitle] FROM [QUARIZO_Employee_Audit_Feed_V] WHERE [Number] IN (SELECT [Number] FROM [dbo].[AdvancedEmployeeRates_V] WHERE [csl_Company] = 788 AND [RateId] = {0})",
                rateId);
            DataTable employees = dc.GetDataTable(sql, ref sqlError);
            // Returns null on a query error, and an empty list when no employee matches.
            if (sqlError)
                return null;

            return ExtractEmployeeAssociatedDataList(employees);
        }

        /// <summary>
        /// Same shape as GetEmployeesForRate, except that the subquery filters on JobFamilyId.
        /// </summary>
        public List<AssociatedEmployeeData> GetEmployeesForJobFamily(int jobFamilyId)
        {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.UBZ)
                throw new NotImplementedException();

            bool sqlError = false;
            string sql = string.Format("SELECT [Number],[ContractedHours],[DSPManager],[ResourceType],[EmploymentType],[PayrollNumber],[COP],[COPName],[JobFamily],[JobRole],[JobLevelId],[JobLevel],[JobTitle] FROM [QUARIZO_Employee_Audit_Feed_V] WHERE [Number] IN (SELECT [Number] FROM [dbo].[AdvancedEmployeeRates_V] WHERE [csl_Company] = 788 AND [JobFamilyId] = {0})",
                jobFamilyId);
            DataTable employees = dc.GetDataTable(sql, ref sqlError);
            if (sqlError)
                return null;

            return ExtractEmployeeAssociatedDataList(employees);
        }

        /// <summary>
        /// Same shape as the other GetEmployeesFor methods, but it filters on a department code
        /// given as text.
        /// </summary>
        public List<AssociatedEmployeeData> GetEmployeesForDepartment(string depCode)
        {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.UBZ)
                throw new NotImplementedException();

            bool sqlError = false;
            // The code is a string, so it is spliced in through CslData.MakeStr rather than
            // string.Format.
            string sql = "SELECT [Number],[ContractedHours],[DSPManager],[ResourceType],[EmploymentType],[PayrollNumber],[COP],[COPName],[JobFamily],[JobRole],[JobLevelId],[JobLevel],[JobTitle] FROM [QUARIZO_Employee_Audit_Feed_V] WHERE [Number] IN (SELECT [Number] FROM [dbo].[AdvancedEmployeeRates_V] WHERE [csl_Company] = 788 AND [DepartmentCode] = " + CslData.MakeStr(depCode) + ")";
            DataTable employees = dc.GetDataTable(sql, ref sqlError);
            if (sqlError)
                return null;

            return ExtractEmployeeAssociatedDataList(employees);
        }

        /// <summary>
        /// Same shape as GetEmployeesForRate, except that the subquery filters on JobLevelId.
        /// </summary>
        public List<AssociatedEmployeeData> GetEmployeesForJobLevel(int jobLevelId)
        {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.UBZ)
                throw new NotImplementedException();

            bool sqlError = false;
            string sql = string.Format("SELECT [Number],[ContractedHours],[DSPManager],[ResourceType],[EmploymentType],[PayrollNumber],[COP],[COPName],[JobFamily],[JobRole],[JobLevelId],[JobLevel],[JobTitle] FROM [QUARIZO_Employee_Audit_Feed_V] WHERE [Number] IN (SELECT [Number] FROM [dbo].[AdvancedEmployeeRates_V] WHERE [csl_Company] = 788 AND [JobLevelId] = {0})",
                jobLevelId);
            DataTable employees = dc.GetDataTable(sql, ref sqlError);
            if (sqlError)
                return null;

            return ExtractEmployeeAssociatedDataList(employees);
        }

        /// <summary>
        /// Same shape as GetEmployeesForRate, except that the subquery filters on JobRoleId.
        /// </summary>
        public List<AssociatedEmployeeData> GetEmployeesForJobRole(int jobRoleId)
        {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.UBZ)
                throw new NotImplementedException();

            bool sqlError = false;
            string sql = string.Format("SELECT [Number],[ContractedHours],[DSPManager],[ResourceType],[EmploymentType],[PayrollNumber],[COP],[COPName],[JobFamily],[JobRole],[JobLevelId],[JobLevel],[JobTitle] FROM [QUARIZO_Employee_Audit_Feed_V] WHERE [Number] IN (SELECT [Number] FROM [dbo].[AdvancedEmployeeRates_V] WHERE [csl_Company] = 788 AND [JobRoleId] = {0})",
                jobRoleId);
            DataTable employees = dc.GetDataTable(sql, ref sqlError);
            if (sqlError)
                return null;

            return ExtractEmployeeAssociatedDataList(employees);
        }

        /// <summary>
        /// Serializable container that groups rate-level job details and the rate with the
        /// employees on that rate. No method in this class creates or reads it.
        /// </summary>
        [Serializable]
        public class AssociatedRateData
        {
            public string JobTitle { get; set; }
            public string COP { get; set; }
            public string COPName { get; set; }
            public string JobFamily { get; set; }
            public string JobRole { get; set; }
            public string JobLevel { get; set; }
            public int JobLevelId { get; set; }
            public decimal Rate { get; set; }

            /// <summary>
            /// Null until a caller assigns a list.
            /// </summary>
            public List<AssociatedEmployeeData> EmployeeData { get; set; }

        }

        /// <summary>
        /// Serializable holder for one employee's audit details. The Extract helpers fill it and
        /// Log reads it. When built empty, Number and JobLevelId are 0 and the strings are null.
        /// </summary>
        [Serializable]
        public class AssociatedEmployeeData
        {
            public int Number { get; set; }
            /// <summary>
            /// Filled from the ContractedHours column and written back to that audit column.
            /// </summary>
            public decimal ContractedHrs { get; set; }
            /// <summary>
            /// Read from, and written to, the DSPManager column.
            /// </summary>
            public string DPSManager { get; set; }
            public string ResourceType { get; set; }
            public string EmploymentType { get; set; }
            public string PayrollNumber { get; set; }
            public string JobTitle { get; set; }
            /// <summary>
            /// Holds the feed's COP value. In Log's rate-row branch, the audit COP column gets
            /// DepartmentCode instead.
            /// </summary>
            public string COP { get; set; }
            public string COPName { get; set; }
            public string JobFamily { get; set; }
            public string JobRole { get; set; }
            public string JobLevel { get; set; }
            /// <summary>
            /// Set to 0 when the feed holds DBNull for JobLevelId.
            /// </summary>
            public int JobLevelId { get; set; }
        }
    }
}
