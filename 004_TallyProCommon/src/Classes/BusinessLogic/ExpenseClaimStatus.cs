// Own definition (missing from the tree): an expense claim's status code, passed as a byte to ChangeExpenseClaimStatus.
namespace TallyProCommon.Classes.BusinessLogic
{
    public enum ExpenseClaimStatus : byte
    {
    }
}
