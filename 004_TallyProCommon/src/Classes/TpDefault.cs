// Own definitions (missing from the tree) of codes the business objects write to the transaction tables.
namespace TallyProCommon
{
    public static class TpDefault
    {
        // Passed as the year to LiveTransaction.GetNextBatchNumber, where 0 means the company's current year.
        public enum BatchUsageEnum : byte { StandardTransactions = 0 }

        // tConsolidation of a posting: 0 an ordinary posting, 1 a consolidation posting.
        public enum TransactionConsolidationStatusEnum : byte { NotConsolidated = 0, Consolidated = 1 }
    }

    public static class CslConsolidation
    {
        // tConsolidation 9 marks a posting already taken into a consolidation (MainCodeBase.ConsolidateCosts).
        public enum ConsolidationTypeEnum { Closed = 9 }
    }

    public static class MemVars
    {
        public static int LastBoError { get; set; }
    }

    public static class Constants
    {
        public const int cnNoBoError = 0;
    }
}
