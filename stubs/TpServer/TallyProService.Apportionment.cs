// Stands in for the apportionment operation of the application server that the client calls (TpWs.ApportionmentLinkExists,
// from TallyProWin's apportionment link form) and that no server code of the project holds: it answers from the schema's
// ApportionmentLinks table, its values as parameters. Left unserved (their meaning is not plain from the client's code
// and the schema): GetApportionmentTimeAllocation (ApportionmentLinks holds no allocation), ApportionmentValidateChargeableTimeFlags
// (its caller reads only "above 1"), ChangeSubCodeWorkTypeFilterMapping(_BySubCode) (no mapping table in the schema).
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
    }
}
