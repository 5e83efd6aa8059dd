/*
 * Loads and stores report definitions as XML in csl_Reports, scoped by company and ReportKey. Both
 * methods check the call origin. A web service origin forwards the serialised object to TpWs, and
 * a server origin runs SQL through dc. Any other origin yields null or false. Saving either
 * overwrites an existing report or inserts a new one under the next free key. The definition
 * always travels as the @XML parameter rather than as text built into the SQL.
 */
using System;
using System.Data;
using fenmeVex;
using Tools.DataIO;
using Tools;

namespace TallyProCommon
{
    public class Reports : cslBoBase
    {
        public string GetReport(int reportKey, ref bool errors)
        {

            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WebService:
                    return TpWs.GetReport(ToXml(),  reportKey, ref errors);


                case cslEnum.CallOriginEnum.Server:
                    var strSql = "SELECT ReportXML FROM csl_Reports " +
                                    "WHERE csl_Company = " + dc.CompanyNumber +
                                    " AND ReportKey = " + reportKey;
                    var oVal = dc.GetScalarValue(strSql, ref errors);
                    // A DBNull column value becomes null. Any other value is returned as its
                    // string form.
                    return Convert.IsDBNull(oVal) ? null : oVal.ToString();
            }

            return null;
        }
        public bool SaveReport(string reportType, int reportKey, string saveType, byte reportAccessLevel, int reportDataFilter, string reportName, string reportDefinition)
        {

            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WebService:
                    return TpWs.SaveReport(ToXml(), reportType, reportKey, saveType, reportAccessLevel, reportDataFilter, reportName, reportDefinition);


                case cslEnum.CallOriginEnum.Server:
                    var errors = false;
                    string strSql;
                    // The save type is matched without regard to case. "OVERWRITE" changes only
                    // ReportName and ReportXML of the row with reportKey. Type, user, access level
                    // and filter stay as they were.
                    if (saveType.ToUpper().Equals("OVERWRITE", StringComparison.OrdinalIgnoreCase))
                        strSql = "UPDATE csl_Reports SET " +
                                 "ReportName = " + CslData.MakeStr(reportName) + ", ReportXML = @XML " +
                                 "WHERE csl_Company = " + dc.CompanyNumber + " AND ReportKey = " + reportKey;
                    else
                    {
                        // "ME ONLY" stores dc.UserNumber as ReportUser. Any other non-overwrite
                        // value stores 0; for example, "everyone" gives 0.
                        var userNumber = saveType.ToUpper().Equals("ME ONLY", StringComparison.OrdinalIgnoreCase)
                            ? dc.UserNumber
                            : "0";
                        // In the insert path reportKey is not used. The new key is the company's
                        // highest ReportKey plus one, or 1 when the company has no reports.
                        strSql = "DECLARE @Key int; " +
                                 "SET @Key = ISNULL((SELECT TOP 1 ReportKey FROM csl_Reports WHERE csl_Company = " + dc.CompanyNumber + " ORDER BY ReportKey DESC), 0) + 1; " +
                                 "INSERT INTO csl_Reports (csl_Company, ReportKey, ReportType, ReportUser, ReportAccesslevel, ReportDataFilterID, ReportName, ReportXML ) VALUES (" +
                                 dc.CompanyNumber + ", @Key, " + CslData.MakeStr(reportType) + ", " + userNumber + ", " +
                                 reportAccessLevel + ", " + reportDataFilter + ", " + CslData.MakeStr(reportName) + ", @XML)";
                    }
                    // Both statements refer to @XML, so the parameter is added whatever branch was
                    // taken.
                    System.Data.Common.DbCommand cmdInsert = new System.Data.SqlClient.SqlCommand(strSql);
                    cmdInsert.Parameters.Add(new System.Data.SqlClient.SqlParameter("@XML", SqlDbType.Text));
                    cmdInsert.Parameters["@XML"].Value = reportDefinition;
                    dc.ExecuteCommand(ref cmdInsert, ref errors);
                    return !errors;
            }

            return false;
        }
        public static Reports FromXml(string serialisedXml)
        {
            return (Reports)CslXml.DeSerialiseFromXml(serialisedXml, typeof(Reports));
        }

        public int ReportKey { get; set; }
        /// <summary>
        /// Returns the fixed value 1.
        /// </summary>
        public static int Version { get { return 1; } }
    }
}
