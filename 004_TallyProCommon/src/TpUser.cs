/*
 * Business object for one application user, identified by Number within the data context's
 * company. It supplies dashboard counts, the employees the user acts for, log-code checks, and the
 * staging and submission of ad-hoc postings. Many methods branch on cslAppVars.CalledFrom: on the
 * client they send ToXml() to the matching TpWs web method, and on the server they build SQL and
 * run it through dc. Ad-hoc postings are staged in TransactionsTemp by SaveAdhocPostings and
 * checked there by ValidateMoveToAdhocReview. SubmitAdhocPostings reads them back through
 * TransTemp_V, builds LiveTransaction objects, validates them with ValidateAdhocPostings and posts
 * them. Server paths signal database failure through a ref errors flag or a false return.
 */
using System;
using System.Collections.Generic;
using System.Data;
using Tools;
using Tools.DataIO;

namespace TallyProCommon
{
    public class TpUser : cslBoBase
    {
        /// <summary>
        /// User number within the company; the server queries filter or write it as UserNumber,
        /// EmployeeOrUser, UserPosting, ActualUser, PostingDelegate or the authority columns.
        /// </summary>
        public short Number { get; set; }

        /// <summary>
        /// Server only: looks up a user by company code and log code and returns the joined row
        /// with company and user numbers, names, company name and two previous log-ins. Any other
        /// origin returns null.
        /// </summary>
        public DataSet GetUser_External(string companyCode, string userCode, ref short companyNumber, ref short userNumber, ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case fenmeVex.cslEnum.CallOriginEnum.Server:
                {
                    var strSql = "SELECT TOP 1 "
                                 + "u.csl_Company, u.Number, u.FirstName, u.LastName, "
                                 + "c.Name AS CompanyName, u.PrevLogin1, u.PrevLogin2 "
                                 + "FROM csl_Users u "
                                 + "INNER JOIN csl_Companies c "
                                 + "ON c.csl_Company = u.csl_Company "
                                 + "WHERE c.Code = " + CslData.MakeStr(companyCode) + " "
                                 + "AND u.LogCode = " + CslData.MakeStr(userCode);

                    var dsCompany = dc.GetDataSet(strSql, ref errors);
                    // On error, a null set or no matching row, the set is returned as it is and
                    // companyNumber and userNumber keep whatever values the caller passed in, so
                    // callers should check errors and the row count.
                    if (errors || dsCompany == null || dsCompany.Tables[0].Rows.Count <= 0) return dsCompany;
                    var dr = dsCompany.Tables[0].Rows[0];
                    companyNumber = Convert.ToInt16(dr["csl_Company"]);
                    userNumber = Convert.ToInt16(dr["Number"]);
                    return dsCompany;
                }

                default:
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Overload that discards the error flag; on the server a database failure then shows only
        /// as a return of -1.
        /// </summary>
        public short GetToDoListCount()
        {
            bool errors = false;
            return GetToDoListCount(ref errors);
        }

        public short GetToDoListCount(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case fenmeVex.cslEnum.CallOriginEnum.Client:
                {
                    return TpWs.GetToDoListCount(ToXml(), ref errors);
                }

                case fenmeVex.cslEnum.CallOriginEnum.Server:
                {
                    var strSql = "SELECT ISNULL(COUNT(*), 0) FROM Actions WHERE csl_Company = " + dc.CompanyNumber + " AND UserNumber = " + Number + " AND ToDo = " + CslData.MakeBool(true);

                    var v = dc.GetScalarValue(strSql, ref errors);
                    // -1 marks a database failure and a null scalar becomes 0; Convert.ToInt16
                    // throws OverflowException for a count above 32767.
                    return errors ? (short)-1 : Convert.ToInt16(CslGeneral.NotNull(v, CslGeneral.DataTypes.Integer, 0));
                }

                default:
                {
                    return 0;
                }
            }
        }

        /// <summary>
        /// Overload that discards the error flag, with the same -1 meaning on the server as
        /// GetToDoListCount.
        /// </summary>
        public short GetWorkflowsOverdue()
        {
            bool errors = false;
            return GetWorkflowsOverdue(ref errors);
        }

