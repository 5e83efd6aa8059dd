/*
 * Changes an approved expense claim's status by running a stored procedure, and reports failure as
 * false after logging instead of throwing.
 */
using System;

namespace TallyProCommon.Classes.BusinessLogic
{
    public class ExpenseClaim : cslBoBase
    {
        public ExpenseClaim(cslData dc) : base(dc) { }

        public bool ChangeStatusAfterApproval(ExpenseClaimStatus currentStatus, ExpenseClaimStatus newStatus, int entryID)
        {
            try
            {
                // Only zero is rejected here; negative IDs still reach the procedure.
                if(entryID == 0)
                {
                    dc.LogGeneralError("ChangeStatusAfterApproval: entryID paramenter must be greater than zero");
                    return false;
                }
                bool sqlError = false;
                // The enum values are cast to byte, so the procedure gets their numeric codes,
                // after the company and user numbers taken from dc.
                dc.ExecuteSQLStatement(string.Format("EXEC [dbo].[ChangeExpenseClaimStatus] {0}, {1}, {2}, {3}, {4}", dc.CompanyNumber, dc.UserNumber, (byte)currentStatus, (byte)newStatus, entryID), ref sqlError);
                return !sqlError;
            }
            catch (Exception ex)
            {
                dc.LogGeneralError(ex, "Error changing status of approved expense claim");
            }
            return false;
        }
    }
}
