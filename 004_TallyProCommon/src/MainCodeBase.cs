/*
 * Reads and saves figures tied to one main code, held in Code. Each public operation checks
 * cslAppVars.CalledFrom. On a client it forwards to TpWs with the object serialised by ToXml. On
 * the server it builds SQL against the company database through dc. Server-side saves open a
 * cslDataTransaction, run one statement per DataSet row and reach Commit only when no statement
 * reported an error. ConsolidateCosts_Server marks current transactions, deletes the earlier
 * consolidation output and posts replacement LiveTransaction rows, all in one transaction that a
 * caller may supply and commit itself.
 */
using Infragistics.Shared;
using System;
using System.Collections;
using System.Data;
using System.Globalization;
using System.Text;
using Tools;
using Tools.DataIO;

using TallyProCommon.Classes;

using fenmeVex;
namespace TallyProCommon
{
    /// <summary>
    /// MainCodeBase
    /// </summary>
    public class MainCodeBase : cslBoBase
    {
        /// <summary>
        /// Copies each row's Reconciled value into tBool of the matching TransactionsLive row for
        /// this company. It returns false when CalledFrom is neither client nor server.
        /// </summary>
        public bool SaveCashLedger(DataSet cashLedger)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.cofClient:
                    return TpWs.SaveCashLedger(ToXml(), cashLedger);

                case cslEnum.CallOriginEnum.cofServer:
                    bool errors = false;

                    // Only the first table is read, and each of its rows must carry tID and
                    // Reconciled columns.
                    DataTable dt = cashLedger.Tables[0];

                    // All rows share one transaction, and Commit is reached only after every row's
                    // UPDATE ran without setting the error flag.
                    cslDataTransaction trans = new cslDataTransaction(this.dc);
                    trans.Start(ref errors);
                    if (errors)
                        return false;

                    foreach (DataRow dr in dt.Rows)
                    {
                        // CompanyNumber is parsed on each row, so a non-numeric company number
                        // throws here instead of setting errors.
                        int co = int.Parse(this.dc.CompanyNumber);
                        int id = Convert.ToInt32(dr["tID"]);
                        // Single quotes are doubled so the value stays inside the quoted SQL
                        // literal; for example O'K becomes O''K.
                        string recon = dr["Reconciled"].ToString().Replace("'", "''");

                        string sql = "UPDATE TransactionsLive SET tBool = '" + recon + "' WHERE csl_Company = "
                            + co.ToString() + " AND tID = " + id.ToString();

                        trans.ExecuteSQLStatement(sql, ref errors);
                        if (errors)
                            return false;
                    }

                    trans.Commit(ref errors);

                    return true;
            }