        /// <summary>
        /// Counts overdue workflow phases whose ActualUser is this user, read from the
        /// WorkflowPhasesOverdue_V view. The same origin, -1 and null-to-0 rules apply as in
        /// GetToDoListCount.
        /// </summary>
        public short GetWorkflowsOverdue(ref bool errors)
        {
            switch (cslAppVars.CalledFrom)
            {
                case fenmeVex.cslEnum.CallOriginEnum.Client:
                {
                    return TpWs.GetWorkflowsOverdue(ToXml(), ref errors);
                }

                case fenmeVex.cslEnum.CallOriginEnum.Server:
                {
                    var strSql = "SELECT ISNULL(COUNT(*), 0) FROM WorkflowPhasesOverdue_V WHERE csl_Company = " + dc.CompanyNumber + " AND ActualUser = " + Number;

                    var v = dc.GetScalarValue(strSql, ref errors);
                    return errors ? (short)-1 : Convert.ToInt16(CslGeneral.NotNull(v, CslGeneral.DataTypes.Integer, 0));
                }

                default:
                {
                    return 0;
                }
            }
        }

        /// <summary>
        /// Summarises the current employee's calendar appointments for today, the rest of this week
        /// and all of next week, with weeks starting on Monday. An appointment counts when its
        /// owner key equals the employee Number as text. If the resource data cannot be loaded, it
        /// returns the fixed caption "Resource Planning" instead.
        /// </summary>
        public string GetAppointmentsCount()
        {
            var iTodayApts = 0;
            var iThisWeekApts = 0;
            var iNextWeekApts = 0;

            var resource = new Resource();
            Infragistics.Win.UltraWinSchedule.UltraCalendarInfo uci = new Infragistics.Win.UltraWinSchedule.UltraCalendarInfo();

            if (!resource.GetData(ref uci))
                return "Resource Planning";

            var iDayCount = 0;
            // Starts one day before today because the loop advances the date first, so the first
            // day examined is today; the loop has no condition and ends only through the break
            // below.
            for (var dtThisDay = DateTime.Today.AddDays(-1); ;)
            {
                dtThisDay = dtThisDay.AddDays(1);

                var iAptCount = 0;
                foreach (Infragistics.Win.UltraWinSchedule.Appointment thisApt in uci.GetDay(dtThisDay, true).Appointments)
                {
                    // With no current employee every appointment is skipped, so all three counts
                    // stay 0.
                    if (TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee == null) continue;

                    if (thisApt.Owner.Key == TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.Number.ToString())
                    {
                        iAptCount += 1;
                    }
                }

                // Today is counted on its own and skipped before the Monday check, so when today
                // is Monday the rest of the week still starts tomorrow.
                if (dtThisDay == DateTime.Today)
                {
                    iTodayApts = iAptCount;
                    continue;
                }

                // iDayCount counts the Mondays reached after today: 0 means this week, 1 means
                // next week, and 2 ends the scan.
                if (dtThisDay.DayOfWeek == DayOfWeek.Monday)
                {
                    iDayCount += 1;
                }

                // Example for a Wednesday: Thursday to Sunday add to the rest of the week, next
                // Monday to Sunday add to next week, and the Monday after that sets iDayCount to 2
                // and breaks. When today is Sunday the rest of the week is 0.
                if (iDayCount == 0)
                {
                    iThisWeekApts = iThisWeekApts + iAptCount;
                }
                else
                {
                    if (iDayCount != 1)
                        break;
                    iNextWeekApts = iNextWeekApts + iAptCount;
                }
            }

            return "Today - " + iTodayApts + "  Rest of week - " + iThisWeekApts + "  Next week - " + iNextWeekApts;
        }

