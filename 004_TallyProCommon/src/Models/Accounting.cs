/*
 * Reads and posts accounting data for one company at a time. Static helpers query ledgers, drafts
 * and transactions through cslWsHelper, filtered by cslAppVars.ThisApp.CurrentUser.CompanyNumber,
 * while the posting, numbering, remittance and period-end members use dc and dc.CompanyNumber.
 * Posting follows one path: PostAccounting turns each draft row into balanced lines,
 * PostTransaction inserts each line into TransactionsLive, and UpdateLedger adds the amount to the
 * account's Balance and to a bucket of its PeriodValues row, all inside one cslDataTransaction
 * that is rolled back at the first failure. Allocation, payment and remittance mark settled
 * amounts in tValue3, tValue4 and tValue5 of those rows, and ValidatePostings and ForcePostings
 * compare or overwrite stored figures against sums recomputed from TransactionsLive. When
 * cslAppVars.CalledFrom is WebApp, Remittance, PerformPeriodEnd and PostAccounting pass this
 * object as XML to TpWs instead of touching the database.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Web;
using System.Xml.Schema;
using System.Xml.Serialization;
using fenmeVex;
using Microsoft.VisualBasic;
using Tools;
using Tools.DataIO;

namespace TallyProCommon.Models {
    /// <summary>
    /// Queries are built as literal SQL text: user text goes through SqlText and IDs through
    /// SqlNumber before being concatenated. Static members need cslAppVars.ThisApp.CurrentUser to
    /// be set, because they take the company number from it. Members that use dc.CompanyNumber can
    /// address a different company from the current user's if the two differ.
    /// </summary>
    public class Accounting : cslBoBase {
        public Accounting() {
        }
        public Accounting(cslData dc) : base(dc) { }
        /// <summary>
        /// Each parameterless overload in this class declares its own Errors flag and drops it
        /// after the call, so a caller that needs to know whether the query failed must use the ref
        /// overload.
        /// </summary>
        public static DataSet GetNominalChart() {
            var Errors = false;

            return GetNominalChart(ref Errors);
        }

        public static DataSet GetNominalChart(ref bool Errors) {
            // Unlike the NominalLedger queries below, this ORDER BY has no CAST, so Code sorts by
            // its own column type.
            return cslWsHelper.GetDataSet("SELECT Code, Description, Level, SignChange, BlankLines FROM NominalChart " + "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " ORDER BY Code", ref Errors);
        }

        public static DataSet GetNominalAccounts() {
            var Errors = false;

            return GetNominalAccounts(ref Errors);
        }

        public static DataSet GetNominalAccounts(ref bool Errors) {
            // CAST(Code AS decimal(18,2)) sorts codes by numeric value, so "1.5" comes before "2"
            // and "2" before "10". It also means every Code for the company has to convert to a
            // number, because SQL Server stops the query with a conversion error on one that
            // doesn't.
            return cslWsHelper.GetDataSet("SELECT Code, Title, Balance FROM NominalLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " ORDER BY CAST(Code AS decimal(18,2))", ref Errors);
        }

        public static DataSet GetNominalAccounts(string Type) {
            bool Errors = false;

            return GetNominalAccounts(Type, ref Errors);
        }

        public static DataSet GetNominalAccounts(string Type, ref bool Errors) {
            // SqlText doubles each single quote, so a Type of A'B is sent as 'A''B'. A null Type
            // becomes an empty string and matches only accounts whose Type is ''.
            return cslWsHelper.GetDataSet("SELECT Code, Title, Balance FROM NominalLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND Type = '" + SqlText(Type) + "'" + " ORDER BY CAST(Code AS decimal(18,2))", ref Errors);
        }

        public static DataSet GetNominalAccountsFull() {
            var Errors = false;

            return GetNominalAccountsFull(ref Errors);
        }

        public static DataSet GetNominalAccountsFull(ref bool Errors) {
            // Returns the wider column set, including ChartDebit, ChartCredit and BalanceBF, under
            // the same company filter and numeric Code order as GetNominalAccounts.
            return cslWsHelper.GetDataSet("SELECT Code, Title, Type, ChartDebit, ChartCredit, Balance, BalanceBF FROM NominalLedger " + "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " "
                + "ORDER BY CAST(Code AS decimal(18,2))", ref Errors);
        }

        public static DataSet GetSingleNominalAccountDetails(string NominalCode) {
            var Errors = false;

            return GetSingleNominalAccountDetails(NominalCode, ref Errors);
        }

        public static DataSet GetSingleNominalAccountDetails(string NominalCode, ref bool Errors) {
            // TOP 1 limits the result to at most one row even if a Code is repeated, and the ORDER
            // BY then only decides which duplicate wins, still requiring the matching codes to be
            // numeric. An unknown code gives a table with no rows rather than an error.
            return cslWsHelper.GetDataSet("SELECT TOP 1 Title, Type, ChartDebit, ChartCredit, Balance, BalanceBF FROM NominalLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND Code = " + CslData.MakeStr(NominalCode) + " ORDER BY CAST(Code AS decimal(18,2))", ref Errors);
        }

        public static DataSet GetSalesAccounts() {
            var Errors = false;

            return GetSalesAccounts(ref Errors);
        }

        public static DataSet GetSalesAccounts(ref bool Errors) {
            // ISNULL(Status, 0) = 0 keeps accounts with a null Status as well as those set to 0.
            // Any other Status value hides the customer from this list.
            return cslWsHelper.GetDataSet("SELECT Code, Title, Balance FROM SalesLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND ISNULL(Status, 0) = 0 ORDER BY Code", ref Errors);
        }

        public static DataSet GetInvoiceParagraphs() {
            var Errors = false;

            return GetInvoiceParagraphs(ref Errors);
        }

        public static DataSet GetInvoiceParagraphs(ref bool Errors) {
            // No ORDER BY is given, so the paragraphs arrive in whatever order the database
            // returns them.
            return cslWsHelper.GetDataSet("SELECT Name, Memo, Charge, TaxCode, FinancialCode FROM InvoiceParagraphs WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber, ref Errors);
        }

        public static string[,] GetPaymentTerms() {
            bool Errors = false;

            return GetPaymentTerms(ref Errors);
        }

        /// <summary>
        /// Flattens PaymentTerms into a two-row array: row 0 holds codes and row 1 titles, with one
        /// column per term in Title order. For the terms (30, Thirty days) and (7, Weekly),
        /// TermsData[0,0] is "30" and TermsData[1,1] is "Weekly".
        /// </summary>
        public static string[,] GetPaymentTerms(ref bool Errors) {
            string[,] TermsData = null;

            DataTable dtTerms = null;

            var Data = cslWsHelper.GetDataSet("SELECT Code, Title FROM PaymentTerms WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " ORDER BY Title", ref Errors);
            // A failed query, a null DataSet and an empty table all return null rather than an
            // empty array, so callers must check for null before reading GetUpperBound(1).
            if (Errors) {
                return TermsData;
            }

            if ((Data == null) || (Data.Tables[0].Rows.Count <= 0)) {
                return TermsData;
            }

            dtTerms = Data.Tables[0];

            // The first dimension picks code or title and the second picks the term, which is why
            // the loop writes [0, i] and [1, i].
            TermsData = new string[2, dtTerms.Rows.Count];

            for (short i = 0; i < dtTerms.Rows.Count; i++) {
                TermsData[0, i] = dtTerms.Rows[i]["Code"].ToString();
                TermsData[1, i] = dtTerms.Rows[i]["Title"].ToString();
            }

            return TermsData;
        }

        public static DataTable GetAccountsData(string StrSQL) {
            bool Errors = false;

            return GetAccountsData(StrSQL, ref Errors);
        }

        /// <summary>
        /// StrSQL runs exactly as given. No company filter is added here, so the caller's SQL must
        /// restrict csl_Company itself.
        /// </summary>
        public static DataTable GetAccountsData(string StrSQL, ref bool Errors) {
            return cslWsHelper.GetDataTable(StrSQL, ref Errors);
        }

        /// <summary>
        /// Marks the listed TransactionsLive rows as reconciled by setting tBool to the text
        /// 'True'. GetBankReconciliation lists only rows whose tBool is null or 'False', so these
        /// rows drop out of it. An empty array returns false without touching the database.
        /// </summary>
        public static bool Reconcile(string[] tID) {
            if (tID.Length != 0) {
                var SQL = "UPDATE TransactionsLive SET tBool = 'True' WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tID IN (";
                for (int i = 0; i <= tID.GetUpperBound(0); i++) {
                    // SqlNumber turns each ID into invariant number text or the word NULL, so
                    // ["12", "x", "7"] builds "IN (12,NULL,7,". A NULL entry matches no row, so an
                    // ID that doesn't parse is simply left out of the update.
                    SQL += SqlNumber(tID[i]) + ",";
                }

                // Cuts the trailing comma left by the loop and closes the list, so "IN (12,7,"
                // becomes "IN (12,7)".
                SQL = SQL.Substring(0, SQL.Length - 1) + ")";
                return cslWsHelper.ExecuteSqlStatement(SQL);
            }
            else {
                return false;
            }
        }

        /// <summary>
        /// Reverses Reconcile by writing 'False' to tBool, which puts the rows back into
        /// GetBankReconciliation. The same empty-array and ID rules apply.
        /// </summary>
        public static bool UnReconcile(string[] tID) {
            if (tID.Length != 0) {
                var SQL = "UPDATE TransactionsLive SET tBool = 'False' WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tID IN (";
                for (int i = 0; i <= tID.GetUpperBound(0); i++) {
                    SQL += SqlNumber(tID[i]) + ",";
                }

                SQL = SQL.Substring(0, SQL.Length - 1) + ")";
                return cslWsHelper.ExecuteSqlStatement(SQL);
            }
            else {
                return false;
            }
        }

        public static string TestPostings() {
            bool Errors = false;

            return TestPostings(ref Errors);
        }

        /// <summary>
        /// Returns the source code of any draft line the current user holds in TransactionsPosting
        /// other than 'SJ', so a non-empty result names a source with unposted drafts. If Data is
        /// null, the call below still runs, because CNullString is an extension method and C#
        /// passes the null in as its argument.
        /// </summary>
        public static string TestPostings(ref bool Errors) {
            object Data = cslWsHelper.GetScalarValue("SELECT TOP 1 tSource FROM TransactionsPosting WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tUser = " + cslAppVars.ThisApp.CurrentUser.UserNumber + " AND tSource <> 'SJ'", ref Errors);
            return Data.CNullString();
        }

        public static DataTable GetPostings(string Source) {
            bool Errors = false;

            return GetPostings(Source, ref Errors);
        }

        /// <summary>
        /// Reads the current user's drafts for one source, with the same columns SavePostings
        /// writes and PostAccounting reads (Date through CostCode). A failed query and a null table
        /// both return null, so null is the only failure signal a caller gets here.
        /// </summary>
        public static DataTable GetPostings(string Source, ref bool Errors) {
            DataTable Data = cslWsHelper.GetDataTable("SELECT Date, CashCode, Line, Ledger, Code, Title, Reference, Memo, Gross, VAT, Net, NominalCode, CostCode FROM TransactionsPosting WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tUser = " + cslAppVars.ThisApp.CurrentUser.UserNumber + " AND tSource = '" + SqlText(Source) + "'", ref Errors);
            if ((Errors) || (Data == null)) {
                return null;
            }
            else {
                return Data;
            }
        }

        /// <summary>
        /// Clears every draft of the current user for one source, using the same filter
        /// SavePostings applies as its first statement.
        /// </summary>
        public static bool DeletePostings(string Source) {
            return cslWsHelper.ExecuteSqlStatement("DELETE FROM TransactionsPosting WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tUser = " + cslAppVars.ThisApp.CurrentUser.UserNumber + " AND tSource = '" + SqlText(Source) + "'");
        }

        public static bool SavePostings(string Source, DataTable dt) {
            // Existing drafts for this user and source are removed first, so saving replaces
            // rather than appends. The delete runs in the same batch as the inserts, so a failure
            // keeps the existing drafts.
            string[] SQL = new string[dt.Rows.Count + 1];
            // Slot 0 of the batch holds the delete, which is why the array is one longer than the
            // row count and each row's insert goes into slot i + 1.
            SQL[0] = "DELETE FROM TransactionsPosting WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tUser = " + cslAppVars.ThisApp.CurrentUser.UserNumber + " AND tSource = '" + SqlText(Source) + "'";

            for (int i = 0; i < dt.Rows.Count; i++) {
                // Each insert numbers its own row: @Id is the company's highest tID in
                // TransactionsPosting plus 1, or 1 when there is none. Because each statement runs
                // after the previous insert, a highest ID of 41 gives the new rows 42, 43 and so
                // on. The INSERT has no column list, so its values must stay in the table's column
                // order: company, @Id, user, source, then the row's Date through CostCode. Every
                // column named must exist in dt, because DataRow's indexer throws
                // ArgumentException for an unknown column name.
                SQL[i + 1] = "DECLARE @Id int " + 
                    "SET @Id = ISNULL((SELECT TOP 1 tID FROM TransactionsPosting WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " ORDER BY tID DESC), 0) + 1 " + 
                    "INSERT INTO TransactionsPosting VALUES (" + cslAppVars.ThisApp.CurrentUser.CompanyNumber + ", @Id, " + cslAppVars.ThisApp.CurrentUser.UserNumber + ", " + CslData.MakeStr(Source) + ", " + CslData.MakeDateTime(dt.Rows[i]["Date"]) + ", " + CslData.MakeStr(dt.Rows[i]["CashCode"]) + ", " + CslData.MakeNum(dt.Rows[i]["Line"]) + ", " + CslData.MakeStr(dt.Rows[i]["Ledger"]) + ", " + CslData.MakeStr(dt.Rows[i]["Code"]) + ", " + CslData.MakeStr(dt.Rows[i]["Title"]) + ", " + CslData.MakeStr(dt.Rows[i]["Reference"]) + ", " + CslData.MakeStr(dt.Rows[i]["Memo"]) + ", " + CslData.MakeNum(dt.Rows[i]["Gross"], 2) + ", " + CslData.MakeNum(dt.Rows[i]["VAT"], 2) + ", " + CslData.MakeNum(dt.Rows[i]["Net"], 2) + ", " + CslData.MakeStr(dt.Rows[i]["NominalCode"]) + ", " + CslData.MakeStr(dt.Rows[i]["CostCode"]) + ")";
            }

            return cslWsHelper.ExecuteTransactionBatch(SQL);
        }

        public static DataSet GetPurchaseAccounts() {
            var Errors = false;

            return GetPurchaseAccounts(ref Errors);
        }

        public static DataSet GetPurchaseAccounts(ref bool Errors) {
            return cslWsHelper.GetDataSet("SELECT Code, Title, Balance FROM PurchaseLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " ORDER BY Code", ref Errors);
        }

        public static DataSet GetSupplierMergeData(string Code, ref bool Errors) {
            // Loads every purchase ledger account of the company with the remittance columns
            // Remittance writes (ChequeNumber, Payment, PaymentDate), then drops each row whose
            // Code is not exactly Code. The test is an ordinal, case-sensitive string comparison,
            // and a null Code column reads as an empty string through Convert.ToString. Select()
            // returns a separate array of rows, so removing rows from the table inside the loop
            // does not disturb the enumeration. The DataSet is returned even when no row is left.
            DataSet Data = cslWsHelper.GetDataSet("SELECT Code, Title, Balance, ChequeNumber, Payment, PaymentDate FROM PurchaseLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber, ref Errors);
            // The supplier is picked here rather than in the SQL text: the client data channel takes no parameters.
            if (Data != null && Data.Tables.Count > 0)
                foreach (DataRow Row in Data.Tables[0].Select())
                    if (Convert.ToString(Row["Code"]) != Code) Data.Tables[0].Rows.Remove(Row);
            return Data;
        }

        public static DataSet GetBankAccounts() {
            var Errors = false;

            return GetBankAccounts(ref Errors);
        }

        public static DataSet GetBankAccounts(ref bool Errors) {
            // NominalCode is the nominal account that goes with each bank account.
            // ValidatePostings joins CashLedger.NominalCode to NominalLedger.Code to compare the
            // two balances.
            return cslWsHelper.GetDataSet("SELECT Code, Title, Balance, NominalCode FROM CashLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " ORDER BY Code", ref Errors);
        }

        public static DataSet GetBankAccountsFull() {
            var Errors = false;

            return GetBankAccountsFull(ref Errors);
        }
        public static DataSet GetBankAccountsFull(ref bool Errors) {
            return cslWsHelper.GetDataSet("SELECT Code, Title, Balance, NominalCode, SortCode, AccountNumber " + "FROM CashLedger " + "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " " + "ORDER BY Code", ref Errors);
        }

        public static DataSet GetTaxAccounts() {
            var Errors = false;

            return GetTaxAccounts(ref Errors);
        }

        public static DataSet GetTaxAccounts(ref bool Errors) {
            // Returns each tax code with its Rate, ordered by Code.
            return cslWsHelper.GetDataSet("SELECT Code, Title, Rate FROM TaxLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " ORDER BY Code", ref Errors);
        }

        public static DataSet GetCostAccounts() {
            var Errors = false;

            return GetCostAccounts(ref Errors);
        }

        public static DataSet GetCostAccounts(ref bool Errors) {
            // Status = 0 is a plain comparison, so a cost account whose Status is null is left out
            // here, unlike the ISNULL test GetSalesAccounts uses.
            return cslWsHelper.GetDataSet("SELECT Code, Title, SalesCode FROM CostLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND Status = 0 ORDER BY Code", ref Errors);
        }

        public static DataSet GetPeriodValues(string Ledger) {
            var Errors = false;

            return GetPeriodValues(Ledger, ref Errors);
        }

        public static DataSet GetPeriodValues(string Ledger, ref bool Errors) {
            // Ledger is the AppObject letter under which UpdateLedger files each account's period
            // buckets: N, S, P or B in this class. Rows come back ordered by Code, then PYear,
            // then Period, so all periods of one account stay together.
            return cslWsHelper.GetDataSet("SELECT Code, PYear, Period, Value1, Value2, Value3, Value4, Value5, " + "Value6, Value7, Value8, Value9 FROM PeriodValues WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND AppObject = '" + SqlText(Ledger) + "' ORDER BY Code, PYear, Period", ref Errors);
        }

        /// <summary>
        /// Removes every TransactionsLive row of one year, period and batch, and touches only
        /// TransactionsLive. The Balance and PeriodValues amounts that UpdateLedger added when the
        /// batch was posted stay as they are. Non-numeric text becomes NULL through SqlNumber and
        /// matches nothing, and a Batch of "0" selects the counter rows that GetNextBatchNumber
        /// keeps.
        /// </summary>
        public bool DeletePostingsBatch(string Year, string Period, string Batch) {
            return cslWsHelper.ExecuteSqlStatement("DELETE FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear = " + SqlNumber(Year) + " AND tPeriod = " + SqlNumber(Period) + " AND tBatch = " + SqlNumber(Batch));
        }

        /// <summary>
        /// Counts lines in the batch whose tValue3 is non-zero, the column that Allocate and
        /// Remittance fill, so a count above 0 shows that part of the batch has been allocated or
        /// paid. A failed query or a null result returns -1, which callers can tell apart from a
        /// real count of 0.
        /// </summary>
        public int TestPostingsBatch(string Year, string Period, string Batch) {
            bool Errors = false;

            object Data = cslWsHelper.GetScalarValue("SELECT COUNT(*) FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear = " + SqlNumber(Year) + " AND tPeriod = " + SqlNumber(Period) + " AND tBatch = " + SqlNumber(Batch) + " AND ISNULL(tValue3, 0) <> 0", ref Errors);
            if (Errors || Data == null) {
                return -1;
            } else {
                return Data.CNullInt32();
            }
        }

        public static DataTable GetBankReconciliation(string Code) {
            var Errors = false;

            return GetBankReconciliation(Code, ref Errors);
        }

        /// <summary>
        /// Lists the bank ledger lines ('B') posted against one bank code that are not yet
        /// reconciled, oldest first. tValue1 is the signed amount PostTransaction stored for each
        /// line.
        /// </summary>
        public static DataTable GetBankReconciliation(string Code, ref bool Errors) {
            return cslWsHelper.GetDataTable("SELECT tDate, tSource, tReference, tMemo, tValue1 From TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tLedger = 'B' AND tMainCode ='" + SqlText(Code) + "' AND ISNULL(tBool, 'False') = 'False' ORDER BY tDate", ref Errors);
        }

        /// <summary>
        /// Gives the listed rows one new allocation number and marks their full amount as allocated
        /// by copying tValue1 into tValue3. PostingIDs needs at least one entry, because the
        /// closing step removes the last character of the text and expects it to be a comma.
        /// </summary>
        public static bool Allocate(string[] PostingIDs) {
            bool Errors = false;

            // The next allocation number is the company's highest aID plus 1. In a descending sort
            // SQL Server puts null aID values last, so TOP 1 picks the highest non-null aID. When
            // every aID is null, the row read gives ISNULL(NULL, 0) + 1 = 1. With a highest aID of
            // 14, the new number is 15.
            string SQL = "SELECT TOP 1 ISNULL(aID, 0) + 1 FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " ORDER BY aID DESC";
            int AllocationID = cslWsHelper.GetScalarValue(SQL, ref Errors).CNullInt32();

            // A query error or any result below 1 stops here, before any row is changed.
            if (Errors || AllocationID == 0 || AllocationID < 1) {
                return false;
            }

            // AllocationID is written into the SET clause now, which is why the loop below can
            // reuse the variable as its counter. IDs ["3", "9"] with number 15 give "SET tValue3 =
            // tValue1, aID = 15 WHERE ... tID IN (3,9)".
            SQL = "UPDATE TransactionsLive SET tValue3 = tValue1, aID = " + AllocationID.ToString() + " WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tID IN (";

            for (AllocationID = 0; AllocationID <= PostingIDs.GetUpperBound(0); AllocationID++) {
                SQL += SqlNumber(PostingIDs[AllocationID]) + ",";
            }

            SQL = SQL.Substring(0, SQL.Length - 1) + ")";
            return cslWsHelper.ExecuteSqlStatement(SQL);
        }

        /// <summary>
        /// Undoes one allocation for the listed rows by clearing tValue3 and aID. The aID =
        /// AllocationID condition leaves alone any listed row that belongs to another allocation.
        /// As with Allocate, PostingIDs needs at least one entry.
        /// </summary>
        public static bool Unallocate(int AllocationID, string[] PostingIDs) {
            string SQL = "UPDATE TransactionsLive SET tValue3 = 0, aID = 0 WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND aID = " + AllocationID.ToString() + " AND tID IN (";

            for (int i = 0; i <= PostingIDs.GetUpperBound(0); i++) {
                SQL += SqlNumber(PostingIDs[i]) + ",";
            }

            SQL = SQL.Substring(0, SQL.Length - 1) + ")";
            return cslWsHelper.ExecuteSqlStatement(SQL);
        }

        /// <summary>
        /// Sums tValue3 over the listed rows, which is the allocated or paid part of their amounts.
        /// A failed query and a null result both give 0. The same rule as Allocate applies to an
        /// empty PostingIDs.
        /// </summary>
        public static decimal GetAllocationBalance(string[] PostingIDs) {
            bool Errors = false;

            string SQL = "SELECT SUM(tValue3) FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tID IN (";

            for (int i = 0; i <= PostingIDs.GetUpperBound(0); i++) {
                SQL += SqlNumber(PostingIDs[i]) + ",";
            }

            SQL = SQL.Substring(0, SQL.Length - 1) + ")";
            object Data = cslWsHelper.GetScalarValue(SQL, ref Errors);

            if (Errors || Data == null) {
                return 0;
            }
            else {
                return Data.CNullDecimal();
            }
        }

        /// <summary>
        /// Pays one supplier the total that PaymentUpdate marked in tValue5 on the supplier's
        /// purchase invoice lines ('P' ledger, 'PI' source). Inside one transaction, tValue5 moves
        /// to tValue4. When Process is true, tValue5 is also taken off tValue3, and balancing bank
        /// and supplier lines are posted. The supplier's PurchaseLedger row gets the cheque number,
        /// amount and date in both cases, and any failing step rolls everything back and returns
        /// false.
        /// </summary>
        public bool Remittance(int Year, int Period, int Batch, int Post, short UserNumber, string BankControl, string PurchaseControl, string TaxControl, DateTime PaymentDate, string BankCode, string SupplierCode, int ChequeNumber, bool Process) {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.WebApp) {
                return TpWs.Remittance(ToXml(), Year, Period, Batch, Post, UserNumber, BankControl, PurchaseControl, TaxControl, PaymentDate, BankCode, SupplierCode, ChequeNumber, Process);
            }

            bool Errors = false;

            // This is read before the transaction starts, so the two lines posted below use the
            // total as it stood at this read.
            string SQL = "SELECT SUM(tValue5) FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " AND tLedger = 'P' AND tSource = 'PI' AND tMainCode = '" + SqlText(SupplierCode) + "'";
            decimal Payment = dc.GetScalarValue(SQL, ref Errors).CNullDecimal();
            if (Errors) {
                return false;
            }

            cslDataTransaction Trans = new cslDataTransaction(dc);
            Trans.Start(ref Errors);

            if ((Errors)) {
                return false;
            }

            if (Process) {
                // With Process, tValue3 falls by the paid amount. Take an invoice posted with
                // tValue1 = -120 and marked with tValue5 = 120: it ends with tValue3 = 0 - 120 =
                // -120, tValue4 = 120 and tValue5 = 0. tValue1 - tValue3 is then 0, so nothing
                // stays outstanding.
                SQL = "UPDATE TransactionsLive SET tValue3 = ISNULL(tValue3, 0) - ISNULL(tValue5, 0), tValue4 = ISNULL(tValue5, 0), tValue5 = 0 WHERE csl_Company = " + dc.CompanyNumber + " AND tLedger = 'P' AND tSource = 'PI' AND tMainCode = '" + SqlText(SupplierCode) + "'";
            }
            else {
                // Without Process, the marked amount is only recorded in tValue4 and the mark in
                // tValue5 is cleared. tValue3 and the ledgers are left unchanged.
                SQL = "UPDATE TransactionsLive SET tValue4 = ISNULL(tValue5, 0), tValue5 = 0 WHERE csl_Company = " + dc.CompanyNumber + " AND tLedger = 'P' AND tSource = 'PI' AND tMainCode = '" + SqlText(SupplierCode) + "'";
            }

            Trans.ExecuteSQLStatement(SQL, ref Errors);
            if (Errors) {
                Trans.RollBack();
                return false;
            }

            if (Process) {
                // Two lines share the batch and post number. The bank control line at level 0
                // takes -Payment against BankCode, and the purchase control line at level 1 takes
                // +Payment, with tValue3 = Payment, against the supplier, so the pair sums to
                // zero. Year and Period are cast to byte, the width PostTransaction takes.
                if (!PostTransaction((byte)Year, (byte)Period, Batch, Post, 0, 0, UserNumber, PaymentDate, "BP", BankControl, "B", BankCode, "", ChequeNumber.ToString(), "Remittance Advice", Payment * -1, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans)) {
                    Trans.RollBack();
                    return false;
                }

                // Through UpdateLedger, the supplier line lowers the PurchaseLedger Balance. In
                // the 120 example, Value1 = 120 is negated to -120 for the 'P' ledger, while the
                // bank line adds -120 to the CashLedger Balance of BankCode in the 'BP' bucket.
                if (!PostTransaction((byte)Year, (byte)Period, Batch, Post, 1, 0, UserNumber, PaymentDate, "BP", PurchaseControl, "P", SupplierCode, "", ChequeNumber.ToString(), "Remittance Advice", Payment, 0, Payment, 0, 0, 0, "1", TaxControl, 0, ref Trans)) {
                    Trans.RollBack();
                    return false;
                }
            }

            // Runs whether or not Process is set, so every call stamps the supplier with this
            // cheque number, payment total and date, which GetSupplierMergeData reads back. The
            // cheque number is stored as quoted text.
            SQL = "UPDATE PurchaseLedger SET ChequeNumber = '" + ChequeNumber.ToString() + "', Payment = " + Payment.ToString("0.00") + ", PaymentDate = " + CslData.MakeDateTime(PaymentDate) + " WHERE csl_Company = " + dc.CompanyNumber + " AND Code = '" + SqlText(SupplierCode) + "'";
            Trans.ExecuteSQLStatement(SQL, ref Errors);
            if (Errors) {
                Trans.RollBack();
                return false;
            }

            // Only a successful Commit makes the tValue changes, the two postings and the supplier
            // update visible, and they all appear together.
            Trans.Commit(ref Errors);
            if (Errors) {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Marks amounts for payment in tValue5, which Remittance later sums. With one ID, the
        /// given Payment is stored as it is. With several, Payment only chooses between clearing
        /// (0) and marking each row's own outstanding amount, (tValue1 - tValue3) * -1, so a
        /// purchase invoice with tValue1 = -120 and tValue3 = -20 is marked 100.
        /// </summary>
        public static bool PaymentUpdate(string[] PostingIDs, decimal Payment) {
            string SQL = "UPDATE TransactionsLive ";

            if (PostingIDs.Length == 1) {
                SQL += "SET tValue5 = " + Payment.ToString("0.00") + " WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tID = " + SqlNumber(PostingIDs[0]);
            }
            else {
                if (Payment == 0) {
                    SQL += "SET tValue5 = 0 ";
                }
                else {
                    SQL += "SET tValue5 = (tValue1 - ISNULL(tValue3, 0)) * -1 ";
                }

                SQL += "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tID IN (";

                for (int i = 0; i <= PostingIDs.GetUpperBound(0); i++) {
                    SQL += SqlNumber(PostingIDs[i]) + ",";
                }

                SQL = SQL.Substring(0, SQL.Length - 1) + ")";
            }

            return cslWsHelper.ExecuteSqlStatement(SQL);
        }

        /// <summary>
        /// Uses the same numbering SQL as GetNextBatchNumber, but runs it through cslWsHelper and
        /// takes the company from the current user instead of dc. A failed call or a null result
        /// returns 1.
        /// </summary>
        public int GetNextBatchNumberExternal(int YearNumber, int PeriodNumber) {
            bool Errors = false;

            object Data = cslWsHelper.GetScalarValue("DECLARE @Post int " + 
                "DECLARE @Id int " + 
                "SET @Post = (SELECT TOP 1 tPost FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear = " + YearNumber.ToString() + " AND tPeriod = " + PeriodNumber.ToString() + " AND tBatch = 0 ORDER BY tPost DESC) " + 
                "IF @Post IS NULL " + 
                    "BEGIN " + 
                    "SET @Id = ISNULL((SELECT TOP 1 tID + 1 FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " ORDER BY tID DESC), 1) " + 
                    "INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tLevel1, tLevel2) VALUES (" + cslAppVars.ThisApp.CurrentUser.CompanyNumber + ", @Id, " + YearNumber.ToString() + ", " + PeriodNumber.ToString() + ", 0, 1, 0 , 0) " + 
                    "END " + 
                "ELSE " + 
                    "BEGIN " + 
                    "SET @Id = ISNULL((SELECT TOP 1 tBatch FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear = " + YearNumber.ToString() + " AND tPeriod = " + PeriodNumber.ToString() + " ORDER BY tBatch DESC), 0) " + 
                    "IF @Post < @Id " + 
                        "BEGIN " + 
                        "SET @Post = @Id + 1 " + 
                        "END " + 
                    "ELSE " + 
                        "BEGIN " + 
                        "SET @Post = @Post + 1 " + 
                        "END " + 
                    "UPDATE TransactionsLive SET tPost = @Post WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear = " + YearNumber.ToString() + " AND tPeriod = " + PeriodNumber.ToString() + " AND tBatch = 0 " + 
                    "END " + 
                "SELECT tPost FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear = " + YearNumber.ToString() + " AND tPeriod = " + PeriodNumber.ToString() + " AND tBatch = 0", ref Errors);

            if (Errors || Data == null) {
                return 1;
            }
            else {
                return System.Convert.ToInt32(Data);
            }
        }

        /// <summary>
        /// Hands out the next batch number for a year and period and stores it, all in one SQL
        /// batch. The counter is a TransactionsLive row with tBatch = 0 whose tPost holds the last
        /// number issued. With no such row, one is inserted with tPost = 1 and a tID one above the
        /// company's highest (1 if there is none). Otherwise the counter moves to one past the
        /// larger of itself and the highest real tBatch: counter 7 with batch 9 present gives 10,
        /// and counter 12 with highest batch 9 gives 13. The final SELECT returns the stored value.
        /// </summary>
        public int GetNextBatchNumber(int YearNumber, int PeriodNumber) {
            bool Errors = false;

            string SQL = "DECLARE @Post int " + 
                "DECLARE @Id int " + 
                "SET @Post = (SELECT TOP 1 tPost FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " AND tYear = " + YearNumber.ToString() + " AND tPeriod = " + PeriodNumber.ToString() + " AND tBatch = 0 ORDER BY tPost DESC) " + 
                "IF @Post IS NULL " + 
                    "BEGIN " + 
                    "SET @Id = ISNULL((SELECT TOP 1 tID + 1 FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " ORDER BY tID DESC), 1) " + 
                    "INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tLevel1, tLevel2) VALUES (" + dc.CompanyNumber + ", @Id, " + YearNumber.ToString() + ", " + PeriodNumber.ToString() + ", 0, 1, 0 , 0) " + 
                    "END " + 
                "ELSE " + 
                    "BEGIN " + 
                    "SET @Id = ISNULL((SELECT TOP 1 tBatch FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " AND tYear = " + YearNumber.ToString() + " AND tPeriod = " + PeriodNumber.ToString() + " ORDER BY tBatch DESC), 0) " + 
                    "IF @Post < @Id " + 
                        "BEGIN " + 
                        "SET @Post = @Id + 1 " + 
                        "END " + 
                    "ELSE " + 
                        "BEGIN " + 
                        "SET @Post = @Post + 1 " + 
                        "END " + 
                    "UPDATE TransactionsLive SET tPost = @Post WHERE csl_Company = " + dc.CompanyNumber + " AND tYear = " + YearNumber.ToString() + " AND tPeriod = " + PeriodNumber.ToString() + " AND tBatch = 0 " + 
                    "END " + 
                "SELECT tPost FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " AND tYear = " + YearNumber.ToString() + " AND tPeriod = " + PeriodNumber.ToString() + " AND tBatch = 0";

            // A failed query or a null result returns 1, the same number a fresh counter would
            // give.
            object Data = dc.GetScalarValue(SQL, ref Errors);

            if (Errors || Data == null) {
                return 1;
            }
            else {
                return System.Convert.ToInt32(Data);
            }
        }

        /// <summary>
        /// Closes one period, and at the last period of a year also rolls the books into the next
        /// year. Web app calls go to TpWs. Windows app calls run every step inside one transaction
        /// that is rolled back at the first failure. Any other origin returns false without doing
        /// anything.
        /// </summary>
        public bool PerformPeriodEnd(int Year, int Period, bool IsInLastPeriod, bool LockCurrentPeriod, string NominalPL, bool MoveBudgets) {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.WebApp) {
                return TpWs.PerformPeriodEnd(ToXml(), Year, Period, IsInLastPeriod, LockCurrentPeriod, NominalPL, MoveBudgets);
            }

            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.WindowsApp) {
                string SQL = "";
                bool Errors = false;
                bool NewYear = false;
                byte NewPeriodYear = 0, NewPeriodNumber = 0;
                cslDataTransaction Trans = new cslDataTransaction(dc);

                Trans.Start(ref Errors);
                if (Errors) {
                    return false;
                }

                // Works out the period that becomes current. Period 4 of year 3 moves to period 5
                // of year 3, while the last period of year 3 moves to period 1 of year 4 and sets
                // NewYear.
                if (!IsInLastPeriod) {
                    NewPeriodYear = (byte)Year;
                    NewPeriodNumber = (byte)(Period + 1);
                }
                else {
                    NewPeriodYear = (byte)(Year + 1);
                    NewPeriodNumber = 1;
                    NewYear = true;
                }

                // Stores the new current period number as text in the csl_Config row whose Code is
                // 'ZPCP'. The year goes into the 'ZPCY' row, and only when the year changes.
                SQL = "UPDATE csl_Config SET [Data] = '" + NewPeriodNumber.ToString() + "' WHERE csl_Company = " + dc.CompanyNumber + " AND [Code] = 'ZPCP'";
                Trans.ExecuteSQLStatement(SQL, ref Errors);
                if (Errors) {
                    Trans.RollBack();
                    return false;
                }

                if (NewYear) {
                    SQL = "UPDATE csl_Config SET [Data] = '" + NewPeriodYear.ToString() + "' WHERE csl_Company = " + dc.CompanyNumber + " AND [Code] = 'ZPCY'";
                    Trans.ExecuteSQLStatement(SQL, ref Errors);
                    if (Errors) {
                        Trans.RollBack();
                        return false;
                    }

                    SQL = "SELECT PYear FROM Years WHERE csl_Company = " + dc.CompanyNumber + " AND PYear = " + NewPeriodYear.ToString();

                    // dc.GetExists runs through dc rather than Trans. The new year is created only
                    // when there is no Years row for it yet.
                    bool NewYearExists = dc.GetExists(SQL, ref Errors);
                    if (Errors) {
                        Trans.RollBack();
                        return false;
                    }

                    if (!NewYearExists) {
                        // CreateNewYear_Server gets the open transaction by ref, so it neither
                        // commits nor rolls back on its own; a false return is rolled back here.
                        if (!CreateNewYear_Server(Year, ref Trans)) {
                            Trans.RollBack();
                            return false;
                        }
                    }

                    // Year-end close in one SQL batch. The total of every non-'B' nominal Balance
                    // is kept in @Balance, those accounts are set to zero, each 'B' account
                    // carries its Balance into BalanceBF, and @Balance is added to both Balance
                    // and BalanceBF of NominalPL. The total must be read before the zeroing
                    // statement. For non-'B' balances of -500 and 300, @Balance is -200, and a 'B'
                    // NominalPL account standing at 1000 ends at 800 in both columns.
                    SQL = "DECLARE @Balance decimal(18,2); " + "SET @Balance = (SELECT SUM(Balance) FROM NominalLedger WHERE csl_Company = " + dc.CompanyNumber + " AND Type <> 'B'); " + "UPDATE NominalLedger SET Balance = 0, BalanceBF = 0 WHERE csl_Company = " + dc.CompanyNumber + " AND Type <> 'B'; " + "UPDATE NominalLedger SET BalanceBF = Balance WHERE csl_Company = " + dc.CompanyNumber + " AND Type = 'B'; " + "UPDATE NominalLedger SET Balance = Balance + @Balance, BalanceBF = BalanceBF + @Balance WHERE csl_Company = " + dc.CompanyNumber + " AND Code = '" + SqlText(NominalPL) + "';";
                    Trans.ExecuteSQLStatement(SQL, ref Errors);
                    if (Errors) {
                        Trans.RollBack();
                        return false;
                    }

                    // Sales, purchase and cash accounts keep their Balance and copy it into
                    // BalanceBF, so the new year starts with a brought-forward figure equal to the
                    // closing one.
                    SQL = "UPDATE SalesLedger SET BalanceBF = Balance WHERE csl_Company = " + dc.CompanyNumber;
                    Trans.ExecuteSQLStatement(SQL, ref Errors);
                    if (Errors) {
                        Trans.RollBack();
                        return false;
                    }

                    SQL = "UPDATE PurchaseLedger SET BalanceBF = Balance WHERE csl_Company = " + dc.CompanyNumber;
                    Trans.ExecuteSQLStatement(SQL, ref Errors);
                    if (Errors) {
                        Trans.RollBack();
                        return false;
                    }

                    SQL = "UPDATE CashLedger SET BalanceBF = Balance WHERE csl_Company = " + dc.CompanyNumber;
                    Trans.ExecuteSQLStatement(SQL, ref Errors);
                    if (Errors) {
                        Trans.RollBack();
                        return false;
                    }

                    if (MoveBudgets) {
                        // Clears every PeriodValues row of the new year, whatever its AppObject,
                        // before the copies below, so running the close again for the same year
                        // does not add a second set of rows.
                        SQL = "DELETE FROM PeriodValues WHERE csl_Company = " + dc.CompanyNumber + " AND PYear = " + NewPeriodYear.ToString();
                        Trans.ExecuteSQLStatement(SQL, ref Errors);
                        if (Errors) {
                            Trans.RollBack();
                            return false;
                        }

                        // Copies nominal ('N') rows into the new year. The INSERT has no column
                        // list, so position decides the target and the AS names are only labels.
                        // Value2 lands in the first value column and Value6 in the fourth, and the
                        // other value columns are 0. Rows whose Value2 and Value6 are both 0 are
                        // not copied.
                        SQL = "INSERT INTO PeriodValues SELECT csl_Company, AppObject, Code, " + NewPeriodYear.ToString() + ", Period, Value2 AS [Value1], 0, 0, Value6 AS [Value4], 0, 0, 0, 0, 0, 0 FROM PeriodValues WHERE csl_Company = " + dc.CompanyNumber + " AND PYear = " + Year.ToString() + " AND AppObject = 'N' AND (Value2 <> 0 OR Value6 <> 0)";
                        Trans.ExecuteSQLStatement(SQL, ref Errors);
                        if (Errors) {
                            Trans.RollBack();
                            return false;
                        }

                        // Does the same copy for AppObject 'C': Value5 goes to the fourth value
                        // column and Value7 to the sixth. Only rows with a non-zero Value5 or
                        // Value7 are copied.
                        SQL = "INSERT INTO PeriodValues SELECT csl_Company, AppObject, Code, " + NewPeriodYear.ToString() + ", Period, 0, 0, 0, Value5 AS [Value4], 0, Value7 AS [Value6], 0, 0, 0, 0 FROM PeriodValues WHERE csl_Company = " + dc.CompanyNumber + " AND PYear = " + Year.ToString() + " AND AppObject = 'C' AND (Value5 <> 0 OR Value7 <> 0)";
                        Trans.ExecuteSQLStatement(SQL, ref Errors);
                        if (Errors) {
                            Trans.RollBack();
                            return false;
                        }
                    }
                }

                if (LockCurrentPeriod) {
                    // Locks the period being closed, given by the Year and Period arguments, not
                    // the new current period.
                    SQL = "UPDATE Periods SET Locked = " + CslData.MakeBool(true) + " WHERE csl_Company = " + dc.CompanyNumber + " AND PYear = " + Year.ToString() + " AND Period = " + Period.ToString();
                    Trans.ExecuteSQLStatement(SQL, ref Errors);
                    if (Errors) {
                        Trans.RollBack();
                        return false;
                    }
                }

                Trans.Commit(ref Errors);
                if (Errors) {
                    return false;
                }

                return true;
            }

            // Reached when CalledFrom is neither WebApp nor WindowsApp.
            return false;
        }

        /// <summary>
        /// Always hands the work to TpWs with this object's XML, whatever cslAppVars.CalledFrom
        /// says.
        /// </summary>
        public bool CreateNewYear(int CurrentYear) {
            return TpWs.CreateNewYear(ToXml(), CurrentYear);
        }

        /// <summary>
        /// Passes a null transaction, so the overload below opens and commits its own.
        /// </summary>
        public bool CreateNewYear_Server(int CurrentYear) {
            cslDataTransaction Trans = null;

            return CreateNewYear_Server(CurrentYear, ref Trans);
        }

        /// <summary>
        /// Creates year CurrentYear + 1 from CurrentYear. It inserts a Years row with the
        /// description's last number raised by 1, dates a year later and the same MaxPeriods, then
        /// one Periods row per period of CurrentYear, shifted the same way. When Trans comes in
        /// non-null, ExternalTrans stays true and the caller owns commit and rollback; when it is
        /// null, the method starts and commits its own transaction. A missing CurrentYear row
        /// returns false before anything is written.
        /// </summary>
        public bool CreateNewYear_Server(int CurrentYear, ref cslDataTransaction Trans) {
            string SQL = "";
            bool Errors = false;
            bool ExternalTrans = true;

            SQL = "SELECT TOP 1 Description, FromDate, ToDate, MaxPeriods FROM Years WHERE csl_Company = " + dc.CompanyNumber + " AND PYear = " + CurrentYear.ToString();
            Hashtable htNameValue = dc.GetNameValueHashtable(SQL, ref Errors);
            if (Errors) {
                return false;
            }

            // INSERT NEW YEAR -------------------------------------------------------
            if (htNameValue == null) {
                return false;
            }

            if (Trans == null) {
                ExternalTrans = false;
                Trans = new cslDataTransaction(dc);

                Trans.Start(ref Errors);
                if (Errors) {
                    return false;
                }
            }

            // The new year is inserted unlocked. Its FromDate and ToDate are each moved by
            // AddYears(1) alone; unlike the period end dates below, the Years ToDate gets no 28
            // February adjustment.
            if (!InsertNewYear((byte)(CurrentYear + 1), AddYearStr(Convert.ToString(htNameValue["Description"])), DateTime.Parse(Convert.ToString(htNameValue["FromDate"])).AddYears(1), DateTime.Parse(Convert.ToString(htNameValue["ToDate"])).AddYears(1), byte.Parse(Convert.ToString(htNameValue["MaxPeriods"])), false, Trans)) {
                return false;
            }

            // NOW INSERT THE NEW YEARS PERIODS ---------------------------------------
            SQL = "SELECT Period, Description, FromDate, ToDate FROM Periods WHERE csl_Company = " + dc.CompanyNumber + " AND PYear = " + CurrentYear.ToString() + " ORDER BY Period";
            // GetArrayOfData is used here as [column, row]: following the SELECT, column 0 is
            // Period, 1 Description, 2 FromDate and 3 ToDate, and GetUpperBound(1) gives the last
            // row.
            object[,] Data = dc.GetArrayOfData(SQL, ref Errors);
            if (Errors) {
                return false;
            }

            // First moves both dates of every period on by one year. DateTime.AddYears maps 29
            // February to 28 February when the target year is not a leap year.
            for (byte i = 0; i <= Data.GetUpperBound(1); i++) {
                Data[2, i] = DateTime.Parse(Convert.ToString(Data[2, i])).AddYears(1);
                Data[3, i] = DateTime.Parse(Convert.ToString(Data[3, i])).AddYears(1);
            }

            for (byte p = 0; p <= Data.GetUpperBound(1); p++) {
                // A period end date of 28 February that lands in a leap year is stretched to the
                // 29th. So a period ending on 28 February of a normal year ends on 29 February a
                // year later, not on the 28th. Only end dates are checked this way.
                if (DateTime.Parse(Convert.ToString(Data[3, p])).Month == 02) {
                    if (DateTime.Parse(Convert.ToString(Data[3, p])).Day == 28) {
                        if (DateTime.IsLeapYear(DateTime.Parse(Convert.ToString(Data[3, p])).Year)) {
                            Data[3, p] = DateTime.Parse(Convert.ToString(Data[3, p])).AddDays(1);
                        }
                    }
                }

                // The period keeps its number and gets its description passed through AddYearStr,
                // so every period description must also end in a number.
                if (!InsertNewPeriod((byte)(CurrentYear + 1), Convert.ToByte(Data[0, p].ToString()), AddYearStr(Convert.ToString(Data[1, p])), DateTime.Parse(Convert.ToString(Data[2, p])), DateTime.Parse(Convert.ToString(Data[3, p])), false, Trans)) {
                    return false;
                }
            }

            if (!ExternalTrans) {
                Trans.Commit(ref Errors);
                if (Errors) {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Trans must be non-null, because the insert runs only through it. The return is true
        /// exactly when the statement reported no error.
        /// </summary>
        public bool InsertNewYear(byte YearNumber, string Description, DateTime FromDate, DateTime ToDate, byte MaximumPeriods, bool IsLocked, cslDataTransaction Trans) {
            bool Errors = false;

            string SQL = "INSERT INTO Years (csl_Company, PYear, Description, FromDate, ToDate, MaxPeriods, Locked)" + "VALUES (" + dc.CompanyNumber + ", " + YearNumber.ToString() + ", " + CslData.MakeStr(Description) + ", " + CslData.MakeDateTime(FromDate) + ", " + CslData.MakeDateTime(ToDate) + ", " + MaximumPeriods.ToString() + ", " + CslData.MakeBool(IsLocked) + ")";
            Trans.ExecuteSQLStatement(SQL, ref Errors);

            return !Errors;
        }

        public bool InsertNewPeriod(byte YearNumber, byte PeriodNumber, string Description, DateTime FromDate, DateTime ToDate, bool IsLocked, cslDataTransaction Trans) {
            bool Errors = false;

            // Periods.ID counts across the company: the new ID is the company's highest ID plus 1,
            // or 1 when there is none, worked out in the same statement as the insert.
            string SQL = "DECLARE @Id smallint SET @Id = ISNULL((SELECT TOP 1 ID FROM Periods WHERE csl_Company = " + dc.CompanyNumber + " ORDER BY ID DESC), 0) + 1 INSERT INTO Periods (csl_Company, ID, PYear, Period, Description, FromDate, ToDate, Locked) VALUES (" + dc.CompanyNumber + ", @Id, " + YearNumber.ToString() + ", " + PeriodNumber.ToString() + ", " + CslData.MakeStr(Description) + ", " + CslData.MakeDateTime(FromDate) + ", " + CslData.MakeDateTime(ToDate) + ", " + CslData.MakeBool(IsLocked) + ")";
            Trans.ExecuteSQLStatement(SQL, ref Errors);

            return !Errors;
        }

        /// <summary>
        /// Raises the number at the end of a description by one, so "Period 3 Year 7" becomes
        /// "Period 3 Year 8". It splits on single spaces, parses the last word as Int16, replaces
        /// it with the next value and joins the words again with single spaces. The last word must
        /// be a number or Convert.ToInt16 throws FormatException, and a trailing space leaves an
        /// empty last word that throws too.
        /// </summary>
        private string AddYearStr(string PeriodDescription) {
            string[] WordList = PeriodDescription.Split(" ".ToCharArray());
            short YearNum = Convert.ToInt16(WordList[WordList.GetUpperBound(0)]);
            string NewPeriodDescription = "";

            WordList[WordList.GetUpperBound(0)] = (YearNum + 1).ToString();
            for (byte i = 0; i <= WordList.GetUpperBound(0); i++) {
                NewPeriodDescription += WordList[i] + " ";
            }

            return NewPeriodDescription.TrimEnd(" ".ToCharArray());
        }

        /// <summary>
        /// Returns the date one year later, formatted by DateTime.ToString() under the current
        /// culture.
        /// </summary>
        private string AddYearDte(DateTime PeriodDate) {
            return PeriodDate.AddYears(1).ToString();
        }

        /// <summary>
        /// Returns one past the highest post number among the top-level lines (tLevel1 = 0 and
        /// tLevel2 = 0) of a batch, so a batch with posts 1 to 4 gives 5 and an empty batch gives
        /// 1. CompanyNumber comes from the caller, not from dc or the current user. An error or a
        /// null result also returns 1.
        /// </summary>
        public int GetNextPostNumber(short CompanyNumber, int YearNumber, int PeriodNumber, int BatchNumber) {
            bool Errors = false;

            string SQL = "DECLARE @Post int " +
                "SET @Post = ISNULL((SELECT TOP 1 tPost FROM TransactionsLive WHERE csl_Company = " + CompanyNumber.ToString() + " AND tYear = " + YearNumber.ToString() + " AND tPeriod = " + PeriodNumber.ToString() + " AND tBatch = " + BatchNumber.ToString() + " AND tLevel1 = 0 AND tLevel2 = 0 ORDER BY tPost DESC), 0) + 1 " +
                "SELECT @Post";

            object Data = dc.GetScalarValue(SQL, ref Errors);

            if (Errors || Data == null) {
                return 1;
            }
            else {
                return Convert.ToInt32(Data);
            }
        }

        /// <summary>
        /// Runs one of five checks chosen by ValidateOption and returns readable lines, one per
        /// problem found. PQT checks that the daybook postings net to zero, PFT lists lines whose
        /// account codes don't exist, LB compares ledger balances with summed transactions, PV
        /// compares PeriodValues buckets with per-period sums, and CA compares control accounts
        /// with their ledgers. The result starts as a two-slot array, so an unknown option returns
        /// two nulls, and a single message leaves the second slot null.
        /// </summary>
        public string[] ValidatePostings(string ValidateOption, string Ledger, short YearNumber, bool CurrentYear, string SalesControl, string PurchaseControl) {
            string[] Response = new string[2];
            int i = 0;
            object Data = null;
            DataTable dt = null;
            string SQL = "";
            bool Errors = false;

            switch (ValidateOption) {
                // Daybooks
                case "PQT":
                    // Each posting PostAccounting writes is balanced, so the tValue1 of all lines
                    // from these sources should add up to 0. For example, a sales invoice of 120
                    // with 20 VAT posts +120 to the control, -100 to the nominal account and -20
                    // to VAT. The year test reads "tYear  = 5" for year 5, or "tYear  > 0" for all
                    // years when CurrentYear is false.
                    SQL = "SELECT ISNULL(SUM(tValue1), 0) FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND tSource IN ('SI', 'PI', 'BR', 'BP', 'NJ', 'IJ')";

                    Data = cslWsHelper.GetScalarValue(SQL, ref Errors);

                    if (Errors) {
                        Response[0] = "Error in obtaining data";
                        return Response;
                    }

                    // Conversion.Val turns the scalar into a Double, and any non-zero total is
                    // reported with two decimals.
                    if (Conversion.Val(Data) == 0) {
                        Response[0] = "Postings Ok";
                    }
                    else {
                        Response[0] = "Error - Postings Balance = " + Conversion.Val(Data).ToString("0.00");
                    }
                    return Response;

                case "PFT":
                    switch (Ledger) {
                        case "N":
                            // Nominal check: lines from the daybook sources whose tNomCode is
                            // empty or is not a NominalLedger code of the company.
                            SQL = "SELECT tYear, tPeriod, tBatch, tPost, tLevel1, tSource, tNomCode, tLedger, tMainCode, tValue1, tValue2 FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND tSource IN ('SI', 'PI', 'BR', 'BP', 'NJ', 'IJ') AND (ISNULL(tNomCode, '') = '' OR tNomCode NOT IN (SELECT Code FROM NominalLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + "))";
                            break;
                        case "S":
                            // Sales check: 'S' ledger lines whose customer code is empty or
                            // unknown, or whose nominal code isn't SalesControl. Every 'S' line
                            // PostAccounting writes carries SalesControl as its nominal code, so
                            // any other code shows up here.
                            SQL = "SELECT tYear, tPeriod, tBatch, tPost, tLevel1, tSource, tNomCode, tLedger, tMainCode, tValue1, tValue2 FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND tLedger ='S' AND (ISNULL(tMainCode, '') = '' OR tMainCode NOT IN (SELECT Code FROM SalesLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + ") OR tNomCode <> '" + SqlText(SalesControl) + "')";
                            break;
                        case "P":
                            // Purchase check, with the same rules applied to PurchaseLedger and
                            // PurchaseControl.
                            SQL = "SELECT tYear, tPeriod, tBatch, tPost, tLevel1, tSource, tNomCode, tLedger, tMainCode, tValue1, tValue2 FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND tLedger ='P' AND (ISNULL(tMainCode, '') = '' OR tMainCode NOT IN (SELECT Code FROM PurchaseLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + ") OR tNomCode <> '" + SqlText(PurchaseControl) + "')";
                            break;
                        case "B":
                            // The bank and cost checks only test that the main code exists in
                            // CashLedger or CostLedger; the nominal code is not compared.
                            SQL = "SELECT tYear, tPeriod, tBatch, tPost, tLevel1, tSource, tNomCode, tLedger, tMainCode, tValue1, tValue2 FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND tLedger ='B' AND (ISNULL(tMainCode, '') = '' OR tMainCode NOT IN (SELECT Code FROM CashLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + "))";
                            break;
                        case "C":
                            SQL = "SELECT tYear, tPeriod, tBatch, tPost, tLevel1, tSource, tNomCode, tLedger, tMainCode, tValue1, tValue2 FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND tLedger ='C' AND (ISNULL(tMainCode, '') = '' OR tMainCode NOT IN (SELECT Code FROM CostLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + "))";
                            break;
                    }

                    // An unrecognised Ledger letter leaves SQL empty and returns the two-slot
                    // array with both slots null.
                    if (string.IsNullOrEmpty(SQL))
                        return Response;

                    dt = cslWsHelper.GetDataTable(SQL, ref Errors);

                    if (Errors) {
                        Response[0] = "Error in obtaining data";
                        return Response;
                    }
                    else {
                        if (dt == null || dt.Rows.Count == 0) {
                            Response[0] = "Postings Ok";
                            return Response;
                        }
                        else {
                            // Replaces the array with one line per offending row, so the caller
                            // gets exactly as many lines as problem rows and no "Postings Ok".
                            Response = new string[dt.Rows.Count];
                            for (i = 0; i < dt.Rows.Count; i++) {
                                Response[i] = "Year = " + dt.Rows[i]["tYear"].ToString() + ", Period = " + dt.Rows[i]["tPeriod"].ToString() + ", Batch = " + dt.Rows[i]["tBatch"].ToString() + ", Post = " + dt.Rows[i]["tPost"].ToString() + ", Level = " + dt.Rows[i]["tLevel1"].ToString() + ", Source = " + dt.Rows[i]["tSource"].ToString() + ", NomCode = " + dt.Rows[i]["tNomCode"].ToString() + ", Ledger = " + dt.Rows[i]["tLedger"].ToString() + ", MainCode = " + dt.Rows[i]["tMainCode"].ToString() + ", Value1 = " + dt.Rows[i]["tValue1"].ToString() + ", value2 = " + dt.Rows[i]["tValue2"].ToString();
                            }
                            return Response;
                        }
                    }

                // Ledgers
                case "LB":
                    switch (Ledger) {
                        case "N":
                            // Nominal: this year's movement, Balance - BalanceBF, must equal the
                            // sum of tValue1 for the year, so Balance 900 with BalanceBF 400 needs
                            // lines totalling 500. The year test sits in the LEFT JOIN, so an
                            // account with no lines still appears, with Transactions 0. YearNumber
                            // is used here even when CurrentYear is false.
                            SQL = "SELECT A.* FROM (SELECT n.Code, n.Title, ISNULL(n.Balance, 0) - ISNULL(n.BalanceBF, 0) AS [Balance], ISNULL(SUM(t.tValue1), 0) AS [Transactions] FROM NominalLedger n LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = n.csl_Company AND t.tYear = " + YearNumber.ToString() + " AND t.tNomCode = n.Code WHERE n.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " GROUP BY n.Code, n.Title, n.Balance, n.BalanceBF) A WHERE A.Balance <> A.Transactions";
                            break;
                        case "S":
                            // Sales: Balance must equal SUM(tValue1) - SUM(tValue3) over all
                            // years, with no year filter. Lines whose tValue3 equals tValue1, as
                            // Allocate leaves them, add nothing.
                            SQL = "SELECT A.* FROM (SELECT s.Code, s.Title, ISNULL(s.Balance, 0) AS [Balance], ISNULL(SUM(t.tValue1), 0) - ISNULL(SUM(t.tValue3), 0) AS [Transactions] FROM SalesLedger s LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = s.csl_Company AND t.tLedger = 'S' AND t.tMainCode = s.Code WHERE s.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " GROUP BY s.Code, s.Title, s.Balance) A WHERE A.Balance <> A.Transactions";
                            break;
                        case "P":
                            // Purchase: the same sum with the sign flipped, because purchase
                            // amounts are posted negative, so an invoice line of -120 is expected
                            // as a balance of 120.
                            SQL = "SELECT A.* FROM (SELECT p.Code, p.Title, ISNULL(p.Balance, 0) AS [Balance], ((ISNULL(SUM(t.tValue1), 0) - ISNULL(SUM(t.tValue3), 0)) * -1) AS [Transactions] FROM PurchaseLedger p LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = p.csl_Company AND t.tLedger = 'P' AND t.tMainCode = p.Code WHERE p.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " GROUP BY p.Code, p.Title, p.Balance) A WHERE A.Balance <> A.Transactions";
                            break;
                        case "B":
                            // Bank: like the nominal check, this year's movement is compared with
                            // the year's 'B' lines for the account.
                            SQL = "SELECT A.* FROM (SELECT c.Code, c.Title, ISNULL(c.Balance, 0) - ISNULL(c.BalanceBF, 0) AS [Balance], ISNULL(SUM(t.tValue1), 0) AS [Transactions] FROM CashLedger c LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = c.csl_Company AND t.tYear = " + YearNumber.ToString() + " AND t.tLedger = 'B' AND t.tMainCode = c.Code WHERE c.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " GROUP BY c.Code, c.Title, c.Balance, c.BalanceBF) A WHERE A.Balance <> A.Transactions";
                            break;
                        case "C":
                            // Cost: the whole Balance, not a movement, is compared with the year's
                            // 'C' lines.
                            SQL = "SELECT A.* FROM (SELECT c.Code, c.Title, ISNULL(c.Balance, 0) AS [Balance], ISNULL(SUM(t.tValue1), 0) AS [Transactions] FROM CostLedger c LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = c.csl_Company AND t.tYear = " + YearNumber.ToString() + " AND t.tLedger = 'C' AND t.tMainCode = c.Code WHERE c.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " GROUP BY c.Code, c.Title, c.Balance, c.BalanceBF) A WHERE A.Balance <> A.Transactions";
                            break;
                    }

                    if (string.IsNullOrEmpty(SQL))
                        return Response;

                    dt = cslWsHelper.GetDataTable(SQL, ref Errors);

                    if (Errors) {
                        Response[0] = "Error in obtaining data";
                        return Response;
                    }
                    else {
                        if (dt == null || dt.Rows.Count == 0) {
                            Response[0] = "Postings Ok";
                            return Response;
                        }
                        else {
                            Response = new string[dt.Rows.Count];
                            for (i = 0; i < dt.Rows.Count; i++) {
                                Response[i] = "Code [" + dt.Rows[i]["Code"].ToString() + "], Title [" + dt.Rows[i]["Title"].ToString() + "], Balance = " + dt.Rows[i]["Balance"].ToString() + ", Transactions = " + dt.Rows[i]["Transactions"].ToString();
                            }
                            return Response;
                        }
                    }
                // Period Values
                case "PV":
                    switch (Ledger) {
                        case "N":
                            // Nominal: the join on company alone pairs every account with every
                            // period, and each Value2 bucket must equal that period's sum of
                            // tValue1, which is what UpdateLedger adds to Value2 for the 'N'
                            // ledger. There is no t.tSource filter, so periods without lines are
                            // checked too, against 0.
                            SQL = "SELECT A.* FROM (SELECT n.Code, p.PYear, p.Period, ISNULL(v.Value2, 0) AS [PeriodValue], ISNULL(SUM(t.tValue1), 0) AS [Transactions] FROM NominalLedger n LEFT OUTER JOIN Periods p ON p.csl_Company = n.csl_Company LEFT OUTER JOIN PeriodValues v ON v.csl_Company = n.csl_Company AND v.AppObject = 'N' AND v.Code = n.Code AND v.PYear = p.PYear AND v.Period = p.Period LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = n.csl_Company AND t.tNomCode = n.Code AND t.tYear = p.PYear AND t.tPeriod = p.Period WHERE n.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND p.PYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " GROUP BY n.Code, p.PYear, p.Period, v.Value2) A WHERE A.PeriodValue <> A.Transactions ORDER BY A.Code, A.PYear, A.Period";
                            break;
                        case "S":
                            // Sales: lines are grouped by the first letter of tSource and compared
                            // with the bucket for that kind. 'S' is compared with Value1 (net,
                            // tValue1 - tValue2) and Value2 (gross), 'B' with Value3, and any
                            // other letter with Value4. The t.tSource IS NOT NULL test drops
                            // periods with no sales lines, and one account and period can return a
                            // row per letter.
                            SQL = "SELECT A.* FROM (SELECT s.Code, p.PYear, p.Period, LEFT(t.tSource, 1) AS [Source], CASE LEFT(t.tSource, 1) WHEN 'S' THEN ISNULL(v.Value1, 0) ELSE 0 END AS [PeriodInvNet], CASE LEFT(t.tSource, 1) WHEN 'S' THEN ISNULL(v.Value2, 0) ELSE 0 END AS [PeriodInvGross], CASE LEFT(t.tSource, 1) WHEN 'B' THEN ISNULL(v.Value3, 0) ELSE 0 END AS [PeriodReceipts], CASE WHEN LEFT(t.tSource, 1) NOT IN ('S', 'B') THEN ISNULL(v.Value4, 0) ELSE 0 END AS [PeriodAdjust], CASE LEFT(t.tSource, 1) WHEN 'S' THEN ISNULL(SUM(t.tValue1 - t.tValue2), 0) ELSE 0 END AS [TransInvNet], CASE LEFT(t.tSource, 1) WHEN 'S' THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransInvGross], CASE LEFT(t.tSource, 1) WHEN 'B' THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransReceipts], CASE WHEN LEFT(t.tSource, 1) NOT IN ('S', 'B') THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransAdjust] FROM SalesLedger s LEFT OUTER JOIN Periods p ON p.csl_Company = s.csl_Company LEFT OUTER JOIN PeriodValues v ON v.csl_Company = s.csl_Company AND v.AppObject = 'S' AND v.Code = s.Code AND v.PYear = p.PYear AND v.Period = p.Period LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = s.csl_Company AND t.tLedger = 'S' AND t.tMainCode = s.Code AND t.tYear = p.PYear AND t.tPeriod = p.Period WHERE s.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND p.PYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND t.tSource IS NOT NULL GROUP BY s.Code, p.PYear, p.Period, LEFT(t.tSource, 1), v.Value1, v.Value2, v.Value3, v.Value4) A WHERE A.PeriodInvNet <> A.TransInvNet Or A.PeriodInvGross <> A.TransInvGross Or A.PeriodReceipts <> A.TransReceipts Or A.PeriodAdjust <> A.TransAdjust ORDER BY A.Code, A.PYear, A.Period";
                            break;
                        case "P":
                            // Purchase: the same comparison, with 'P' for invoices and every
                            // transaction sum negated to match UpdateLedger's sign flip for the
                            // 'P' ledger. An invoice line with tValue1 -120 and tValue2 -20 is
                            // expected as net 100 and gross 120.
                            SQL = "SELECT A.* FROM (SELECT s.Code, p.PYear, p.Period, LEFT(t.tSource, 1) AS [Source], CASE LEFT(t.tSource, 1) WHEN 'P' THEN ISNULL(v.Value1, 0) ELSE 0 END AS [PeriodInvNet], CASE LEFT(t.tSource, 1) WHEN 'P' THEN ISNULL(v.Value2, 0) ELSE 0 END AS [PeriodInvGross], CASE LEFT(t.tSource, 1) WHEN 'B' THEN ISNULL(v.Value3, 0) ELSE 0 END AS [PeriodReceipts], CASE WHEN LEFT(t.tSource, 1) NOT IN ('P', 'B') THEN ISNULL(v.Value4, 0) ELSE 0 END AS [PeriodAdjust], CASE LEFT(t.tSource, 1) WHEN 'P' THEN ISNULL(SUM((t.tValue1 - t.tValue2) * -1), 0) ELSE 0 END AS [TransInvNet], CASE LEFT(t.tSource, 1) WHEN 'P' THEN ISNULL(SUM(t.tValue1 * -1), 0) ELSE 0 END AS [TransInvGross], CASE LEFT(t.tSource, 1) WHEN 'B' THEN ISNULL(SUM(t.tValue1 * -1), 0) ELSE 0 END AS [TransReceipts], CASE WHEN LEFT(t.tSource, 1) NOT IN ('P', 'B') THEN ISNULL(SUM(t.tValue1 * -1), 0) ELSE 0 END AS [TransAdjust] FROM PurchaseLedger s LEFT OUTER JOIN Periods p ON p.csl_Company = s.csl_Company LEFT OUTER JOIN PeriodValues v ON v.csl_Company = s.csl_Company AND v.AppObject = 'P' AND v.Code = s.Code AND v.PYear = p.PYear AND v.Period = p.Period LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = s.csl_Company AND t.tLedger = 'P' AND t.tMainCode = s.Code AND t.tYear = p.PYear AND t.tPeriod = p.Period WHERE s.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND p.PYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND t.tSource IS NOT NULL GROUP BY s.Code, p.PYear, p.Period, LEFT(t.tSource, 1), v.Value1, v.Value2, v.Value3, v.Value4) A WHERE A.PeriodInvNet <> A.TransInvNet Or A.PeriodInvGross <> A.TransInvGross Or A.PeriodReceipts <> A.TransReceipts Or A.PeriodAdjust <> A.TransAdjust ORDER BY A.Code, A.PYear, A.Period";
                            break;
                        case "B":
                            // Bank: grouped by the full tSource, so 'BR' is compared with Value1,
                            // 'BP' with Value2 and everything else with Value3, the same buckets
                            // UpdateLedger uses for 'B'.
                            SQL = "SELECT A.* FROM (SELECT c.Code, p.PYear, p.Period, t.tSource, CASE t.tSource WHEN 'BR' THEN ISNULL(v.Value1, 0) ELSE 0 END AS [PeriodReceipts], CASE t.tSource WHEN 'BP' THEN ISNULL(v.Value2, 0) ELSE 0 END AS [PeriodPayments], CASE WHEN t.tSource NOT IN ('BR', 'BP') THEN ISNULL(v.Value3, 0) ELSE 0 END AS [PeriodAdjust], CASE t.tSource WHEN 'BR' THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransReceipts], CASE t.tSource WHEN 'BP' THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransPayments], CASE WHEN t.tSource NOT IN ('BR', 'BP') THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransAdjust] FROM CashLedger c LEFT OUTER JOIN Periods p ON p.csl_Company = c.csl_Company LEFT OUTER JOIN PeriodValues v ON v.csl_Company = c.csl_Company AND v.AppObject = 'B' AND v.Code = c.Code AND v.PYear = p.PYear AND v.Period = p.Period LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = c.csl_Company AND t.tLedger = 'B' AND t.tMainCode = c.Code AND t.tYear = p.PYear AND t.tPeriod = p.Period WHERE c.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND p.PYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND t.tSource IS NOT NULL GROUP BY c.Code, p.PYear, p.Period, t.tSource, v.Value1, v.Value2, v.Value3) A WHERE A.PeriodReceipts <> A.TransReceipts Or A.PeriodPayments <> A.TransPayments Or A.PeriodAdjust <> A.TransAdjust ORDER BY A.Code, A.PYear, A.Period";
                            break;
                    }

                    if (string.IsNullOrEmpty(SQL))
                        return Response;

                    dt = cslWsHelper.GetDataTable(SQL, ref Errors);

                    if (Errors) {
                        Response[0] = "Error in obtaining data";
                        return Response;
                    }
                    else {
                        if (dt == null || dt.Rows.Count == 0) {
                            Response[0] = "Postings Ok";
                            return Response;
                        }
                        else {
                            Response = new string[dt.Rows.Count];
                            for (i = 0; i < dt.Rows.Count; i++) {
                                // The message layout follows the ledger. Nominal rows show both
                                // totals, while sales and purchase rows add only the pairs that
                                // differ. Purchase rows reuse the receipts columns under the word
                                // Payments.
                                switch (Ledger) {
                                    case "N":
                                        Response[i] = "Code [" + dt.Rows[i]["Code"].ToString() + "], Year [" + dt.Rows[i]["PYear"].ToString() + "], Period [" + dt.Rows[i]["Period"].ToString() + "], Period Balance = " + dt.Rows[i]["PeriodValue"].ToString() + ", Transactions Balance = " + dt.Rows[i]["Transactions"].ToString();
                                        break;
                                    case "S":
                                    case "P":
                                        Response[i] = "Code [" + dt.Rows[i]["Code"].ToString() + "], Year [" + dt.Rows[i]["PYear"].ToString() + "], Period [" + dt.Rows[i]["Period"].ToString() + "], Source [" + dt.Rows[i]["Source"].ToString() + "]";
                                        if (dt.Rows[i]["PeriodInvNet"].CNullDecimal() != dt.Rows[i]["TransInvNet"].CNullDecimal()) {
                                            Response[i] += ", Period Invoice Net = " + dt.Rows[i]["PeriodInvNet"].ToString() + ", Transactions Invoice Net = " + dt.Rows[i]["TransInvNet"].ToString();
                                        }

                                        if (dt.Rows[i]["PeriodInvGross"].CNullDecimal() != dt.Rows[i]["TransInvGross"].CNullDecimal()) {
                                            Response[i] += ", Period Invoice Gross = " + dt.Rows[i]["PeriodInvGross"].ToString() + ", Transactions Invoice Gross = " + dt.Rows[i]["TransInvGross"].ToString();
                                        }

                                        if (dt.Rows[i]["PeriodReceipts"].CNullDecimal() != dt.Rows[i]["TransReceipts"].CNullDecimal()) {
                                            Response[i] += ", Period " + (Ledger == "S" ? "Receipts" : "Payments") + " = " + dt.Rows[i]["PeriodReceipts"].ToString() + ", Transactions " + (Ledger == "S" ? "Receipts" : "Payments") + " = " + dt.Rows[i]["TransReceipts"].ToString();
                                        }

                                        if (dt.Rows[i]["PeriodAdjust"].CNullDecimal() != dt.Rows[i]["TransAdjust"].CNullDecimal()) {
                                            Response[i] += ", Period Adjustments = " + dt.Rows[i]["PeriodAdjust"].ToString() + ", Transactions Adjustments = " + dt.Rows[i]["TransAdjust"].ToString();
                                        }
                                        break;
                                    case "B":
                                        Response[i] = "Code [" + dt.Rows[i]["Code"].ToString() + "], Year [" + dt.Rows[i]["PYear"].ToString() + "], Period [" + dt.Rows[i]["Period"].ToString() + "], Source [" + dt.Rows[i]["tSource"].ToString() + "]";
                                        if (dt.Rows[i]["PeriodReceipts"].CNullDecimal() != dt.Rows[i]["TransReceipts"].CNullDecimal()) {
                                            Response[i] += ", Period Receipts = " + dt.Rows[i]["PeriodReceipts"].ToString() + ", Transactions Receipts = " + dt.Rows[i]["TransReceipts"].ToString();
                                        }

                                        if (dt.Rows[i]["PeriodPayments"].CNullDecimal() != dt.Rows[i]["TransPayments"].CNullDecimal()) {
                                            Response[i] += ", Period Payments = " + dt.Rows[i]["PeriodPayments"].ToString() + ", Transactions Payments = " + dt.Rows[i]["TransPayments"].ToString();
                                        }

                                        if (dt.Rows[i]["PeriodAdjust"].CNullDecimal() != dt.Rows[i]["TransAdjust"].CNullDecimal()) {
                                            Response[i] += ", Period Adjustments = " + dt.Rows[i]["PeriodAdjust"].ToString() + ", Transactions Adjustments = " + dt.Rows[i]["TransAdjust"].ToString();
                                        }
                                        break;
                                }
                            }
                            return Response;
                        }
                    }

                // Control Accounts
                case "CA":
                    // One row per check, joined by UNION: the nominal trial balance (sums of all
                    // Balance and BalanceBF), SalesControl against the sum of SalesLedger
                    // balances, PurchaseControl negated against the sum of PurchaseLedger
                    // balances, and each bank account's nominal balance against its CashLedger
                    // balance. UNION drops duplicate rows, so two bank accounts with the same
                    // title and balances are reported once.
                    SQL = "SELECT 'Nominal' AS [Type], 'Nominal Ledger' AS [Title], SUM(Balance) AS [NomBalance], SUM(BalanceBF) AS [LgrBalance] FROM NominalLedger WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " UNION SELECT 'Sales' AS [Type], 'Sales Ledger' AS [Title], Balance AS [NomBalance], (SELECT SUM(Balance) FROM SalesLedger WHERE csl_Company = n.csl_Company) AS [LgrBalance] FROM NominalLedger n WHERE n.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND n.Code = '" + SqlText(SalesControl) + "' UNION SELECT 'Purchase' AS [Type], 'Purchase Ledger' AS [Title], Balance * -1 AS [NomBalance], (SELECT SUM(Balance) FROM PurchaseLedger WHERE csl_Company = n.csl_Company) AS [LgrBalance] FROM NominalLedger n WHERE n.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND n.Code = '" + SqlText(PurchaseControl) + "' UNION SELECT 'Bank' AS [Type], c.Title, n.Balance AS [NomBalance], c.Balance AS [LgrBalance] FROM CashLedger c LEFT OUTER JOIN NominalLedger n ON n.csl_Company = c.csl_Company AND n.Code = c.NominalCode WHERE c.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber;

                    dt = cslWsHelper.GetDataTable(SQL, ref Errors);

                    if (Errors) {
                        Response[0] = "Error in obtaining data";
                        return Response;
                    }
                    else {
                        if (dt == null || dt.Rows.Count == 0) {
                            Response[0] = "No Control Accounts";
                            return Response;
                        }
                        else {
                            // Starts a fresh one-slot array and grows it only when a problem is
                            // found: the first problem uses slot 0, and each later one resizes the
                            // array by one. The nominal row is reported when either sum is
                            // non-zero, and every other row when its two balances differ. If
                            // nothing is reported, j stays -1 and slot 0 reads "Control Accounts
                            // Ok".
                            Response = new string[1];
                            int j = -1;
                            for (i = 0; i < dt.Rows.Count; i++) {
                                if (dt.Rows[i]["Type"].ToString() == "Nominal") {
                                    if (dt.Rows[i]["NomBalance"].CNullDecimal() != 0 || dt.Rows[i]["LgrBalance"].CNullDecimal() != 0) {
                                        j += 1;
                                        if (j > 0)
                                            System.Array.Resize<string>(ref Response, j + 1);
                                        Response[j] = "Type [" + dt.Rows[i]["Type"].ToString() + "], Title [" + dt.Rows[i]["Title"].ToString() + "], Current Balances = " + dt.Rows[i]["NomBalance"].ToString() + ", Balances BF = " + dt.Rows[i]["LgrBalance"].ToString();
                                    }
                                }
                                else {
                                    if (dt.Rows[i]["NomBalance"].CNullDecimal() != dt.Rows[i]["LgrBalance"].CNullDecimal()) {
                                        j += 1;
                                        if (j > 0)
                                            System.Array.Resize<string>(ref Response, j + 1);
                                        Response[j] = "Type [" + dt.Rows[i]["Type"].ToString() + "], Title [" + dt.Rows[i]["Title"].ToString() + "], Nominal Balance = " + dt.Rows[i]["NomBalance"].ToString() + ", Ledger Balance = " + dt.Rows[i]["LgrBalance"].ToString();
                                    }
                                }
                            }

                            if (j == -1)
                                Response[0] = "Control Accounts Ok";
                            return Response;
                        }
                    }
            }
            return Response;
        }

        /// <summary>
        /// Writes recomputed figures over the stored ones for the LB and PV checks of
        /// ValidatePostings. LB rewrites every account's Balance in one UPDATE. PV reruns the
        /// mismatch query and turns each row into an update-or-insert of PeriodValues, run as one
        /// batch. Only Response[0] is filled, and any other option or ledger letter, including 'C',
        /// returns "No Update available".
        /// </summary>
        public string[] ForcePostings(string ValidateOption, string Ledger, int YearNumber, bool CurrentYear) {
            string[] Response = new string[2];
            int i = 0;
            string SQL = "";
            DataTable dt = null;
            bool Errors = false;
            string[] ArraySQL = null;

            switch (ValidateOption) {
                // Ledgers
                case "LB":
                    switch (Ledger) {
                        case "N":
                            // Nominal Balance becomes BalanceBF plus the year's sum of tValue1,
                            // the figure the LB check expects. An account with no lines for the
                            // year is set back to its BalanceBF.
                            SQL = "UPDATE NominalLedger SET Balance = ISNULL(BalanceBF, 0) + (SELECT ISNULL(SUM(t.tValue1), 0) FROM TransactionsLive t WHERE t.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND t.tYear = " + YearNumber.ToString() + " AND t.tNomCode = NominalLedger.Code) WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber;
                            break;

                        case "S":
                            // Sales Balance becomes SUM(tValue1) - SUM(tValue3) over all years.
                            // The aggregate subquery always returns one row, so an account with no
                            // lines gets 0.
                            SQL = "UPDATE SalesLedger SET Balance = (SELECT ISNULL(SUM(t.tValue1), 0) - ISNULL(SUM(t.tValue3), 0) FROM TransactionsLive t WHERE t.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND t.tLedger = 'S' AND t.tMainCode = SalesLedger.Code) WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber;
                            break;

                        case "P":
                            // Purchase Balance is the same sum, negated.
                            SQL = "UPDATE PurchaseLedger SET Balance = (SELECT ((ISNULL(SUM(t.tValue1), 0) - ISNULL(SUM(t.tValue3), 0)) * -1) FROM TransactionsLive t WHERE t.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND t.tLedger = 'P' AND t.tMainCode = PurchaseLedger.Code) WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber;
                            break;

                        case "B":
                            // Bank Balance becomes BalanceBF plus the year's 'B' lines for the
                            // account.
                            SQL = "UPDATE CashLedger SET Balance = ISNULL(BalanceBF, 0) + (SELECT ISNULL(SUM(t.tValue1), 0) FROM TransactionsLive t WHERE t.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND t.tYear = " + YearNumber.ToString() + " AND t.tLedger = 'B' AND t.tMainCode = CashLedger.Code) WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber;
                            break;

                        default:
                            Response[0] = "No Update available";
                            return Response;
                    }

                    if (!cslWsHelper.ExecuteSqlStatement(SQL)) {
                        Response[0] = "Error in updating data";
                    }
                    else {
                        Response[0] = "Updates Ok";
                    }
                    return Response;

                // Period Values
                case "PV":
                    switch (Ledger) {
                        case "N":
                            // This is the same mismatch query ValidatePostings uses for nominal
                            // PV, without the ORDER BY, since each row is fixed on its own.
                            SQL = "SELECT A.* FROM (SELECT n.Code, p.PYear, p.Period, ISNULL(v.Value2, 0) AS [PeriodValue], ISNULL(SUM(t.tValue1), 0) AS [Transactions] FROM NominalLedger n LEFT OUTER JOIN Periods p ON p.csl_Company = n.csl_Company LEFT OUTER JOIN PeriodValues v ON v.csl_Company = n.csl_Company AND v.AppObject = 'N' AND v.Code = n.Code AND v.PYear = p.PYear AND v.Period = p.Period LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = n.csl_Company AND t.tNomCode = n.Code AND t.tYear = p.PYear AND t.tPeriod = p.Period WHERE n.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND p.PYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " GROUP BY n.Code, p.PYear, p.Period, v.Value2) A WHERE A.PeriodValue <> A.Transactions";
                            break;
                        case "S":
                            SQL = "SELECT A.* FROM (SELECT s.Code, p.PYear, p.Period, LEFT(t.tSource, 1) AS [Source], CASE LEFT(t.tSource, 1) WHEN 'S' THEN ISNULL(v.Value1, 0) ELSE 0 END AS [PeriodInvNet], CASE LEFT(t.tSource, 1) WHEN 'S' THEN ISNULL(v.Value2, 0) ELSE 0 END AS [PeriodInvGross], CASE LEFT(t.tSource, 1) WHEN 'B' THEN ISNULL(v.Value3, 0) ELSE 0 END AS [PeriodReceipts], CASE WHEN LEFT(t.tSource, 1) NOT IN ('S', 'B') THEN ISNULL(v.Value4, 0) ELSE 0 END AS [PeriodAdjust], CASE LEFT(t.tSource, 1) WHEN 'S' THEN ISNULL(SUM(t.tValue1 - t.tValue2), 0) ELSE 0 END AS [TransInvNet], CASE LEFT(t.tSource, 1) WHEN 'S' THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransInvGross], CASE LEFT(t.tSource, 1) WHEN 'B' THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransReceipts], CASE WHEN LEFT(t.tSource, 1) NOT IN ('S', 'B') THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransAdjust] FROM SalesLedger s LEFT OUTER JOIN Periods p ON p.csl_Company = s.csl_Company LEFT OUTER JOIN PeriodValues v ON v.csl_Company = s.csl_Company AND v.AppObject = 'S' AND v.Code = s.Code AND v.PYear = p.PYear AND v.Period = p.Period LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = s.csl_Company AND t.tLedger = 'S' AND t.tMainCode = s.Code AND t.tYear = p.PYear AND t.tPeriod = p.Period WHERE s.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND p.PYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND t.tSource IS NOT NULL GROUP BY s.Code, p.PYear, p.Period, LEFT(t.tSource, 1), v.Value1, v.Value2, v.Value3, v.Value4) A WHERE A.PeriodInvNet <> A.TransInvNet Or A.PeriodInvGross <> A.TransInvGross Or A.PeriodReceipts <> A.TransReceipts Or A.PeriodAdjust <> A.TransAdjust ORDER BY A.Code, A.PYear, A.Period";
                            break;
                        case "P":
                            SQL = "SELECT A.* FROM (SELECT s.Code, p.PYear, p.Period, LEFT(t.tSource, 1) AS [Source], CASE LEFT(t.tSource, 1) WHEN 'P' THEN ISNULL(v.Value1, 0) ELSE 0 END AS [PeriodInvNet], CASE LEFT(t.tSource, 1) WHEN 'P' THEN ISNULL(v.Value2, 0) ELSE 0 END AS [PeriodInvGross], CASE LEFT(t.tSource, 1) WHEN 'B' THEN ISNULL(v.Value3, 0) ELSE 0 END AS [PeriodReceipts], CASE WHEN LEFT(t.tSource, 1) NOT IN ('P', 'B') THEN ISNULL(v.Value4, 0) ELSE 0 END AS [PeriodAdjust], CASE LEFT(t.tSource, 1) WHEN 'P' THEN ISNULL(SUM((t.tValue1 - t.tValue2) * -1), 0) ELSE 0 END AS [TransInvNet], CASE LEFT(t.tSource, 1) WHEN 'P' THEN ISNULL(SUM(t.tValue1 * -1), 0) ELSE 0 END AS [TransInvGross], CASE LEFT(t.tSource, 1) WHEN 'B' THEN ISNULL(SUM(t.tValue1 * -1), 0) ELSE 0 END AS [TransReceipts], CASE WHEN LEFT(t.tSource, 1) NOT IN ('P', 'B') THEN ISNULL(SUM(t.tValue1 * -1), 0) ELSE 0 END AS [TransAdjust] FROM PurchaseLedger s LEFT OUTER JOIN Periods p ON p.csl_Company = s.csl_Company LEFT OUTER JOIN PeriodValues v ON v.csl_Company = s.csl_Company AND v.AppObject = 'P' AND v.Code = s.Code AND v.PYear = p.PYear AND v.Period = p.Period LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = s.csl_Company AND t.tLedger = 'P' AND t.tMainCode = s.Code AND t.tYear = p.PYear AND t.tPeriod = p.Period WHERE s.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND p.PYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND t.tSource IS NOT NULL GROUP BY s.Code, p.PYear, p.Period, LEFT(t.tSource, 1), v.Value1, v.Value2, v.Value3, v.Value4) A WHERE A.PeriodInvNet <> A.TransInvNet Or A.PeriodInvGross <> A.TransInvGross Or A.PeriodReceipts <> A.TransReceipts Or A.PeriodAdjust <> A.TransAdjust ORDER BY A.Code, A.PYear, A.Period";
                            break;
                        case "B":
                            SQL = "SELECT A.* FROM (SELECT c.Code, p.PYear, p.Period, t.tSource, CASE t.tSource WHEN 'BR' THEN ISNULL(v.Value1, 0) ELSE 0 END AS [PeriodReceipts], CASE t.tSource WHEN 'BP' THEN ISNULL(v.Value2, 0) ELSE 0 END AS [PeriodPayments], CASE WHEN t.tSource NOT IN ('BR', 'BP') THEN ISNULL(v.Value3, 0) ELSE 0 END AS [PeriodAdjust], CASE t.tSource WHEN 'BR' THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransReceipts], CASE t.tSource WHEN 'BP' THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransPayments], CASE WHEN t.tSource NOT IN ('BR', 'BP') THEN ISNULL(SUM(t.tValue1), 0) ELSE 0 END AS [TransAdjust] FROM CashLedger c LEFT OUTER JOIN Periods p ON p.csl_Company = c.csl_Company LEFT OUTER JOIN PeriodValues v ON v.csl_Company = c.csl_Company AND v.AppObject = 'B' AND v.Code = c.Code AND v.PYear = p.PYear AND v.Period = p.Period LEFT OUTER JOIN TransactionsLive t ON t.csl_Company = c.csl_Company AND t.tLedger = 'B' AND t.tMainCode = c.Code AND t.tYear = p.PYear AND t.tPeriod = p.Period WHERE c.csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND p.PYear " + (CurrentYear ? " = " + YearNumber.ToString() : " > 0") + " AND t.tSource IS NOT NULL GROUP BY c.Code, p.PYear, p.Period, t.tSource, v.Value1, v.Value2, v.Value3) A WHERE A.PeriodReceipts <> A.TransReceipts Or A.PeriodPayments <> A.TransPayments Or A.PeriodAdjust <> A.TransAdjust ORDER BY A.Code, A.PYear, A.Period";
                            break;
                        default:
                            Response[0] = "No Update available";
                            return Response;
                    }

                    dt = cslWsHelper.GetDataTable(SQL, ref Errors);

                    if (Errors) {
                        Response[0] = "Error in obtaining data";
                        return Response;
                    }
                    else {
                        if (dt == null || dt.Rows.Count == 0) {
                            Response[0] = "No records to update";
                            return Response;
                        }
                        else {
                            ArraySQL = new string[dt.Rows.Count];
                            for (i = 0; i < dt.Rows.Count; i++) {
                                switch (Ledger) {
                                    case "N":
                                        // Sets Value2 to the period's transaction total when the
                                        // row exists. Otherwise it inserts the row with Value1 = 0
                                        // and leaves the other value columns out of the INSERT.
                                        ArraySQL[i] = "IF EXISTS (SELECT TOP 1 * FROM PeriodValues WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND AppObject = 'N' AND Code = '" + SqlText(dt.Rows[i]["Code"].ToString()) + "' AND PYear = " + dt.Rows[i]["PYear"].ToString() + " AND Period = " + dt.Rows[i]["Period"].ToString() + ") BEGIN UPDATE PeriodValues SET Value2 = " + CslData.MakeNum(dt.Rows[i]["Transactions"], 2) + " WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND AppObject = 'N' AND Code = '" + SqlText(dt.Rows[i]["Code"].ToString()) + "' AND PYear = " + dt.Rows[i]["PYear"].ToString() + " AND Period = " + dt.Rows[i]["Period"].ToString() + " END ELSE BEGIN INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, Value1, Value2) VALUES (" + cslAppVars.ThisApp.CurrentUser.CompanyNumber + ", 'N', '" + SqlText(dt.Rows[i]["Code"].ToString()) + "', " + dt.Rows[i]["PYear"].ToString() + ", " + dt.Rows[i]["Period"].ToString() + ", " + CslData.MakeNum(0) + ", " + CslData.MakeNum(dt.Rows[i]["Transactions"], 2) + ") END";
                                        break;
                                    case "S":
                                        // Updates only the bucket that matches the row's source
                                        // letter, so a 'B' row leaves the invoice buckets as they
                                        // are. The INSERT branch puts the same figure in the same
                                        // position and zeros in the other three.
                                        ArraySQL[i] = "IF EXISTS (SELECT TOP 1 * FROM PeriodValues WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND AppObject = 'S' AND Code = '" + SqlText(dt.Rows[i]["Code"].ToString()) + "' AND PYear = " + dt.Rows[i]["PYear"].ToString() + " AND Period = " + dt.Rows[i]["Period"].ToString() + ") BEGIN UPDATE PeriodValues SET ";
                                        switch (dt.Rows[i]["Source"].ToString()) {
                                            case "S":
                                                ArraySQL[i] += "Value1 = " + CslData.MakeNum(dt.Rows[i]["TransInvNet"], 2) + ", Value2 = " + CslData.MakeNum(dt.Rows[i]["TransInvGross"], 2) + " ";
                                                break;
                                            case "B":
                                                ArraySQL[i] += "Value3 = " + CslData.MakeNum(dt.Rows[i]["TransReceipts"], 2) + " ";
                                                break;
                                            default:
                                                ArraySQL[i] += "Value4 = " + CslData.MakeNum(dt.Rows[i]["TransAdjust"], 2) + " ";
                                                break;
                                        }

                                        ArraySQL[i] += "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND AppObject = 'S' AND Code = '" + SqlText(dt.Rows[i]["Code"].ToString()) + "' AND PYear = " + dt.Rows[i]["PYear"].ToString() + " AND Period = " + dt.Rows[i]["Period"].ToString() + " END ELSE BEGIN INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, Value1, Value2, Value3, Value4) VALUES (" + cslAppVars.ThisApp.CurrentUser.CompanyNumber + ", 'S', '" + SqlText(dt.Rows[i]["Code"].ToString()) + "', " + dt.Rows[i]["PYear"].ToString() + ", " + dt.Rows[i]["Period"].ToString() + ", ";
                                        switch (dt.Rows[i]["Source"].ToString()) {

                                            case "S":
                                                ArraySQL[i] += CslData.MakeNum(dt.Rows[i]["TransInvNet"], 2) + ", " + CslData.MakeNum(dt.Rows[i]["TransInvGross"], 2) + ", 0, 0) ";
                                                break;
                                            case "B":
                                                ArraySQL[i] += "0, 0, " + CslData.MakeNum(dt.Rows[i]["TransReceipts"], 2) + ", 0) ";
                                                break;
                                            default:
                                                ArraySQL[i] += "0, 0, 0, " + CslData.MakeNum(dt.Rows[i]["TransAdjust"], 2) + ") ";
                                                break;
                                        }

                                        ArraySQL[i] += "END";
                                        break;

                                    case "P":
                                        ArraySQL[i] = "IF EXISTS (SELECT TOP 1 * FROM PeriodValues WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND AppObject = 'P' AND Code = '" + SqlText(dt.Rows[i]["Code"].ToString()) + "' AND PYear = " + dt.Rows[i]["PYear"].ToString() + " AND Period = " + dt.Rows[i]["Period"].ToString() + ") BEGIN UPDATE PeriodValues SET ";
                                        switch (dt.Rows[i]["Source"].ToString()) {
                                            case "P":
                                                ArraySQL[i] += "Value1 = " + CslData.MakeNum(dt.Rows[i]["TransInvNet"], 2) + ", Value2 = " + CslData.MakeNum(dt.Rows[i]["TransInvGross"], 2) + " ";
                                                break;
                                            case "B":
                                                ArraySQL[i] += "Value3 = " + CslData.MakeNum(dt.Rows[i]["TransReceipts"], 2) + " ";
                                                break;
                                            default:
                                                ArraySQL[i] += "Value4 = " + CslData.MakeNum(dt.Rows[i]["TransAdjust"], 2) + " ";
                                                break;
                                        }

                                        ArraySQL[i] += "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND AppObject = 'P' AND Code = '" + SqlText(dt.Rows[i]["Code"].ToString()) + "' AND PYear = " + dt.Rows[i]["PYear"].ToString() + " AND Period = " + dt.Rows[i]["Period"].ToString() + " END ELSE BEGIN INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, Value1, Value2, Value3, Value4) VALUES (" + cslAppVars.ThisApp.CurrentUser.CompanyNumber + ", 'P', '" + SqlText(dt.Rows[i]["Code"].ToString()) + "', " + dt.Rows[i]["PYear"].ToString() + ", " + dt.Rows[i]["Period"].ToString() + ", ";
                                        switch (dt.Rows[i]["Source"].ToString()) {

                                            case "P":
                                                ArraySQL[i] += CslData.MakeNum(dt.Rows[i]["TransInvNet"], 2) + ", " + CslData.MakeNum(dt.Rows[i]["TransInvGross"], 2) + ", 0, 0) ";
                                                break;
                                            case "B":
                                                ArraySQL[i] += "0, 0, " + CslData.MakeNum(dt.Rows[i]["TransReceipts"], 2) + ", 0) ";
                                                break;
                                            default:
                                                ArraySQL[i] += "0, 0, 0, " + CslData.MakeNum(dt.Rows[i]["TransAdjust"], 2) + ") ";
                                                break;
                                        }

                                        ArraySQL[i] += "END";
                                        break;

                                    case "B":
                                        ArraySQL[i] = "IF EXISTS (SELECT TOP 1 * FROM PeriodValues WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND AppObject = 'B' AND Code = '" + SqlText(dt.Rows[i]["Code"].ToString()) + "' AND PYear = " + dt.Rows[i]["PYear"].ToString() + " AND Period = " + dt.Rows[i]["Period"].ToString() + ") BEGIN UPDATE PeriodValues SET ";
                                        // as string gives null for a DBNull value, and a null
                                        // switch value falls to the default branch.
                                        switch (dt.Rows[i]["tSource"] as string) {
                                            case "BR":
                                                ArraySQL[i] += "Value1 = " + CslData.MakeNum(dt.Rows[i]["TransReceipts"], 2) + " ";
                                                break;
                                            case "BP":
                                                ArraySQL[i] += "Value2 = " + CslData.MakeNum(dt.Rows[i]["TransPayments"], 2) + " ";
                                                break;
                                           default:
                                                ArraySQL[i] += "Value3 = " + CslData.MakeNum(dt.Rows[i]["TransAdjust"], 2) + " ";
                                                break;
                                        }
                                        ArraySQL[i] += "WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND AppObject = 'B' AND Code = '" + SqlText(dt.Rows[i]["Code"].ToString()) + "' AND PYear = " + dt.Rows[i]["PYear"].ToString() + " AND Period = " + dt.Rows[i]["Period"].ToString() + " END ELSE BEGIN INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, Value1, Value2, Value3) VALUES (" + cslAppVars.ThisApp.CurrentUser.CompanyNumber + ", 'B', '" + SqlText(dt.Rows[i]["Code"].ToString()) + "', " + dt.Rows[i]["PYear"].ToString() + ", " + dt.Rows[i]["Period"].ToString() + ", ";
                                        switch (dt.Rows[i]["tSource"].CNullString()) {
                                            case "BR":
                                                ArraySQL[i] += CslData.MakeNum(dt.Rows[i]["TransReceipts"], 2) + ", 0, 0) ";
                                                break;
                                            case "BP":
                                                ArraySQL[i] += "0, " + CslData.MakeNum(dt.Rows[i]["TransPayments"], 2) + ", 0) ";
                                                break;
                                            default:
                                                ArraySQL[i] += "0, 0, " + CslData.MakeNum(dt.Rows[i]["TransAdjust"], 2) + ") ";
                                                break;
                                        }

                                        ArraySQL[i] += "END";
                                        break;
                                }
                            }

                            // All the upserts run through ExecuteTransactionBatch as one batch,
                            // and its boolean result alone decides the message.
                            if (!cslWsHelper.ExecuteTransactionBatch(ArraySQL)) {
                                Response[0] = "Error in updating data";
                            }
                            else {
                                Response[0] = "Updates Ok";
                            }
                            return Response;
                        }
                    }
                default:
                    Response[0] = "No Update available";
                    return Response;
            }
        }

        /// <summary>
        /// Posts a batch of draft rows into TransactionsLive as balanced lines under one batch
        /// number, with each DataRow becoming post number TransPost. Source picks the pattern:
        /// invoices (SI, PI) post a control line, nominal or cost lines and VAT; bank receipts and
        /// payments (BR, BP) post a bank line and counter lines; journals (NJ, RJ, SJ, IJ) post one
        /// line per row. Every line goes through PostTransaction with the shared Trans, and the
        /// first failure rolls the whole batch back.
        /// </summary>
        public bool PostAccounting(byte Year, byte Period, string Source, short UserNumber, string SalesControl, string PurchaseControl, string TaxControl, string[] BankCodes, DataTable dtBatch, ref cslErrorCollection PostingErrors) {
            if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.WebApp) {
                string PostingErrorsStr = "";
                // The web path sends dtBatch and this object's XML to TpWs. Posting errors come
                // back as a string, and PostingErrors is replaced only when that string is not
                // empty.
                bool Result = TpWs.PostAccounting(ToXml(), Year, Period, Source, UserNumber, SalesControl, PurchaseControl, TaxControl, BankCodes, dtBatch, ref PostingErrorsStr);
                if (!string.IsNullOrEmpty(PostingErrorsStr)) {
                    PostingErrors = new cslErrorCollection(PostingErrorsStr);
                }
                return Result;
            }

            int i = 0;
            int p = 0;
            int BalanceCount = 0;
            string[] BankControlCode = null;
            bool Errors = false;
            short UserNo = UserNumber;
            string BankControl = "";
            // The batch number is taken through dc before Trans.Start and outside it, so rolling
            // back Trans does not reach the counter update and that number is not issued again.
            int Batch = GetNextBatchNumber(Year, Period);
            cslDataTransaction Trans = new cslDataTransaction(dc);

            Trans.Start(ref Errors);
            if ((Errors))
                return false;

            int TransPost = 0;
            int TransLevel1 = 0;
            int ii = -1;
            AccountsPosting[] Transaction = null;

            foreach (DataRow tr in dtBatch.Rows) {
                // TransPost counts every row, including BR and BP rows skipped for a zero net, so
                // with rows 1 to 3 and row 2 skipped the posts are 1 and 3.
                TransPost += 1;
                if (TransPost > dtBatch.Rows.Count) {
                    break;
                }

                // ii is the last used slot of Transaction. After a posted row it goes back to -1,
                // so the array is created afresh for slot 0 and grows through Array.Resize, which
                // copies the held elements, only while rows are held for a bank group.
                ii += 1;
                if (ii == 0) {
                    Transaction = new AccountsPosting[ii + 1];
                }
                else {
                    Array.Resize<AccountsPosting>(ref Transaction, ii + 1);
                }
                // AccountsPosting is a struct, so assigning to Transaction[ii].pDate writes
                // straight into the array element.
                Transaction[ii].pDate = tr["Date"].CNullDate();
                Transaction[ii].pCashCode = tr["CashCode"].CNullString();
                Transaction[ii].pLine = tr["Line"].CNullInt32();
                Transaction[ii].pLedger = tr["Ledger"].CNullString();
                Transaction[ii].pCode = tr["Code"].CNullString();
                Transaction[ii].pTitle = tr["Title"].CNullString();
                Transaction[ii].pReference = tr["Reference"].CNullString();
                Transaction[ii].pMemo = tr["Memo"].CNullString();
                Transaction[ii].pGross = tr["Gross"].CNullDecimal();
                Transaction[ii].pVAT = tr["VAT"].CNullDecimal();
                Transaction[ii].pNet = tr["Net"].CNullDecimal();
                Transaction[ii].pNominalCode = tr["NominalCode"].CNullString();
                Transaction[ii].pCostCode = tr["CostCode"].CNullString();

                switch (Source) {
                    // Sales invoice. The control line at level 0 puts the customer code on the 'S'
                    // ledger with gross in tValue1 and VAT in tValue2, so UpdateLedger can file
                    // net and gross for the customer. For a gross of 120 with 20 VAT, this line is
                    // +120, the nominal line -100 and the VAT line -20, which sum to zero.
                    case "SI":
                        // 1. Post the control account["Sales Ledger"]
                        // tYear, tPeriod, tBatch, tPost, tLevel1, tLevel2, tUser, tDate, tSource, tNomCode, tLedger, tMainCode, tSubCode, tReference, tMemo, tValue1, tValue2, tValue3, tValue4, tValue5, tValue6, tVAT, TaxControl, tConsolidation, Trans
                        if (!PostTransaction(Year, Period, Batch, TransPost, 0, 0, UserNo, Transaction[ii].pDate, Source, SalesControl, "S", Transaction[ii].pCode, "", Transaction[ii].pReference, Transaction[ii].pMemo, Transaction[ii].pGross, Transaction[ii].pVAT, 0, 0, 0, 0, "1", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                            Trans.RollBack();
                            return false;
                        }
                        TransLevel1 = 1;

                        // 2. Post the sales or shipping ["Nominal Accounts"]
                        if (!string.IsNullOrEmpty(Transaction[ii].pCostCode)) {
                            // With a cost code, the net goes to the 'C' ledger under that cost
                            // code, with pNominalCode as the nominal account; no nominal split
                            // happens on this path.
                            if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[ii].pDate, Source, Transaction[ii].pNominalCode, "C", Transaction[ii].pCostCode, "", Transaction[ii].pReference, Transaction[ii].pMemo, (Transaction[ii].pGross - Transaction[ii].pVAT) * -1, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                Trans.RollBack();
                                return false;
                            }
                        }
                        else {
                            // A pNominalCode containing '|' holds several parts, each
                            // "code;amount;memo". "4000;60;Labour|4010;40;Parts" posts -60 to 4000
                            // at level 1 and -40 to 4010 at level 2, each with its own memo. Parts
                            // that don't split into exactly three pieces are skipped, and the
                            // split amounts are posted as given instead of the row's net.
                            if (Transaction[ii].pNominalCode.Contains("|")) {
                                string[] SplitCode = Transaction[ii].pNominalCode.Split('|');
                                for (i = 0; i <= SplitCode.GetUpperBound(0); i++) {
                                    string[] TaxCodeData = SplitCode[i].Split(';');
                                    if (TaxCodeData.GetUpperBound(0) == 2) {
                                        if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[ii].pDate, Source, TaxCodeData[0], "N", "", "", Transaction[ii].pReference, TaxCodeData[2].CNullString(), TaxCodeData[1].CNullDecimal() * -1, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                            Trans.RollBack();
                                            return false;
                                        }
                                        TransLevel1 += 1;
                                    }
                                }
                            }
                            else {
                                if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[ii].pDate, Source, Transaction[ii].pNominalCode, "N", "", "", Transaction[ii].pReference, Transaction[ii].pMemo, (Transaction[ii].pGross - Transaction[ii].pVAT) * -1, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                    Trans.RollBack();
                                    return false;
                                }
                            }
                        }

                        // Post VAT
                        if (Transaction[ii].pVAT != 0) {
                            // VAT takes the next level: level 2 after a single nominal line, or
                            // one above the level the split loop left. In the split example above,
                            // the loop leaves TransLevel1 at 3, so VAT goes in at 4.
                            TransLevel1 += 1;
                            if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[ii].pDate, Source, TaxControl, "N", "", "", Transaction[ii].pReference, Transaction[ii].pMemo, Transaction[ii].pVAT * -1, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                Trans.RollBack();
                                return false;
                            }
                        }

                        break;
                    // Purchase invoices mirror the sales pattern with the signs reversed. The
                    // supplier line on PurchaseControl takes -gross and -VAT, and the nominal,
                    // cost and VAT lines are positive, so gross 120 with VAT 20 posts -120, +100
                    // and +20.
                    case "PI":
                        // 1. Post the control account["Purchase Ledger"]
                        if (!PostTransaction(Year, Period, Batch, TransPost, 0, 0, UserNo, Transaction[ii].pDate, Source, PurchaseControl, "P", Transaction[ii].pCode, "", Transaction[ii].pReference, Transaction[ii].pMemo, Transaction[ii].pGross * -1, Transaction[ii].pVAT * -1, 0, 0, 0, 0, "1", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                            Trans.RollBack();
                            return false;
                        }
                        TransLevel1 = 1;

                        // 2. Post the purchase or shipping ["Nominal Accounts"]
                        if (!string.IsNullOrEmpty(Transaction[ii].pCostCode)) {
                            // A 'PI' line on the 'C' ledger also fills tCostPrice in
                            // PostTransaction with the same net amount.
                            if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[ii].pDate, Source, Transaction[ii].pNominalCode, "C", Transaction[ii].pCostCode, "", Transaction[ii].pReference, Transaction[ii].pMemo, (Transaction[ii].pGross - Transaction[ii].pVAT), 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                Trans.RollBack();
                                return false;
                            }
                        }
                        else {
                            if (Transaction[ii].pNominalCode.Contains("|")) {
                                string[] SplitCode = Transaction[ii].pNominalCode.Split('|');
                                for (i = 0; i <= SplitCode.GetUpperBound(0); i++) {
                                    string[] TaxCodeData = SplitCode[i].Split(';');
                                    if (TaxCodeData.GetUpperBound(0) == 2) {
                                        if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[ii].pDate, Source, TaxCodeData[0], "N", "", "", Transaction[ii].pReference, TaxCodeData[2].CNullString(), TaxCodeData[1].CNullDecimal(), 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                            Trans.RollBack();
                                            return false;
                                        }
                                        TransLevel1 += 1;
                                    }
                                }
                            }
                            else {
                                if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[ii].pDate, Source, Transaction[ii].pNominalCode, "N", "", "", Transaction[ii].pReference, Transaction[ii].pMemo, Transaction[ii].pGross - Transaction[ii].pVAT, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                    Trans.RollBack();
                                    return false;
                                }
                            }
                        }

                        // Post VAT
                        if (Transaction[ii].pVAT != 0) {
                            TransLevel1 += 1;
                            if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[ii].pDate, Source, TaxControl, "N", "", "", Transaction[ii].pReference, Transaction[ii].pMemo, Transaction[ii].pVAT, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                Trans.RollBack();
                                return false;
                            }
                        }
                        break;
                    case "BR":
                        // Do not post if no net amount
                        if (Transaction[ii].pNet == 0) {
                            // A zero net means the row belongs to a group still being collected.
                            // continue skips the ii reset at the end of the loop body, so the row
                            // stays in Transaction for the next row that does post.
                            continue;
                        }

                        // Get the bank control code
                        BankControl = "";
                        // BankCodes entries have the form "cashcode|nominalcode", and the first
                        // entry whose cash code equals the row's pCashCode supplies the bank
                        // control nominal. With no match, BankControl stays empty; the line is
                        // still inserted, but PostTransaction skips the nominal ledger update
                        // because tNomCode is empty.
                        if (BankCodes != null) {
                            for (BalanceCount = 0; BalanceCount <= BankCodes.GetUpperBound(0); BalanceCount++) {
                                BankControlCode = BankCodes[BalanceCount].Split('|');
                                if ((BankControlCode[0] ?? "") == (Transaction[ii].pCashCode ?? "")) {
                                    BankControl = BankControlCode[1];
                                    break;
                                }
                            }
                        }

                        // 1. Post the bank control account["Bank Control"] reduced by VAT
                        if (!PostTransaction(Year, Period, Batch, TransPost, 0, 0, UserNo, Transaction[ii].pDate, Source, BankControl, "B", Transaction[ii].pCashCode, "", Transaction[ii].pReference, Transaction[ii].pMemo, Transaction[ii].pNet, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                            Trans.RollBack();
                            return false;
                        }

                        // 2. Post the subsidiary ["Sales Ledger"]
                        TransLevel1 = 0;
                        // After the bank line (level 0, +pNet of this row on the 'B' ledger under
                        // pCashCode), one counter line is posted for each held row, from the first
                        // of the group to this one, at levels 1, 2 and on. For a zero-net row with
                        // gross 50 for one customer followed by a row with net 100 and gross 50
                        // for another, the posts are bank +100 and two sales lines of -50. A
                        // pLedger other than S, P, B or N still uses up a level but posts nothing.
                        for (p = 0; p <= ii; p++) {
                            TransLevel1 += 1;
                            switch (Transaction[p].pLedger) {
                                case "S":
                                    // Sales counter line: -gross on SalesControl for the customer,
                                    // with -VAT kept in tValue6. tValue2 is 0, and UpdateLedger
                                    // files the whole amount in the customer's receipts bucket.
                                    if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[p].pDate, Source, SalesControl, Transaction[p].pLedger, Transaction[p].pCode, "", Transaction[p].pReference, Transaction[p].pMemo, Transaction[p].pGross * -1, 0, 0, 0, 0, Transaction[p].pVAT * -1, "1", TaxControl, 0, ref Trans, Transaction[p].pTitle)) {
                                        Trans.RollBack();
                                        return false;
                                    }
                                    break;
                                case "P":
                                    if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[p].pDate, Source, PurchaseControl, Transaction[p].pLedger, Transaction[p].pCode, "", Transaction[p].pReference, Transaction[p].pMemo, Transaction[p].pGross * -1, 0, 0, 0, 0, Transaction[p].pVAT * -1, "1", TaxControl, 0, ref Trans, Transaction[p].pTitle)) {
                                        Trans.RollBack();
                                        return false;
                                    }
                                    break;
                                case "B":
                                    // A bank-to-bank line looks up the control nominal by the
                                    // row's pCode rather than pCashCode.
                                    BankControl = "";
                                    if (BankCodes != null) {
                                        for (BalanceCount = 0; BalanceCount <= BankCodes.GetUpperBound(0); BalanceCount++) {
                                            BankControlCode = BankCodes[BalanceCount].Split('|');
                                            if ((BankControlCode[0] ?? "") == (Transaction[p].pCode ?? "")) {
                                                BankControl = BankControlCode[1];
                                                break;
                                            }
                                        }
                                    }
                                    if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[p].pDate, Source, BankControl, Transaction[p].pLedger, Transaction[p].pCode, "", Transaction[p].pReference, Transaction[p].pMemo, Transaction[p].pGross * -1, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[p].pTitle)) {
                                        Trans.RollBack();
                                        return false;
                                    }
                                    break;
                                case "N":
                                    // Nominal counter line: -net on the row's own nominal code,
                                    // with -VAT in tValue2, then a separate -VAT line on
                                    // TaxControl at the next level, so net and VAT together make
                                    // up the gross.
                                    if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[p].pDate, Source, Transaction[p].pCode, Transaction[p].pLedger, "", "", Transaction[p].pReference, Transaction[p].pMemo, (Transaction[p].pGross - Transaction[p].pVAT) * -1, Transaction[p].pVAT * -1, 0, 0, 0, 0, "1", TaxControl, 0, ref Trans, Transaction[p].pTitle)) {
                                        Trans.RollBack();
                                        return false;
                                    }

                                    // Post VAT
                                    if (Transaction[p].pVAT != 0) {
                                        TransLevel1 += 1;
                                        if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[p].pDate, Source, TaxControl, "N", "", "", Transaction[p].pReference, Transaction[p].pMemo, Transaction[p].pVAT * -1, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[p].pTitle)) {
                                            Trans.RollBack();
                                            return false;
                                        }
                                    }
                                    break;
                            }
                        }
                        break;
                    // Bank payments use the same grouping, control lookup and counter lines as
                    // receipts, with every sign flipped: the bank line takes -pNet and each
                    // counter line takes +gross.
                    case "BP":
                        // Do not post if no net amount
                        if (Transaction[ii].pNet == 0) {
                            continue;
                        }

                        // Get the bank control code
                        BankControl = "";
                        if (BankCodes != null) {
                            for (BalanceCount = 0; BalanceCount <= BankCodes.GetUpperBound(0); BalanceCount++) {
                                BankControlCode = BankCodes[BalanceCount].Split('|');
                                if ((BankControlCode[0] ?? "") == (Transaction[ii].pCashCode ?? "")) {
                                    BankControl = BankControlCode[1];
                                    break;
                                }
                            }
                        }

                        // 1. Post the bank control account["Bank Control"] increased by VAT
                        if (!PostTransaction(Year, Period, Batch, TransPost, 0, 0, UserNo, Transaction[ii].pDate, Source, BankControl, "B", Transaction[ii].pCashCode, "", Transaction[ii].pReference, Transaction[ii].pMemo, Transaction[ii].pNet * -1, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                            Trans.RollBack();
                            return false;
                        }

                        // 2. Post the subsidiary ["Purchase Ledger"]
                        TransLevel1 = 0;
                        for (p = 0; p <= ii; p++) {
                            TransLevel1 += 1;
                            switch (Transaction[p].pLedger) {
                                case "S":
                                    if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[p].pDate, Source, SalesControl, Transaction[p].pLedger, Transaction[p].pCode, "", Transaction[p].pReference, Transaction[p].pMemo, Transaction[p].pGross, 0, 0, 0, 0, Transaction[p].pVAT, "1", TaxControl, 0, ref Trans, Transaction[p].pTitle)) {
                                        Trans.RollBack();
                                        return false;
                                    }
                                    break;
                                case "P":
                                    if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[p].pDate, Source, PurchaseControl, Transaction[p].pLedger, Transaction[p].pCode, "", Transaction[p].pReference, Transaction[p].pMemo, Transaction[p].pGross, 0, 0, 0, 0, Transaction[p].pVAT, "1", TaxControl, 0, ref Trans, Transaction[p].pTitle)) {
                                        Trans.RollBack();
                                        return false;
                                    }
                                    break;
                                case "B":
                                    BankControl = "";
                                    if (BankCodes != null) {
                                        for (BalanceCount = 0; BalanceCount <= BankCodes.GetUpperBound(0); BalanceCount++) {
                                            BankControlCode = BankCodes[BalanceCount].Split('|');
                                            if ((BankControlCode[0] ?? "") == (Transaction[p].pCode ?? "")) {
                                                BankControl = BankControlCode[1];
                                                break;
                                            }
                                        }
                                    }
                                    if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[p].pDate, Source, BankControl, Transaction[p].pLedger, Transaction[p].pCode, "", Transaction[p].pReference, Transaction[p].pMemo, Transaction[p].pGross, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[p].pTitle)) {
                                        Trans.RollBack();
                                        return false;
                                    }
                                    break;
                                case "N":
                                    if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[p].pDate, Source, Transaction[p].pCode, Transaction[p].pLedger, "", "", Transaction[p].pReference, Transaction[p].pMemo, Transaction[p].pGross - Transaction[p].pVAT, Transaction[p].pVAT, 0, 0, 0, 0, "1", TaxControl, 0, ref Trans, Transaction[p].pTitle)) {
                                        Trans.RollBack();
                                        return false;
                                    }

                                    // Post VAT
                                    if (Transaction[p].pVAT != 0) {
                                        TransLevel1 += 1;
                                        if (!PostTransaction(Year, Period, Batch, TransPost, TransLevel1, 0, UserNo, Transaction[p].pDate, Source, TaxControl, "N", "", "", Transaction[p].pReference, Transaction[p].pMemo, Transaction[p].pVAT, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[p].pTitle)) {
                                            Trans.RollBack();
                                            return false;
                                        }
                                    }
                                    break;
                            }
                        }
                        break;
                    case "NJ":
                    case "RJ":
                    case "SJ":
                        // Post Gross only. VAT is embedded in Gross value
                        decimal pjGross = default(decimal);

                        // Journals post a single line on the nominal code held in pCode. When
                        // Gross is 0, the VAT figure is posted negated instead, so a row with
                        // gross 0 and VAT 15 posts -15.
                        if (Transaction[ii].pGross == 0) {
                            pjGross = Transaction[ii].pVAT * -1;
                        }
                        else {
                            pjGross = Transaction[ii].pGross;
                        }

                        if (!PostTransaction(Year, Period, Batch, TransPost, 0, 0, UserNo, Transaction[ii].pDate, Source, Transaction[ii].pCode, "N", "", "", Transaction[ii].pReference, Transaction[ii].pMemo, pjGross, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                            Trans.RollBack();
                            return false;
                        }
                        break;

                    case "IJ":
                        // Uses the same amount rule as the journals above, but routes the line by
                        // pLedger. S and P go to their control code with the account in tMainCode,
                        // N goes to the nominal code itself, and B goes to the bank control found
                        // in BankCodes; any other letter posts nothing.
                        decimal pjMemGross = default(decimal);

                        // Post Gross only. VAT is embedded in Gross value
                        if (Transaction[ii].pGross == 0) {
                            pjMemGross = Transaction[ii].pVAT * -1;
                        }
                        else {
                            pjMemGross = Transaction[ii].pGross;
                        }

                        switch (Transaction[ii].pLedger) {
                            case "S":
                                if (!PostTransaction(Year, Period, Batch, TransPost, 0, 0, UserNo, Transaction[ii].pDate, Source, SalesControl, Transaction[ii].pLedger, Transaction[ii].pCode, "", Transaction[ii].pReference, Transaction[ii].pMemo, pjMemGross, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                    Trans.RollBack();
                                    return false;
                                }
                                break;
                            case "P":
                                if (!PostTransaction(Year, Period, Batch, TransPost, 0, 0, UserNo, Transaction[ii].pDate, Source, PurchaseControl, Transaction[ii].pLedger, Transaction[ii].pCode, "", Transaction[ii].pReference, Transaction[ii].pMemo, pjMemGross, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                    Trans.RollBack();
                                    return false;
                                }
                                break;
                            case "N":
                                if (!PostTransaction(Year, Period, Batch, TransPost, 0, 0, UserNo, Transaction[ii].pDate, Source, Transaction[ii].pCode, Transaction[ii].pLedger, "", "", Transaction[ii].pReference, Transaction[ii].pMemo, pjMemGross, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                    Trans.RollBack();
                                    return false;
                                }
                                break;
                            case "B":
                                BankControl = "";
                                if (BankCodes != null) {
                                    for (BalanceCount = 0; BalanceCount <= BankCodes.GetUpperBound(0); BalanceCount++) {
                                        BankControlCode = BankCodes[BalanceCount].Split('|');
                                        if ((BankControlCode[0] ?? "") == (Transaction[ii].pCode ?? "")) {
                                            BankControl = BankControlCode[1];
                                            break;
                                        }
                                    }
                                }

                                if (!PostTransaction(Year, Period, Batch, TransPost, 0, 0, UserNo, Transaction[ii].pDate, Source, BankControl, Transaction[ii].pLedger, Transaction[ii].pCode, "", Transaction[ii].pReference, Transaction[ii].pMemo, pjMemGross, 0, 0, 0, 0, 0, "", TaxControl, 0, ref Trans, Transaction[ii].pTitle)) {
                                    Trans.RollBack();
                                    return false;
                                }
                                break;
                        }
                        break;
                }

                // Resetting ii here starts the Transaction array again after a posted row. A BR or
                // BP row with no net amount (a grouped row) skips this reset, so the group's last
                // row posts a subsidiary line for every row of its group.
                ii = -1;
            }

            // Nothing this call posted is visible until this Commit succeeds.
            Trans.Commit(ref Errors);
            if (Errors) {
                return false;
            }
            else {
                return true;
            }
        }

        /// <summary>
        /// Posts a line without a Title, so any ledger account UpdateLedger has to create gets an
        /// empty title.
        /// </summary>
        public bool PostTransaction(byte tYear, byte tPeriod, int tBatch, int tPost, int tLevel1, int tLevel2, short tUser, DateTime tDate, string tSource, string tNomCode, string tLedger, string tMainCode, string tSubCode, string tReference, string tMemo, decimal tValue1, decimal tValue2, decimal tValue3, decimal tValue4, decimal tValue5, decimal tValue6, string tVAT, string TaxControl, byte tConsolidation, ref cslDataTransaction Trans) {
            return PostTransaction(tYear, tPeriod, tBatch, tPost, tLevel1, tLevel2, tUser, tDate, tSource, tNomCode, tLedger, tMainCode, tSubCode, tReference, tMemo, tValue1, tValue2, tValue3, tValue4, tValue5, tValue6, tVAT, TaxControl, tConsolidation, ref Trans, "");
        }

        /// <summary>
        /// Passes a null transaction, so the insert and both ledger updates run one after another
        /// through dc, with no rollback if a later step fails.
        /// </summary>
        public bool PostTransaction(byte tYear, byte tPeriod, int tBatch, int tPost, int tLevel1, int tLevel2, short tUser, DateTime tDate, string tSource, string tNomCode, string tLedger, string tMainCode, string tSubCode, string tReference, string tMemo, decimal tValue1, decimal tValue2, decimal tValue3, decimal tValue4, decimal tValue5, decimal tValue6, string tVAT, string TaxControl, byte tConsolidation) {
            cslDataTransaction Trans = null;

            return PostTransaction(tYear, tPeriod, tBatch, tPost, tLevel1, tLevel2, tUser, tDate, tSource, tNomCode, tLedger, tMainCode, tSubCode, tReference, tMemo, tValue1, tValue2, tValue3, tValue4, tValue5, tValue6, tVAT, TaxControl, tConsolidation, ref Trans,"");
        }

        /// <summary>
        /// Inserts one line into TransactionsLive, then updates up to two ledgers. tID is the
        /// company's highest plus 1, worked out in the same statement, and tEmployee is always 0. A
        /// non-empty tNomCode adds tValue1 to that NominalLedger account, and a non-empty tMainCode
        /// updates the account in tLedger, so a sales control line of +120 raises both the
        /// SalesControl balance and the customer's balance by 120. Title is used only when an
        /// account has to be created.
        /// </summary>
        public bool PostTransaction(byte tYear, byte tPeriod, int tBatch, int tPost, int tLevel1, int tLevel2, short tUser, DateTime tDate, string tSource, string tNomCode, string tLedger, string tMainCode, string tSubCode, string tReference, string tMemo, decimal tValue1, decimal tValue2, decimal tValue3, decimal tValue4, decimal tValue5, decimal tValue6, string tVAT, string TaxControl, byte tConsolidation, ref cslDataTransaction Trans, string Title) {
            bool Errors = false;
            string SQL = "DECLARE @Id int " + 
                "SET @Id = ISNULL((SELECT TOP 1 tID FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " ORDER BY tID DESC), 0) + 1 " + 
                "INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tLevel1, tLevel2, tUser, tEmployee, tDate, tSource, tNomCode, tLedger, tMainCode, tSubCode, tReference, tMemo, tValue1, tValue2, tValue3, tValue4, tValue5, tValue6, tVAT, tConsolidation";

            // Purchase invoice lines on the cost ledger get an extra tCostPrice column. Its value,
            // added further down, must be appended in the same position, after tConsolidation.
            if ((tSource ?? "") == "PI") {
                if ((tLedger ?? "") == "C") {
                    SQL += ", tCostPrice";
                }
            }

            SQL += ") VALUES (" + dc.CompanyNumber + ", @Id, " + tYear.ToString() + ", " + tPeriod.ToString() + ", " + tBatch.ToString() + ", " + tPost.ToString() + ", " + tLevel1.ToString() + ", " + tLevel2.ToString() + ", " + tUser.ToString() + ", 0, " + CslData.MakeDateTime(tDate) + ", " + CslData.MakeStr(tSource) + ", " + CslData.MakeStr(tNomCode) + ", " + CslData.MakeStr(tLedger) + ", " + CslData.MakeStr(tMainCode) + ", " + CslData.MakeStr(tSubCode) + ", " + CslData.MakeStr(tReference) + ", " + CslData.MakeStr(tMemo) + ", " + CslData.MakeNum(tValue1, 2) + ", " + CslData.MakeNum(tValue2, 2) + ", " + CslData.MakeNum(tValue3, 2) + ", " + CslData.MakeNum(tValue4, 2) + ", " + CslData.MakeNum(tValue5, 2) + ", " + CslData.MakeNum(tValue6, 2) + ", " + CslData.MakeStr(tVAT) + ", " + tConsolidation.ToString();

            if ((tSource ?? "") == "PI") {
                if ((tLedger ?? "") == "C") {
                    SQL += ", " + CslData.MakeNum(tValue1, 2);
                }
            }

            SQL += ")";

            // With a null Trans, the statement runs on dc directly. Otherwise it joins the
            // caller's transaction, and the caller rolls back on a false return.
            if (Trans == null) {
                dc.ExecuteSQLStatement(SQL, ref Errors);
            }
            else {
                Trans.ExecuteSQLStatement(SQL, ref Errors);
            }

            if (Errors) {
                return false;
            }

            if (!string.IsNullOrEmpty(tNomCode))
                if (!UpdateLedger(tYear, tPeriod, tSource, "N", tNomCode, Title, tValue1, tValue2, Trans))
                    return false;

            // The main-code update passes tLedger, so 'C' lines reach UpdateLedger's default
            // branch and change no balance.
            if (!string.IsNullOrEmpty(tMainCode))
                if (!UpdateLedger(tYear, tPeriod, tSource, tLedger, tMainCode, Title, tValue1, tValue2, Trans))
                    return false;

            return true;
        }

        private bool UpdateLedger(byte Year, byte Period, string Source, string Ledger, string Code, string Title, decimal Value1, decimal Value2) {
            return UpdateLedger(Year, Period, Source, Ledger, Code, Title, Value1, Value2, null);
        }

        /// <summary>
        /// Adds a posted amount to one ledger account's Balance, creating the account if needed,
        /// and to the PeriodValues row for that account, year and period. Values[1] to Values[8]
        /// map to Value1 to Value8, and index 0 is unused. Nominal always uses Value2. Sales and
        /// purchase use Value1 for invoice net, Value2 for gross, Value3 for BR or BP and Value4
        /// otherwise. Bank uses Value1 for BR, Value2 for BP and Value3 otherwise.
        /// </summary>
        private bool UpdateLedger(byte Year, byte Period, string Source, string Ledger, string Code, string Title, decimal Value1, decimal Value2, cslDataTransaction Trans) {
            decimal[] Values = new decimal[9];
            bool Errors = false;
            string SQL = null;
            string LedgerName = "";

            for (int i = 1; i <= 8; i++) {
                Values[i] = 0;
            }

            switch (Ledger) {
                case "N":
                    LedgerName = "NominalLedger";
                    Values[2] = Value1;
                    break;

                case "S":
                    LedgerName = "SalesLedger";
                    switch (Source) {
                        case "SI":
                            Values[1] = Value1 - Value2;
                            Values[2] = Value1;
                            break;
                        case "BR":
                        case "BP":
                            Values[3] = Value1;
                            break;
                        default:
                            Values[4] = Value1;
                            break;
                    }
                    break;

                case "P":
                    LedgerName = "PurchaseLedger";
                    // Purchase amounts arrive negative, so they are flipped first. A 'PI' control
                    // line with tValue1 -120 and tValue2 -20 gives Value1 = 120, a net bucket of
                    // 100 and a gross bucket of 120. The flipped Value1 is also what the Balance
                    // update below adds, so Balance rises by 120.
                    Value1 *= -1;
                    Value2 *= -1;
                    switch (Source) {
                        case "PI":
                            Values[1] = Value1 - Value2;
                            Values[2] = Value1;
                            break;
                        case "BR":
                        case "BP":
                            Values[3] = Value1;
                            break;
                        default:
                            Values[4] = Value1;
                            break;
                    }
                    break;

                case "B":
                    LedgerName = "CashLedger";
                    switch (Source) {
                        case "BR":
                            Values[1] = Value1;
                            break;
                        case "BP":
                            Values[2] = Value1;
                            break;
                        default:
                            Values[3] = Value1;
                            break;
                    }
                    break;

                default:
                    // Any other ledger letter, such as 'C', returns true without writing anything.
                    return true;
            }

            // Update or insert in one statement: an existing account gets Value1 added to its
            // Balance, and a missing one is inserted with Title, Balance = Value1 and BalanceBF =
            // 0.
            SQL = "IF EXISTS (SELECT TOP 1 * FROM " + LedgerName + " WHERE csl_Company = " + dc.CompanyNumber + " And Code = '" + SqlText(Code) + "') BEGIN UPDATE " + LedgerName + " SET Balance = ISNULL(Balance, 0) + " + CslData.MakeNum(Value1, 2) + " WHERE csl_Company = " + dc.CompanyNumber + " AND Code = '" + SqlText(Code) + "' END ELSE BEGIN INSERT INTO " + LedgerName + " (csl_Company, Code, Title, Balance, BalanceBF) VALUES (" + dc.CompanyNumber + ", " + CslData.MakeStr(Code, true) + ", " + CslData.MakeStr(Title, false, 70) + ", " + CslData.MakeNum(Value1, 2) + ", " + CslData.MakeNum(0) + ") END";
            if (Trans == null) {
                dc.ExecuteSQLStatement(SQL, ref Errors);
            }
            else {
                Trans.ExecuteSQLStatement(SQL, ref Errors);
            }

            if (Errors) {
                return false;
            }

            // AppObject is the ledger letter itself, so nominal buckets are stored under 'N',
            // sales under 'S' and so on, which is what GetPeriodValues and the PV checks read. An
            // existing row has all eight buckets increased, zeros included, and a new row is
            // created holding them.
            SQL = "IF EXISTS (SELECT TOP 1 * FROM PeriodValues WHERE csl_Company = " + dc.CompanyNumber + " AND AppObject = '" + Ledger + "' AND Code = '" + SqlText(Code) + "' AND PYear = " + Year.ToString() + " AND Period = " + Period.ToString() + ") BEGIN UPDATE PeriodValues SET Value1 = Value1 + " + CslData.MakeNum(Values[1], 2) + ", Value2 = Value2 + " + CslData.MakeNum(Values[2], 2) + ", Value3 = Value3 + " + CslData.MakeNum(Values[3], 2) + ", Value4 = Value4 + " + CslData.MakeNum(Values[4], 2) + ", Value5 = Value5 + " + CslData.MakeNum(Values[5], 2) + ", Value6 = Value6 + " + CslData.MakeNum(Values[6], 2) + ", Value7 = Value7 + " + CslData.MakeNum(Values[7], 2) + ", Value8 = Value8 + " + CslData.MakeNum(Values[8], 2) + " WHERE csl_Company = " + dc.CompanyNumber + " AND AppObject = '" + Ledger + "' AND Code = '" + SqlText(Code) + "' AND PYear = " + Year.ToString() + " AND Period = " + Period.ToString() + " END ELSE BEGIN INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, Value1, Value2, Value3, Value4, Value5, Value6, Value7, Value8) VALUES (" + dc.CompanyNumber + ", '" + Ledger + "', '" + SqlText(Code) + "', " + Year.ToString() + ", " + Period.ToString() + ", " + CslData.MakeNum(Values[1], 2) + ", " + CslData.MakeNum(Values[2], 2) + ", " + CslData.MakeNum(Values[3], 2) + ", " + CslData.MakeNum(Values[4], 2) + ", " + CslData.MakeNum(Values[5], 2) + ", " + CslData.MakeNum(Values[6], 2) + ", " + CslData.MakeNum(Values[7], 2) + ", " + CslData.MakeNum(Values[8], 2) + ") END";
            if (Trans == null) {
                dc.ExecuteSQLStatement(SQL, ref Errors);
            }
            else {
                Trans.ExecuteSQLStatement(SQL, ref Errors);
            }

            if (Errors) {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Prepares text for a quoted SQL literal: each ' becomes '', so A'B is sent as A''B, and
        /// null becomes an empty string. The caller still supplies the surrounding quotes.
        /// </summary>
        private static string SqlText(string Value) {
            return (Value ?? "").Replace("'", "''");
        }

        /// <summary>
        /// Turns a number held as text into invariant SQL number text, or into the word NULL when
        /// it doesn't parse. NumberStyles.Number allows a sign, a decimal point, thousands
        /// separators and surrounding spaces, so " 1,234 " gives 1234 and "12.50" gives 12.50.
        /// "abc" gives NULL, which matches nothing in an = or IN test.
        /// </summary>
        private static string SqlNumber(string Value) {
            decimal Number;

            if (decimal.TryParse(Value, NumberStyles.Number, CultureInfo.InvariantCulture, out Number)) {
                return Number.ToString(CultureInfo.InvariantCulture);
            }

            return "NULL";
        }

        /// <summary>
        /// Restores an Accounting from serialised XML. The cast throws InvalidCastException if
        /// CslXml returns an object of another type.
        /// </summary>
        public static Accounting FromXml(string SerialisedXml) {
            return (Accounting)CslXml.DeSerialiseFromXml(SerialisedXml, typeof(Accounting));
        }

        /// <summary>
        /// Holds one draft row inside PostAccounting, with one field per column of the batch table
        /// (Date through CostCode). Because it is a value type, its fields can be set in place on
        /// an array element.
        /// </summary>
        public struct AccountsPosting {

            public DateTime pDate;

            /// <summary>
            /// Bank account code for BR and BP rows, matched against the left part of each
            /// BankCodes entry.
            /// </summary>
            public string pCashCode;

            public int pLine;

            public string pLedger;

            public string pCode;

            public string pTitle;

            public string pReference;

            public string pMemo;

            public decimal pGross;

            public decimal pVAT;

            /// <summary>
            /// Read only by the BR and BP cases: zero marks a row held for its group, and on the
            /// posting row it is the bank line amount.
            /// </summary>
            public decimal pNet;

            /// <summary>
            /// Holds either a single nominal code or, for invoices, a '|'-separated list of
            /// "code;amount;memo" parts.
            /// </summary>
            public string pNominalCode;

            /// <summary>
            /// When set on an invoice row, the net goes to this cost code on the 'C' ledger instead
            /// of to the nominal account or split.
            /// </summary>
            public string pCostCode;
        }
    }
}
