/*
 * Turns department filter mappings on or off; each mapping is a DepartmentFilterMappings row
 * pairing an AppObject and MainCode with a DepartmentCode. The static ChangeFilterStatus overloads
 * forward straight to TpWs, while the instance ChangeFilterStatus_Server methods build the SQL and
 * run it through dc. The array form sets individual pairs; the single-code form replaces or clears
 * all mappings for one code.
 */
using System;
using fenmeVex;
using Tools.DataIO;

namespace TallyProCommon
{
    public class DepartmentFilterMapping : cslBoBase
    {
        #region Constructors

        public DepartmentFilterMapping()
        { }

        public DepartmentFilterMapping(cslData dc) : base(dc)
        { }

        #endregion

        #region Department Filter Mapping Specific Methods

        /// <summary>
        /// Pairs mainCode[i] with departmentCode[i] and leaves all work to the service.
        /// </summary>
        public static bool ChangeFilterStatus(string appObject, string[] mainCode, string[] departmentCode, bool enable, ref bool errors)
        {
            return TpWs.ChangeDepartmentMappingFilterStatus(appObject, mainCode, departmentCode, enable, ref errors);
        }

        /// <summary>
        /// Wrapper that drops the error flag and returns only the service's result.
        /// </summary>
        public static bool ChangeFilterStatus(string appObject, string mainCode, bool enable)
        {
            bool errors = false;
            return ChangeFilterStatus(appObject, mainCode, enable, ref errors);
        }

        private static bool ChangeFilterStatus(string appObject, string mainCode, bool enable, ref bool errors)
        {
            return TpWs.ChangeDepartmentMappingFilterStatus(appObject, mainCode, enable, ref errors);
        }

        /// <summary>
        /// Builds one statement per index, so departmentCode must be at least as long as mainCode.
        /// Enabling inserts the pair only if absent, so repeating a pair adds no duplicate row;
        /// disabling deletes that exact pair.
        /// </summary>
        public bool ChangeFilterStatus_Server(string appObject, string[] mainCode, string[] departmentCode, bool enable, ref bool errors)
        {
            string[] batchStatements = new string[1];
            for (int i = 0; i < mainCode.Length; i++)
            {
                // The array grows to i + 1 on each pass, keeping one statement per mainCode entry.
                Array.Resize(ref batchStatements, i + 1);

                if (enable)
                {
                    batchStatements[i] =
                        " IF NOT EXISTS (SELECT * FROM [dbo].[DepartmentFilterMappings] WHERE [csl_Company] = " + dc.CompanyNumber + " AND [AppObject] = " + CslData.MakeStr(appObject) + " AND [MainCode] = " + CslData.MakeStr(mainCode[i]) + " AND [DepartmentCode] = " + CslData.MakeStr(departmentCode[i]) + ") " +
                        "INSERT INTO [dbo].[DepartmentFilterMappings] ([csl_Company], [AppObject], [MainCode], [DepartmentCode]) " +
                        "VALUES (" + dc.CompanyNumber + ", " + CslData.MakeStr(appObject) + ", " + CslData.MakeStr(mainCode[i]) + ", " + CslData.MakeStr(departmentCode[i]) + ")";
                }
                else
                {
                    batchStatements[i] =
                        "DELETE FROM [dbo].[DepartmentFilterMappings] " +
                        "WHERE [csl_Company] = " + dc.CompanyNumber + " AND [AppObject] = " + CslData.MakeStr(appObject) + " AND [MainCode] = " + CslData.MakeStr(mainCode[i]) + " AND [DepartmentCode] = " + CslData.MakeStr(departmentCode[i]);
                }
            }

            // All statements go to ExecuteTransactionBatch in one call.
            dc.ExecuteTransactionBatch(batchStatements, ref errors);

            return errors ? false : true;
        }

        /// <summary>
        /// Enabling first deletes every mapping for this AppObject and MainCode, then inserts one
        /// row per department of the company. Example: departments A, B and C give exactly three
        /// rows, whatever existed before. Disabling only deletes.
        /// </summary>
        public bool ChangeFilterStatus_Server(string appObject, string mainCode, bool enable, ref bool errors)
        {
            string updateStatement;

            if (enable)
            {
                updateStatement =
                    "DELETE FROM [dbo].[DepartmentFilterMappings] " +
                    "WHERE [csl_Company] = " + dc.CompanyNumber + " AND [AppObject] = " + CslData.MakeStr(appObject) + " AND [MainCode] = " + CslData.MakeStr(mainCode) + " ";
                // Appended to the DELETE so both statements run in the single ExecuteSQLStatement
                // call below.
                updateStatement +=
                    "INSERT INTO [dbo].[DepartmentFilterMappings] ([csl_Company], [AppObject], [MainCode], [DepartmentCode]) " +
                    "SELECT " + dc.CompanyNumber + ", " + CslData.MakeStr(appObject) + ", " + CslData.MakeStr(mainCode) + ", [Code] FROM [dbo].[Departments] WHERE [csl_Company] = " + dc.CompanyNumber;
            }
            else
            {
                updateStatement =
                    "DELETE FROM [dbo].[DepartmentFilterMappings] " +
                    "WHERE [csl_Company] = " + dc.CompanyNumber + " AND [AppObject] = " + CslData.MakeStr(appObject) + " AND [MainCode] = " + CslData.MakeStr(mainCode) + " ";
            }

            dc.ExecuteSQLStatement(updateStatement, ref errors);

            return errors ? false : true;
        }
        #endregion
    }
}