        /// <summary>
        /// Returns active employees (Status 0) of this company that this user is linked to as the
        /// employee's user, posting delegate, expense authority or posting authority, sorted by
        /// FullName. UserCanEditTimesheet is 1 only for the user and delegate links, so an employee
        /// reached only through an authority link gets 0. It runs directly on dc with no client or
        /// server branch.
        /// </summary>
        public DataSet GetEmployeesThisUserCanImpersonate(ref bool errors)
        {
            var strSql = "SELECT StdHours,  LastTimeSheet, Number, ISNULL(UserNumber, 0) AS UserNumber, FullName, CASE WHEN UserNumber = " + Number + " OR PostingDelegate = " + Number + " THEN 1 ELSE 0 END AS [UserCanEditTimesheet], "
                         + "PostingAuthority, ExpenseAuthority "
                         + "FROM Employees_V "
                         + "WHERE csl_Company = " + dc.CompanyNumber + " "
                         + "And ("
                         + "UserNumber = " + Number + " Or "
                         + "PostingDelegate = " + Number + " Or "
                         + "ExpenseAuthority = " + Number + " Or "
                         + "PostingAuthority = " + Number
                         + ") "
                         + "AND Status = 0 "
                         + "ORDER BY FullName";

            return dc.GetDataSet(strSql, ref errors);
        }

        /// <summary>
        /// Asks the web service whether userCode is already in use, passing ignoreKey through
        /// unchanged.
        /// </summary>
        public static string CodeExists(string userCode, int ignoreKey)
        {
            return TpWs.UserCodeExists(userCode, ignoreKey);
        }

        /// <summary>
        /// Looks for another user in this company with the same log code, excluding the user whose
        /// Number equals ignoreKey so that a record being edited does not match itself. Returns the
        /// found code, an empty string when none matches, or the literal "{Error}" when the query
        /// fails. Since "{Error}" is also non-empty, callers must test for it before treating a
        /// result as a clash.
        /// </summary>
        public string CodeExists_Server(string code, int ignoreKey)
        {
            var errors = false;

            var strSql = "SELECT TOP 1 [LogCode] FROM [dbo].[csl_Users] WHERE [csl_Company] = " + dc.CompanyNumber + " AND [LogCode] = " + CslData.MakeStr(code) + " AND [Number] <> " + ignoreKey;

            var v = dc.GetScalarValue(strSql, ref errors);
            return errors ? "{Error}" : (v == null ? "" : v.ToString());
        }

        /// <summary>
        /// Deserialises a TpUser from XML through CslXml; an object of another type makes the cast
        /// throw InvalidCastException.
        /// </summary>
        public static TpUser FromXml(string serialisedXml)
        {
            return (TpUser)Tools.CslXml.DeSerialiseFromXml(serialisedXml, typeof(TpUser));
        }

        public TpUser()
        {
        }

        /// <summary>
        /// Binds the user to a data context; the server paths take the company number from this dc
        /// and run their SQL through it.
        /// </summary>
        public TpUser(cslData dc)
            : base(dc)
        {
        }