            return false;
        }

        /// <summary>
        /// Upserts this main code's 'C' rows in PeriodValues, one per DataSet row. BillingBudgetTY
        /// goes to Value6 and BillingBudgetNY goes to Value7.
        /// </summary>
        public bool SavePeriodValues(DataSet periodValues)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.cofClient:
                    return TpWs.SavePeriodValues(ToXml(), periodValues);

                case cslEnum.CallOriginEnum.cofServer:
                    bool errors = false;

                    DataTable dt = periodValues.Tables[0];
                    // An empty table makes Rows[0] throw. A year that does not parse returns false
                    // before any transaction is opened.
                    if (!int.TryParse(Convert.ToString(dt.Rows[0]["PYear"]), NumberStyles.Integer,       //--> assumes same year on all rows!
                            CultureInfo.InvariantCulture, out int pYear))
                        return false;
                    // The parsed integer is written back out with the invariant culture, so only
                    // digits reach the SQL text; for example " 7" is parsed and becomes "7".
                    string year = pYear.ToString(CultureInfo.InvariantCulture);

                    cslDataTransaction trans = new cslDataTransaction(this.dc);
                    trans.Start(ref errors);
                    if (errors)
                        return false;

                    foreach (DataRow dr in dt.Rows)
                    {
                        // A Period that does not parse returns false partway through, and Commit
                        // is not reached for the rows already executed.
                        if (!int.TryParse(Convert.ToString(dr["Period"]), NumberStyles.Integer,
                                CultureInfo.InvariantCulture, out int periodNo))
                            return false;
                        string period = periodNo.ToString(CultureInfo.InvariantCulture);

                        // IF EXISTS chooses UPDATE or INSERT, so each company, 'C', code, year and
                        // period combination ends up with one row carrying the new budget values.
                        string sql = "IF EXISTS (SELECT TOP 1 * FROM PeriodValues WHERE csl_Company = "
                                + this.dc.CompanyNumber + " AND AppObject = 'C' AND Code = '" + this.SqlCode + "' "
                                + "AND PYear = " + year + " AND Period = " + period + ") "
                                + "BEGIN "
                                    + "UPDATE PeriodValues SET Value6 = " + CslData.MakeNum(dr["BillingBudgetTY"]) + ", "
                                        + "Value7 = " + CslData.MakeNum(dr["BillingBudgetNY"]) + " "
                                        + "WHERE csl_Company = " + this.dc.CompanyNumber + " AND AppObject = 'C' AND "
                                        + "Code = '" + this.SqlCode + "' AND PYear = " + year + " AND Period = " + period + " "
                                + "END ELSE "
                                + "BEGIN "
                                    + "INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, "
                                        + "Value6, Value7) VALUES (" + this.dc.CompanyNumber + ", 'C', "
                                        + "'" + this.SqlCode + "', " + year + ", " + period + ", "
                                        + CslData.MakeNum(dr["BillingBudgetTY"]) + ", "
                                        + CslData.MakeNum(dr["BillingBudgetNY"]) + ") "
                                + "END";

                        trans.ExecuteSQLStatement(sql, ref errors);
                        if (errors)
                            return false;
                    }

                    trans.Commit(ref errors);

                    return true;
            }

            return false;
        }

        /// <summary>
        /// Follows the same upsert pattern as SavePeriodValues but for AppObject 'N'. InitialBudget
        /// goes to Value4, RevisedBudget to Value5 and NYearBudget to Value6.
        /// </summary>
        public bool SavePeriodValues_NominalLedger(DataSet periodValues)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.cofClient:
                    return TpWs.SavePeriodValues_NominalLedger(ToXml(), periodValues);

                case cslEnum.CallOriginEnum.cofServer:
                    bool errors = false;

                    DataTable dt = periodValues.Tables[0];
                    if (!int.TryParse(Convert.ToString(dt.Rows[0]["PYear"]), NumberStyles.Integer,       //--> assumes same year on all rows!
                            CultureInfo.InvariantCulture, out int pYear))
                        return false;
                    string year = pYear.ToString(CultureInfo.InvariantCulture);

                    cslDataTransaction trans = new cslDataTransaction(this.dc);
                    trans.Start(ref errors);
                    if (errors)
                        return false;

                    foreach (DataRow dr in dt.Rows)
                    {
                        if (!int.TryParse(Convert.ToString(dr["Period"]), NumberStyles.Integer,
                                CultureInfo.InvariantCulture, out int periodNo))
                            return false;
                        string period = periodNo.ToString(CultureInfo.InvariantCulture);

                        // The existence check uses the same key as the UPDATE's WHERE clause, so
                        // an existing row is overwritten and never duplicated.
                        string sql = "IF EXISTS (SELECT TOP 1 * FROM PeriodValues WHERE csl_Company = "
                                + this.dc.CompanyNumber + " AND AppObject = 'N' AND Code = '" + this.SqlCode + "' "
                                + "AND PYear = " + year + " AND Period = " + period + ") "
                                + "BEGIN "
                                    + "UPDATE PeriodValues SET Value4 = " + CslData.MakeNum(dr["InitialBudget"]) + ", "
                                        + "Value5 = " + CslData.MakeNum(dr["RevisedBudget"]) + ", "
                                        + "Value6 = " + CslData.MakeNum(dr["NYearBudget"]) + " "
                                        + "WHERE csl_Company = " + this.dc.CompanyNumber + " AND AppObject = 'N' AND "
                                        + "Code = '" + this.SqlCode + "' AND PYear = " + year + " AND Period = " + period + " "
                                + "END ELSE "
                                + "BEGIN "
                                    + "INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, "
                                        + "Value4, Value5, Value6) VALUES (" + this.dc.CompanyNumber + ", 'N', "
                                        + "'" + this.SqlCode + "', " + year + ", " + period + ", "
                                        + CslData.MakeNum(dr["InitialBudget"]) + ", " + CslData.MakeNum(dr["RevisedBudget"]) + ", "
                                        + CslData.MakeNum(dr["NYearBudget"]) + ") "
                                + "END";

                        trans.ExecuteSQLStatement(sql, ref errors);
                        if (errors)
                            return false;
                    }

                    trans.Commit(ref errors);

                    return true;
            }

            return false;
        }

        /// <summary>
        /// Runs only on the server and adds value to Value5 of this code's 'C' row for the given
        /// year and period. When Value5 is NULL it counts as 0; for example, 100 plus 25.50 stores
        /// 125.50. A missing row is inserted with Value5 set to value. The year parameter is a
        /// byte, so it cannot exceed 255.
        /// </summary>
        public bool UpdatePeriodBillingActualValue(byte year, byte period, decimal value, ref cslDataTransaction trans)
        {
            if (cslAppVars.CalledFrom != cslEnum.CallOriginEnum.cofServer)
                return false;

            bool errors = false;

            string sql = "IF EXISTS (SELECT TOP 1 * FROM PeriodValues WHERE csl_Company = "
                    + this.dc.CompanyNumber + " AND AppObject = 'C' AND Code = '" + this.SqlCode + "' "
                    + "AND PYear = " + year.ToString() + " AND Period = " + period.ToString() + ") "
                    + "BEGIN "
                        + "UPDATE PeriodValues SET Value5 = ISNULL(Value5, 0) + " + value.ToString(CultureInfo.InvariantCulture) + " WHERE csl_Company = " + this.dc.CompanyNumber + " "
                            + "AND AppObject = 'C' AND Code = '" + this.SqlCode + "' AND PYear = " + year.ToString() + " AND "
                            + "Period = " + period.ToString() + " "
                    + "END ELSE "
                    + "BEGIN "
                        + "INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, "
                            + "Value5) VALUES (" + this.dc.CompanyNumber + ", 'C', "
                            + "'" + this.SqlCode + "', " + year.ToString() + ", " + period.ToString() + ", "
                            + CslData.MakeNum(value) + ") "
                    + "END";

            // Without a transaction the statement runs directly on dc. With one, the caller owns
            // the commit.
            if (trans == null)
                this.dc.ExecuteSQLStatement(sql, ref errors);
            else
                trans.ExecuteSQLStatement(sql, ref errors);

            return !errors;
        }

        /// <summary>
        /// Get the balances per Maincode (without brackets).
        /// Use DateTime.Determine to set not used dates.
        /// </summary>
        /// <param name="hours"></param>
        /// <param name="cost"></param>
        /// <param name="billing"></param>
        /// <param name="writeOffs"></param>
        /// <param name="fromDate">optional</param>
        /// <param name="toDate">optional</param>
        /// <param name="transactions">Applicable for client side; optional</param>
        /// <returns></returns>
        public bool GetBalances(ref decimal hours, ref decimal cost, ref decimal billing, ref decimal writeOffs,
            DateTime fromDate = new DateTime(), DateTime toDate = new DateTime(), string[] transactions = null)
        {
            // On a client, the transactions list is passed to the web service. On the server, it
            // narrows the sum to the listed IDs.
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.cofClient:
                    return TpWs.GetMainCodeBalances(ToXml(), ref hours, ref cost, ref billing, ref writeOffs, fromDate, toDate, transactions);

                case cslEnum.CallOriginEnum.cofServer:
                    bool errors = false;

                    // Sums every TransLive_V row of this main code with Consolidated 0 or 1.
                    // ISNULL makes an empty set yield zeros, and the {0}{1} placeholders receive
                    // the optional date bounds later.
                    string sql = "SELECT TOP 1 ISNULL(SUM(Hours), 0) AS Hours, "
                        + "ISNULL(SUM(Cost), 0) AS Cost, ISNULL(SUM(Billing), 0) AS Billing, "
                        + "ISNULL(SUM(WriteOff), 0) AS WriteOff "
                        + "FROM TransLive_V WHERE csl_Company = " + this.dc.CompanyNumber
                        + " AND MainCode = '" + this.SqlCode + "' AND Consolidated IN (0, 1) {0}{1}";

                    // A default DateTime means the bound is not used. Each bound ends with a space
                    // so the next fragment stays separated.
                    string from = Convert.ToString(
                        fromDate.Equals(new DateTime()) ? "" : "AND [Date] >= " + Convert.ToString(CslData.MakeDateTime(fromDate))
                        + " ");
                    string to = Convert.ToString(
                        toDate.Equals(new DateTime()) ? "" : "AND [Date] <= " + Convert.ToString(CslData.MakeDateTime(toDate)) + " ");

                    // Every ID must parse as a long, or the method returns false. For example,
                    // {"12","7"} appends "AND ID IN (12,7)" after the placeholders.
                    if (transactions != null)
                    {
                        StringBuilder tmp = new StringBuilder("AND ID IN (");

                        foreach (string id in transactions)
                        {
                            if (!long.TryParse(id, out _))
                                return false;
                            tmp.Append(id);
                            tmp.Append(",");
                        }
                        sql += tmp.ToString().TrimEnd(",".ToCharArray()) + ")";
                    }

                    // Formatting happens after the ID list is appended; the IDs are plain numbers,
                    // so they contain no braces that Format could misread.
                    sql = string.Format(sql, from, to);

                    Hashtable balance = dc.GetNameValueHashtable(sql, ref errors);
                    if (errors)
                        return false;

                    // A null result is reported as four zero balances and still counts as success.
                    if (balance == null)
                    {
                        hours = 0;
                        cost = 0;
                        billing = 0;
                        writeOffs = 0;

                        return true;
                    }

                    hours = Convert.ToDecimal(balance["Hours"]);
                    cost = Convert.ToDecimal(balance["Cost"]);
                    billing = Convert.ToDecimal(balance["Billing"]);
                    writeOffs = Convert.ToDecimal(balance["WriteOff"]);

                    return true;
            }

            return false;
        }

        /// <summary>
        /// Use Date.DetermineDate to set a not used date time as parameter!
        /// </summary>
        /// <param name="totalHours"></param>
        /// <param name="totalCost"></param>
        /// <param name="totalBilling"></param>
        /// <param name="totalWriteOffs"></param>
        /// <param name="writeOff"></param>
        /// <param name="reference"></param>
        /// <param name="fromDate">optional</param>
        /// <param name="toDate">optional</param>
        /// <param name="transactions">Applicable for client side</param>
        /// <returns></returns>
        public bool ConsolidateCosts(decimal totalHours, decimal totalCost, decimal totalBilling, decimal totalWriteOffs,
            string reference, DateTime fromDate = new DateTime(), DateTime toDate = new DateTime(), string[] transactions = null,
            decimal writeOff = 0, DateTime transactionDate = new DateTime())
        {
            // Always goes through the web service, whatever CalledFrom says. The three memo texts
            // are translated here from resource keys, and the server writes them onto the
            // consolidation lines.
            return TpWs.ConsolidateCosts(ToXml(), totalHours, totalCost, totalBilling, totalWriteOffs,
                reference, cslAppVars.ThisApp.TranslateText("{CsdCost}"),
                cslAppVars.ThisApp.TranslateText("{CsdBill}"),
                cslAppVars.ThisApp.TranslateText("{CsdWO}"),
                fromDate, toDate, transactions, writeOff, transactionDate);
        }

        /// <summary>
        /// Passes a null company, batch 0 and a null transaction, so the full overload loads the
        /// company, picks a batch and starts and commits its own transaction.
        /// </summary>
        public bool ConsolidateCosts_Server(decimal totalHours, decimal totalCost, decimal totalBilling, decimal totalWriteOffs,
            string reference, string costMemo, string billingMemo, string writeOffMemo, DateTime fromDate,
            DateTime toDate, string[] transactions, decimal writeOff, DateTime transactionDate)
        {
            cslDataTransaction trans = null;
            return ConsolidateCosts_Server(totalHours, totalCost, totalBilling, totalWriteOffs, reference,
                costMemo, billingMemo, writeOffMemo, fromDate, toDate, transactions, writeOff, transactionDate,
                null, 0,  ref trans);
        }

        /// <summary>
        /// The date bounds and ID list select the TransactionsLive rows being consolidated. The
        /// totals passed in decide what replacement lines are posted.
        /// </summary>
        public bool ConsolidateCosts_Server(decimal totalHours, decimal totalCost, decimal totalBilling, decimal totalWriteOffs,
            string reference, string costMemo, string billingMemo, string writeOffMemo, DateTime fromDate,
            DateTime toDate, string[] transactions, decimal writeOff, DateTime transactionDate,
            TpCompany thisCompany, int batchNumber, ref cslDataTransaction trans)
        {
            // transExists records whether the caller supplied the transaction, and only a
            // transaction created here is committed by this method.
            bool transExists = true;
            bool errors = false;

            if (trans == null)
            {
                trans = new cslDataTransaction(this.dc);
                trans.Start(ref errors);
                if (errors)
                    return false;

                transExists = false;
            }
     
            // When no company is supplied, it is loaded from dc.CompanyNumber. Its
            // ConsolidationBalanceType later chooses between one net line and separate lines.
            if (thisCompany == null)
            {
                thisCompany = new TpCompany(this.dc) { Number = short.Parse(this.dc.CompanyNumber) };

                if (!thisCompany.GetData())
                    return false;
            }

            // Builds the same optional date and tID filter as GetBalances, but with
            // TransactionsLive column names.
            string criteria = "WHERE csl_Company = " + this.dc.CompanyNumber + " AND tMainCode = '" + this.SqlCode + "' "
                + "{0}{1}";

            string from = Convert.ToString(
               fromDate.Equals(new DateTime()) ? "" : "AND tDate >= " + Convert.ToString(CslData.MakeDateTime(fromDate))
               + " ");
            string to = Convert.ToString(
                toDate.Equals(new DateTime()) ? "" : "AND tDate <= " + Convert.ToString(CslData.MakeDateTime(toDate)) + " ");

            if (transactions != null)
            {
                StringBuilder tmp = new StringBuilder("AND tID IN (");

                foreach (string id in transactions)
                {
                    if (!long.TryParse(id, out _))
                        return false;
                    tmp.Append(id);
                    tmp.Append(",");
                }
                criteria += tmp.ToString().TrimEnd(",".ToCharArray()) + ")";
            }

            criteria = string.Format(criteria, from, to);

            //--> use latest batch number; if none exists add a new one
            //--> tConsolidation can only be 0 or 1 at this stage!!
            if (batchNumber <= 0)
                batchNumber = new LiveTransaction(this.dc).GetNextBatchNumber(thisCompany, 0, 0, ref errors, ref trans);

            //--> update any current costs (this must be the ONLY place where it's done!!)
            string sqlUpd = "UPDATE TransactionsLive SET tConsolidation = 9 " + criteria
                + "AND ISNULL(tConsolidation, 0) = 0";
            // Rows with tConsolidation NULL or 0 are set to 9. The following DELETE removes only
            // rows at 1, so these marked rows survive.
            trans.ExecuteSQLStatement(sqlUpd, ref errors);
            if (errors)
                return false;

            //--> remove any previous consolidation
            string sqlDel = "DELETE FROM TransactionsLive " + criteria + "AND tConsolidation = 1";
            // Deletes lines with tConsolidation 1 that an earlier run posted within the same
            // criteria, so re-running replaces them instead of adding to them.
            trans.ExecuteSQLStatement(sqlDel, ref errors);
            if (errors)
                return false;

            //--> otherwise current date (system date/time) is used!
            DateTime dt = toDate.Equals(new DateTime()) ? (transactionDate.Equals(new DateTime()) ? DateTime.Now : transactionDate) : toDate;

            // This object only does the posting; each posted line is built as a separate
            // LiveTransaction.
            LiveTransaction tr = new LiveTransaction(this.dc);

            //--> WriteOff - only applicable in 'NetBalance' mode
            if (writeOff != 0)
            {
                // A write-off is posted as a negative charge with indicator 9, so writeOff 50
                // posts -50.
                LiveTransaction wTrans = new LiveTransaction(this.dc)
                {
                    Source = LiveTransaction.TransSourceEnum.WriteOff,
                    ConsolidationIndicator = 9,
                    MainCode = this.Code,
                    UserPosting = Int16.Parse(this.dc.UserNumber),
                    TransactionDate = dt,
                    Reference = reference,
                    Charge = writeOff * -1
                };

                if (!tr.PostLiveTransaction(thisCompany, wTrans, batchNumber, ref trans))
                    return false;
            }

            // The cost line carries the full hours total. Its charge depends on the balance type
            // chosen below.
            LiveTransaction clTrans = new LiveTransaction(this.dc)
            {
                Source = LiveTransaction.TransSourceEnum.ConsolidatedCost,
                MainCode = this.Code,
                UserPosting = Int16.Parse(this.dc.UserNumber),
                TransactionDate = dt,
                Reference = reference,
                Memo = costMemo,
                //--> recap the hrs for all three d/r - selct %
                Hours = totalHours
            };

            // NetBalance posts a single line. For example, cost 1000, write-offs 100, billing 600
            // and writeOff 50 give 250, and a net of 0 posts nothing.
            if (thisCompany.ConsolidationBalanceType == MainCodeBase.ConsolidationOptions.NetBalance)
            {
                decimal bal = totalCost - totalWriteOffs - totalBilling - writeOff;
                if (bal != 0)
                {
                    clTrans.Charge = bal;

                    if (!tr.PostLiveTransaction(thisCompany, clTrans, batchNumber, ref trans))
                        return false;
                }
            }
            else
            {
                // SeparateBalances always posts the cost line, even at zero. Billing and the
                // combined write-offs are posted as negative lines only when non-zero; for
                // example, 100 plus 50 posts -150.
                clTrans.Charge = totalCost;
                if (!tr.PostLiveTransaction(thisCompany, clTrans, batchNumber, ref trans))
                    return false;

                if (totalBilling != 0)
                {
                    LiveTransaction cbTrans = new LiveTransaction(this.dc)
                    {
                        Source = LiveTransaction.TransSourceEnum.ConsolidatedBilling,
                        MainCode = clTrans.MainCode,
                        TransactionDate = clTrans.TransactionDate,
                        UserPosting = clTrans.UserPosting,
                        Reference = reference,
                        Memo = billingMemo,
                        Charge = totalBilling * -1
                    };

                    if (!tr.PostLiveTransaction(thisCompany, cbTrans, batchNumber, ref trans))
                        return false;
                }

                if (totalWriteOffs + writeOff != 0)
                {
                    LiveTransaction cwTrans = new LiveTransaction(this.dc)
                    {
                        Source = LiveTransaction.TransSourceEnum.ConsolidatedWriteOff,
                        MainCode = clTrans.MainCode,
                        TransactionDate = clTrans.TransactionDate,
                        UserPosting = clTrans.UserPosting,
                        Reference = reference,
                        Memo = writeOffMemo,
                        Charge = (totalWriteOffs + writeOff) * -1
                    };

                    if (!tr.PostLiveTransaction(thisCompany, cwTrans, batchNumber, ref trans))
                        return false;
                }
            }

            // A caller-supplied transaction is left open for the caller to commit together with
            // its own work.
            if (!transExists)
            {
                trans.Commit(ref errors);
                if (errors)
                    return false;
            }

            return true;
        }
        #region Class

        /// <summary>
        /// MainCodeBase 
        /// </summary>
        public MainCodeBase()
        {
        }

        /// <summary>
        /// The data connection passed here is the dc that every server-side path uses.
        /// </summary>
        public MainCodeBase(cslData dc) : base(dc)
        {
        }

        #endregion

        #region Properties

        public string Code { get; set; }
        public LiveStatusEnum Status { get; set; }

        /// <summary>
        /// Code is escaped for embedding in SQL literals, and a null Code becomes an empty string.
        /// </summary>
        private string SqlCode => (this.Code ?? "").Replace("'", "''");
        #endregion

        #region Enums

        /// <summary>
        /// TpCompany.ConsolidationBalanceType holds one of these values, and
        /// ConsolidateCosts_Server uses it to choose between one net line and separate cost,
        /// billing and write-off lines.
        /// </summary>
        public enum ConsolidationOptions : byte
        {
            NetBalance,
            SeparateBalances
        }

        /// <summary>
        /// The values are explicit and not contiguous, so only 0, 2, 3, 8 and 9 map to named
        /// statuses.
        /// </summary>
        public enum LiveStatusEnum : byte
        {
            Live = 0,
            Contacted = 2,
            Prospective = 3,
            Dormant = 8,
            Deleted = 9
        }

        #endregion

        #region Methods

        /// <summary>
        /// The cast assumes the deserialiser returns a MainCodeBase for the given type.
        /// </summary>
        public static MainCodeBase FromXml(string serialisedXml)
        {
            return (MainCodeBase)Tools.CslXml.DeSerialiseFromXml(serialisedXml, typeof(MainCodeBase));
        }

        #endregion
    }
}
