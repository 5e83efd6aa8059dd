// Stands in for the apportionment operations of the application server that the client calls (TpWs.ApportionmentLinkExists,
// ApportionmentValidateChargeableTimeFlags, GetApportionmentTimeAllocation, from TallyProWin's apportionment link form and
// view) and that no server code of the project holds, answering from the schema's tables with values as parameters: a link
// exists; the number of different prevent-time flag pairs between the apportionment's main code and the chosen one (1: they
// agree, as the caller's "above 1" test reads); the links' allocation total. The sub-code mappings are in .FilterMappings.cs.
using System;
using O = fenmeVex.cslEnum.CallOriginEnum;

namespace TpServer
{
    public partial class TallyProService
    {
        /// <summary>True where the apportionment code already links the main code in a row other than ignoreId (0 for a new link).</summary>
        public bool ApportionmentLinkExists(string apportionmentCode, string mainCode, int ignoreId, ref bool errors)
        {
            using (var s = As(O.Server))
            {
                try
                {
                    return ServerDatabase.Query("SELECT ID FROM ApportionmentLinks WHERE csl_Company = @company AND Apportionment = @apportionment AND MainCode = @mainCode AND ID <> @ignoreId",
                        "@company", s.Session.CompanyNumber, "@apportionment", apportionmentCode, "@mainCode", mainCode, "@ignoreId", ignoreId).Rows.Count > 0;
                }
                catch (Exception ex) { s.Dc.LogDbError(ex, apportionmentCode + " " + mainCode, "ApportionmentLinkExists"); errors = true; return false; }
            }
        }

        /// <summary>1 where the two main codes (jobs under commercial costing, else clients) have the same prevent-time flags, 2 where they differ.</summary>
        public int ApportionmentValidateChargeableTimeFlags(string apportionmentCode, string mainCode, byte costingType, ref bool errors)
        {
            using (var s = As(O.Server))
            {
                try
                {
                    string ledger = costingType == (byte)TallyProCommon.TpCompany.CostingTypes.Commercial ? "CostLedger" : "SalesLedger";
                    return ServerDatabase.Query("SELECT DISTINCT ISNULL(PreventChargeableTime, 0), ISNULL(PreventNonChargeableTime, 0) FROM " + ledger + " WHERE csl_Company = @company AND Code IN (@apportionment, @mainCode)",
                        "@company", s.Session.CompanyNumber, "@apportionment", apportionmentCode, "@mainCode", mainCode).Rows.Count;
                }
                catch (Exception ex) { s.Dc.LogDbError(ex, apportionmentCode + " " + mainCode, "ApportionmentValidateChargeableTimeFlags"); errors = true; return 0; }
            }
        }

        /// <summary>The allocation of the apportionment's links other than ignoreId, plus includingAllocation.</summary>
        public int GetApportionmentTimeAllocation(string apportionmentCode, int ignoreId, int includingAllocation, ref bool errors)
        {
            using (var s = As(O.Server))
            {
                try
                {
                    return Convert.ToInt32(ServerDatabase.Query("SELECT ISNULL(SUM(Value), 0) FROM ApportionmentLinks WHERE csl_Company = @company AND Apportionment = @apportionment AND ID <> @ignoreId",
                        "@company", s.Session.CompanyNumber, "@apportionment", apportionmentCode, "@ignoreId", ignoreId).Rows[0][0]) + includingAllocation;
                }
                catch (Exception ex) { s.Dc.LogDbError(ex, apportionmentCode, "GetApportionmentTimeAllocation"); errors = true; return 0; }
            }
        }
    }
}