        /// <summary>
        /// Replaces this user's staged ad-hoc postings for the given source with the rows in
        /// postings, all inside one transaction. A null postings clears the staged rows only. Each
        /// early return leaves the transaction undone.
        /// </summary>
        public bool SaveAdhocPostings(LiveTransaction.TransSourceEnum source, DataSet postings)
        {
            switch (cslAppVars.CalledFrom)
            {
                case fenmeVex.cslEnum.CallOriginEnum.Client:
                {
                    return TpWs.SaveUserAdHocPostings(ToXml(), (byte)source, postings);
                }

                case fenmeVex.cslEnum.CallOriginEnum.Server:
                {
                    var errors = false;
                    var strSql = "";

                    // The delete and all inserts below run on dcTrans so they commit together; dc
                    // itself serves only the company number and the company lookup.
                    var dcTrans = new cslDataTransaction(dc);
                    dcTrans.Start(ref errors);
                    if (errors) return false;

                    strSql = "DELETE FROM TransactionsTemp " +
                             "WHERE csl_Company = " + dc.CompanyNumber + " " +
                             "AND EmployeeOrUser = " + Number + " ";
                    // A single source clears only its own staged rows, while All clears the PC, WO
                    // and BL rows together; rows of any other source stay in place.
                    if (source != LiveTransaction.TransSourceEnum.All)
                    {
                        strSql += "AND Source = '" + LiveTransaction.GetSourceText(source) + "'";
                    }
                    else
                    {
                        strSql += "AND Source IN ('PC', 'WO', 'BL')";
                    }

                    dcTrans.ExecuteSQLStatement(strSql, ref errors);
                    if (errors) return false;

                    if (postings != null)
                    {
                        var dtPostings = postings.Tables[0];

                        var strSourceText = LiveTransaction.GetSourceText(source);

                        // Hours are stored only when the table has an Hours column, the source is
                        // OtherCost and the company posts hours to other costs; in every other
                        // case the Hours column is written as NULL.
                        var blnPostHoursToOtherCosts = false;
                        if (dtPostings.Columns.Contains("Hours") && source == LiveTransaction.TransSourceEnum.OtherCost)
                        {
                            var companyOld = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
                            if (!companyOld.GetData())
                            {
                                dcTrans.RollBack();
                                return false;
                            }
                            blnPostHoursToOtherCosts = companyOld.PostHoursToOtherCosts;
                        }

                        foreach (DataRow dr in dtPostings.Rows)
                        {
                            // With source All the table must carry a Source column, and each row
                            // is stored under the source text it names.
                            if (source == LiveTransaction.TransSourceEnum.All)
                            {
                                strSourceText = dr["Source"].ToString();
                            }

                            // Each insert takes the next ID for this company and user, the highest
                            // existing ID plus 1, or 1 when none remain. For example, after a
                            // PC-only delete that leaves WO rows up to ID 4, the new PC rows get
                            // IDs 5, 6 and so on. EmployeeOrUser and UserPosting are both set to
                            // Number.
                            strSql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM TransactionsTemp WHERE csl_Company = " + dc.CompanyNumber + " AND EmployeeOrUser = " + Number + " ORDER BY ID DESC), 0) + 1; "
                                 + "INSERT INTO TransactionsTemp (csl_Company, EmployeeOrUser ,ID, UserPosting, Source, tDate, MainCode, WorkType, SubCode, [Memo], [Hours], tValue) "
                                 + "VALUES ("
                                 + dc.CompanyNumber + ", "
                                 + Number + ", "
                                 + "@Id, "
                                 + Number + ", "
                                 + CslData.MakeStr(strSourceText) + ", "
                                 + Convert.ToString(CslData.MakeDateTime(dr["tDate"])) + ", "
                                 + CslData.MakeStr(dr["MainCode"]) + ", "
                                 + CslData.MakeStr(dr["WorkType"]) + ", "
                                 + CslData.MakeStr(dr["SubCode"]) + ", "
                                 + CslData.MakeStr(dr["Memo"]) + ", "
                                 + (blnPostHoursToOtherCosts
                                     ? CslData.MakeNum(dr["Hours"])
                                     : "NULL") + ", "
                                 + CslData.MakeNum(dr["tValue"])
                                 + ")";

                            dcTrans.ExecuteSQLStatement(strSql, ref errors);
                            if (errors) return false;
                        }
                    }

                    // Reached only when every statement succeeded; the result then reports whether
                    // the commit itself went through.
                    dcTrans.Commit(ref errors);
                    return errors == false;
                }

