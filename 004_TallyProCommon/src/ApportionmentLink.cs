// Apportionment links (an apportionment code and the main codes linked to it), as TallyProWin's
// apportionment form and its validation call them; the checks run on the server through TpWs.
using System.Data;
using TallyProCommon.Classes;

namespace TallyProCommon
{
    public static class ApportionmentLink
    {
        public static bool ApportionmentLinkExists(string apportionmentCode, string mainCode, int ignoreId, ref bool errors)
        {
            return TpWs.ApportionmentLinkExists(apportionmentCode, mainCode, ignoreId, ref errors);
        }

        public static int ValidateChargeableTimeFlags(string apportionmentCode, string mainCode, TpCompany.CostingTypes costingType, ref bool errors)
        {
            return TpWs.ApportionmentValidateChargeableTimeFlags(apportionmentCode, mainCode, (byte)costingType, ref errors);
        }

        public static int GetTimeAllocation(string apportionmentCode, int ignoreId, int includeAllocation, ref bool errors)
        {
            return TpWs.GetApportionmentTimeAllocation(apportionmentCode, ignoreId, includeAllocation, ref errors);
        }

        /// <summary>The links of one apportionment code (rows of ApportionmentLinks_V).</summary>
        public static DataTable GetApportionmentLinks(string apportionmentCode)
        {
            return RowsWhere("ApportionmentLinks_V", "Apportionment", apportionmentCode);
        }

        /// <summary>The cost-specific codes held under a linked main code.</summary>
        public static DataTable CostSpecificForApportionmentLinks(string apportionmentCode, string mainCode)
        {
            return RowsWhere("CostSpecifics", "MainCode", mainCode);
        }

        // The company's rows of a table, narrowed to one column value here rather than in the SQL text.
        private static DataTable RowsWhere(string table, string column, string value)
        {
            bool errors = false;
            DataTable dt = cslWsHelper.GetDataTable("SELECT * FROM [" + table + "] WHERE [csl_Company] = " + AppVars.ThisTpApp.CurrentTpCompany.Number, ref errors);
            if (dt == null) return null;
            DataTable result = dt.Clone();
            foreach (DataRow row in dt.Rows)
                if (string.Equals(System.Convert.ToString(row[column]), value)) result.ImportRow(row);
            return result;
        }
    }
}