                default:
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Checks whether the user's staged postings for a source can move to review, reading
        /// TransactionsJournal instead of TransactionsTemp when journal is true. It returns true
        /// with validationErrors set to null when all checks pass. It returns false with errors set
        /// on a database failure, or with validationErrors holding the message key of the failed
        /// check.
        /// </summary>
        public bool ValidateMoveToAdhocReview(LiveTransaction.TransSourceEnum source, ref cslErrorCollection validationErrors, ref bool errors, bool journal = false)
        {
            switch (cslAppVars.CalledFrom)
            {
                case fenmeVex.cslEnum.CallOriginEnum.Client:
                {
                    var sResults = "";
                    // Messages come back as one string and become a collection only when
                    // non-empty; otherwise validationErrors keeps the value the caller passed in.
                    var result = TpWs.ValidateUserMoveToAdhocReview(ToXml(), (byte)source, ref sResults, ref errors, journal);
                    if (!string.IsNullOrEmpty(sResults))
                    {
                        validationErrors = new cslErrorCollection(sResults);
                    }
                    return result;
                }

                case fenmeVex.cslEnum.CallOriginEnum.Server:
                {
                    validationErrors = new cslErrorCollection();
                    // Check 1: at least one staged row exists for this source.
                    var strSql = "SELECT TOP 1 * FROM " + (journal ? "TransactionsJournal" : "TransactionsTemp") + " WHERE csl_Company = " + dc.CompanyNumber + " AND Source = '" + LiveTransaction.GetSourceText(source) + "' AND EmployeeOrUser = " + Number;

                    var exists = dc.GetExists(strSql, ref errors);
                    if (errors) return false;

                    if (!exists)
                    {
                        validationErrors.Add("{Errors_Post_NoPosts}");
                        return false;
                    }

                    // Check 2: at least one staged row of this user, in any source, has a non-zero
                    // value; ABS lets negative values count.
                    strSql = "SELECT TOP 1 * FROM " + (journal ? "TransactionsJournal" : "TransactionsTemp") + " WHERE csl_Company = " + dc.CompanyNumber + " AND EmployeeOrUser = " + Number + " AND ABS(ISNULL(tValue, 0)) > 0";

                    exists = dc.GetExists(strSql, ref errors);
                    if (errors) return false;

                    if (!exists)
                    {
                        validationErrors.Add("{Err_Post_NoPostVal}");
                        return false;
                    }

                    // Check 3: a row of this source with a value but no main code or no date adds
                    // a message key ending in the company's costing type number, for example
                    // {Err_Post_SomeNoMainDte_1} for costing type 1.
                    strSql = "SELECT TOP 1 * FROM " + (journal ? "TransactionsJournal" : "TransactionsTemp") + " WHERE csl_Company = " + dc.CompanyNumber + " AND EmployeeOrUser = " + Number + " AND (ISNULL(MainCode, '') = '' OR tDate IS NULL) AND ABS(ISNULL(tValue, 0)) > 0 " + "AND Source = '" + LiveTransaction.GetSourceText(source) + "' ";

                    exists = dc.GetExists(strSql, ref errors);
                    if (errors) return false;

                    if (exists)
                    {
                        var company = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
                        // A failed company lookup returns false with no message added and errors
                        // left unset.
                        if (!company.GetData()) return false;
                        validationErrors.Add("{Err_Post_SomeNoMainDte_" + Convert.ToByte((byte)company.CostingType) + "}");
                    }

                    if (validationErrors.Count > 0)
                    {
                        return false;
                    }

                    validationErrors = null;
                    return true;
                }

                default:
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Posts the user's staged ad-hoc rows for a source as live transactions. The server reads
        /// only rows that have a date, a job and a value, and rejects apportionment main codes. It
        /// then builds one LiveTransaction per row, validates them all, and only then hands the
        /// whole array to PostLiveTransactions. Database and posting failures fill postingErrors
        /// with the general error collection, rule failures fill validationErrors, and in each case
        /// the result is false.
        /// </summary>
        public bool SubmitAdhocPostings(LiveTransaction.TransSourceEnum source, ref cslErrorCollection validationErrors, ref cslErrorCollection postingErrors)
        {
            // Any origin other than Client takes the server path below.
            if (cslAppVars.CalledFrom == fenmeVex.cslEnum.CallOriginEnum.Client)
            {
                var validationErrorMessages = "";
                var postingErrorMessages = "";
                var result = TpWs.SubmitUserAdhocPostings(ToXml(), (byte)source, ref validationErrorMessages, ref postingErrorMessages);

                if (!string.IsNullOrEmpty(validationErrorMessages))
                {
                    validationErrors = new cslErrorCollection(validationErrorMessages);
                }

                if (!string.IsNullOrEmpty(postingErrorMessages))
                {
                    postingErrors = new cslErrorCollection(postingErrorMessages);
                }
                return result;
            }

            var errors = false;
            var strSql = "SELECT ID, tDate, MainCode, WorkType, SubCode, [Memo], tValue, [ApportionmentC], [ApportionmentS], [Hours]  FROM TransTemp_V " +
                         "WHERE csl_Company = " + dc.CompanyNumber + " " +
                         "AND EmployeeOrUser = " + Number + " " +
                         "AND Source = '" + LiveTransaction.GetSourceText(source) + "' " +
                         "AND HasDate = " + CslData.MakeBool(true) + " " +
                         "AND HasJob = " + CslData.MakeBool(true) + " " +
                         "AND HasValue = " + CslData.MakeBool(true) + " " +
                         "ORDER BY ID";

            var postingDt = dc.GetDataTable(strSql, ref errors);
            if (errors)
            {
                postingErrors = cslErrorCollection.GetGeneralErrorCollection();
                return false;
            }

            // When no row qualifies, for example because every row lacks a date, job or value, it
            // returns the no-posts message instead of posting nothing.
            if (postingDt == null || postingDt.Rows.Count <= 0)
            {
                validationErrors = new cslErrorCollection();
                validationErrors.Add("{Errors_Post_NoPosts}");
                return false;
            }

            var company = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
            // A failed company lookup returns false without setting either error collection.
            if (!company.GetData()) return false;

            var sCodes = "";
            // Apportionment main codes are refused here, and sCodes, filled by the helper, is
            // appended to the message. The wording names jobs for commercial costing and clients
            // otherwise.
            if (TpApp.HasApportionmentMainCodes(postingDt, company.CostingType, ref sCodes))
            {
                if (company.CostingType == TpCompany.CostingTypes.Commercial)
                {
                    validationErrors = new cslErrorCollection();
                    validationErrors.Add("One or more {Job_P} have been marked for apportionment, and can only be used in weekly timesheets." + Environment.NewLine + sCodes);
                    return false;
                }

                validationErrors = new cslErrorCollection();
                validationErrors.Add("One or more {Client_P} have been marked for apportionment, and can only be used in weekly timesheets." + Environment.NewLine + sCodes);
                return false;
            }

            LiveTransaction[] postings = null;
            var counter = 0;
            foreach (DataRow dr in postingDt.Rows)
            {
                // Grows the array by one per row; Array.Resize creates it on the first pass, when
                // postings is still null.
                Array.Resize(ref postings, counter + 1);
                var transaction = new LiveTransaction(dc)
                {
                    UserPosting = Number,
                    TransactionDate = Convert.ToDateTime(dr["tDate"]),
                    Source = source,
                    MainCode = Convert.ToString(dr["MainCode"]),
                    Memo = Convert.ToString(CslGeneral.NotNull(dr["Memo"])),
                    WorkType = Convert.ToString(CslGeneral.NotNull(dr["WorkType"]))
                };
                // When the company uses work types as sub-codes, the sub-code copies the work type
                // and the row's SubCode is ignored.
                transaction.SubCode = (company.SubCodeUsage == TpCompany.SubCodesUsageEnum.WorkTypesUsed ? transaction.WorkType : Convert.ToString(CslGeneral.NotNull(dr["SubCode"])));
                
                // Only billing, write-off and other-cost sources set Charge here; other sources
                // leave it as LiveTransaction sets it.
                switch (source)
                {
                    case LiveTransaction.TransSourceEnum.Billing:
                    case LiveTransaction.TransSourceEnum.WriteOff:
                    {
                            // Billings, write-offs and work balances are staged as positive amounts and
                            // posted as negative charges; for example, a staged 50.00 posts as
                            // -50.00.
                            transaction.Charge = (Convert.ToDecimal(dr["tValue"]) * -1);
                        break;
                    }

                    case LiveTransaction.TransSourceEnum.OtherCost:
                    {
                        // Other costs post the staged value as both charge and cost price, keeping
                        // its sign.
                        transaction.Charge = Convert.ToDecimal(dr["tValue"]);
                        transaction.CostPrice = Convert.ToDecimal(dr["tValue"]);

                        if (company.PostHoursToOtherCosts)
                        {
                            transaction.Hours = 0;
                            // NULL hours stay 0, and text that does not parse as a decimal also
                            // gives 0, because TryParse sets tmpTotal to 0 on failure.
                            if (!Convert.IsDBNull(dr["Hours"]))
                            {
                                decimal.TryParse(Convert.ToString(dr["Hours"]), out var tmpTotal);
                                transaction.Hours = tmpTotal;
                            }

                            if (company.TimePostingUnits == TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes)
                            {
                                // Converts hours written as hours.minutes into decimal hours,
                                // truncated to two places. 1.30 gives 1 + Fix(30 / 60 * 100) / 100
                                // = 1.5, 2.45 gives 2.75, and 1.20 gives 1.33.
                                transaction.Hours = Microsoft.VisualBasic.Conversion.Fix(transaction.Hours) + Microsoft.VisualBasic.Conversion.Fix(transaction.Hours * 100 % 100 / 60 * 100) / 100;
                            }
                        }

                        break;
                    }
                }

                postings[counter] = transaction;

                ++counter;
            }

            // ValidateAdhocPostings returns null both when every row passes and on a database
            // error, so errors is tested first.
            validationErrors = ValidateAdhocPostings(company, postings, ref errors);
            if (errors)
            {
                postingErrors = cslErrorCollection.GetGeneralErrorCollection();
                return false;
            }

            if (validationErrors != null)
            {
                return false;
            }

            // Only an array that passed validation reaches posting; a posting failure sets the
            // general error collection and returns false.
            if (!new LiveTransaction(dc).PostLiveTransactions(company, source, postings))
            {
                postingErrors = cslErrorCollection.GetGeneralErrorCollection();
                return false;
            }

            return true;
        }

        /// <summary>
        /// Posts one write-off directly as a live transaction, storing pValue negated as the
        /// charge, so 100.00 posts as -100.00. The client passes every argument, including the ref
        /// batch number, to the server web service.
        /// </summary>
        public bool PostWriteOff(DateTime pDate, string pCode, string pMemo, decimal pValue, ref int pBatchNumber)
        {
            if (cslAppVars.CalledFrom == fenmeVex.cslEnum.CallOriginEnum.Client)
            {
                return TallyProCommon.Classes.AppVars.ThisTpApp.GetTpServerWs().PostUserWriteOff(ToXml(), pDate, pCode, pMemo, pValue, ref pBatchNumber);
            }
            else
            {
                // Any non-client origin takes this branch; a failed company lookup returns false
                // before anything is posted.
                var ourCompany = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
                if (!ourCompany.GetData()) return false;

                var newPosting = new LiveTransaction(dc)
                {
                    UserPosting = Number,
                    TransactionDate = pDate,
                    Source = LiveTransaction.TransSourceEnum.WriteOff,
                    MainCode = pCode,
                    Memo = pMemo,
                    Charge = (pValue*-1)
                };

                return new LiveTransaction(dc).PostLiveTransaction(ourCompany, newPosting, pBatchNumber);
            }
        }

        /// <summary>
        /// Runs ValidateNew on each transaction and merges any messages into one collection, which
        /// stays null when every transaction passes. On a database error it stops at once, sets
        /// errors and also returns null, so callers must test errors before reading the result.
        /// </summary>
        private static cslErrorCollection ValidateAdhocPostings(TpCompany thisCompany, IEnumerable<LiveTransaction> postings, ref bool errors)
        {
            cslErrorCollection allErrors = null;
            foreach (var transaction in postings)
            {
                var validationErrors = transaction.ValidateNew(thisCompany, ref errors);
                if (errors)
                {
                    return null;
                }
                if (validationErrors == null)
                {
                    continue;
                }
                if (allErrors == null)
                {
                    allErrors = new cslErrorCollection();
                }
                allErrors.Add(validationErrors, true);
            }
            return allErrors;
        }
    }
}
