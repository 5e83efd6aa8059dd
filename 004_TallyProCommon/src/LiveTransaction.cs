using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

using Tools;
using fenmeVex;
using Tools.DataIO;



namespace TallyProCommon
{
	/// <summary>Process adds/edits to a live transaction.</summary>
	public class LiveTransaction : cslBoBase
	{

		// Properties

		public string Id { get; set; }

		public enum EmployeePostingTypes : byte
		{
			/// <summary>Employee does a Weekly Timesheet.</summary>
			WeeklyTimesheet = 1,
			/// <summary>Employee just does ad-hoc postings.</summary>
			AdhocTimesheet = 2,
			/// <summary>Employee does ad-hoc Expense Claims.</summary>
			ExpenseClaim = 3,
			/// <summary>Employee does ad-hoc Expense Claims done as single lines.</summary>
			NewExpenseClaim = 4
		}


		/// <summary>The Period Override.</summary>
		public Byte PeriodOverride { get; set; }

		/// <summary>The Year Override.</summary>
		public Byte YearOverride { get; set; }

		public Int32 EntryID { get; set; }

		public enum TransSourceEnum : byte
		{
			Timesheet = 1,
			ExpenseClaim = 2,
			Billing = 3,
			WriteOff = 4,
			OtherCost = 5,
			ConsolidatedCost = 6,
			ConsolidatedBilling = 7,
			ConsolidatedWriteOff = 8,
			Invoice = 11,
			NewExpenseClaim = 12,
			All = 99
		}

		/// <summary>The Employee</summary>
		public Employee EmployeePosting { get; set; }

		/// <summary>The date of the posting.</summary>
		public DateTime TransactionDate { get; set; }

		/// <summary>Used to indicate where the posting came from - the system source.</summary>
		public TransSourceEnum Source { get; set; }

		/// <summary>The key for the Source.</summary>
		public string SourceText
		{
			get
			{
				return GetSourceText(Source);
			}
		}

		/// <summary>The main code (Job, Client, leave, other) against which the posting was made.</summary>
		public string MainCode { get; set; }

		/// <summary>The Work Type for the posting, if required.</summary>
		public string WorkType { get; set; }

		/// <summary>The Sub Code for the posting, if required.</summary>
		public string SubCode { get; set; }

		/// <summary>The Memo for the transaction.</summary>
		public string Memo { get; set; }

		/// <summary>Hours for the posting. Zero is valid (tho why post it?).</summary>
		public decimal Hours { get; set; }

		/// <summary>Charge (at cost) for the posting. Zero is valid (tho why post it?).</summary>
		public decimal Charge { get; set; }

		/// <summary>Band.</summary>
		public Byte Band { get; set; }

		/// <summary>The reference.</summary>
		public string Reference { get; set; }

		public enum TimesheetPostingTypes : byte
		{
			/// <summary>Not set - for non-Timesheet postings or any calls where it is not known. Default.</summary>
			NotSet = 0,
			/// <summary>Employee does a Weekly Timesheet. All postings will be added to TransactionsWeekly and should be dealt with together.</summary>
			Weekly = 1,
			/// <summary>Employee just does ad-hoc postings. These are added to Live Transactions immediately.</summary>
			Adhoc = 2,
			/// <summary>Forcing posting directly to TransactionsLive. Used by MiFiles etc - not added to TransactionsWeekly.</summary>
			Live = 3
		}

		/// <summary>Only applicable for Timesheet postings.</summary>
		public TimesheetPostingTypes TimesheetType { get; set; }


		/// <summary>The Journal ID or 0 if not a Journal.</summary>
		public Int32 Journal { get; set; }


		public bool IsWeeklyTimesheet
		{
			get
			{
				if (Source == TransSourceEnum.Timesheet && TimesheetType == TimesheetPostingTypes.Weekly)
				{
					return true;
				}

				return false;
			}
		}



		/// <summary>The user posting.</summary>
		public Int16 UserPosting { get; set; }



		/// <summary>The ConsolidationIndicator.</summary>
		public Byte ConsolidationIndicator { get; set; }




		/// <summary>Billing.</summary>
		public decimal Billing { get; set; }



		/// <summary>So we know if we are dealing with a consolidated posting.</summary>
		public bool IsConsolidation
		{
			get
			{
				switch (Source)
				{
					case TransSourceEnum.ConsolidatedCost:
					case TransSourceEnum.ConsolidatedBilling:
					case TransSourceEnum.ConsolidatedWriteOff:

						return true;

					default:

						return false;
				}
			}
		}


		/// <summary>Cost Price of a physical item.</summary>
		public decimal CostPrice { get; set; }

		/// <summary>VatAmount.</summary>
		public decimal VatAmount { get; set; }

		/// <summary>TCostPrice.</summary>
		public decimal TCostPrice { get; set; }

		/// <summary>TItemPrice.</summary>
		public decimal TItemPrice { get; set; }

		/// <summary>VAT Code.</summary>
		public string VatCode { get; set; } = "";

		/// <summary>The Category.</summary>
		public string Category { get; set; } = "";

		/// <summary>Last Document on an Expense Claim.</summary>
		public int DocumentId { get; set; }

		/// <summary>Apportionment source, recorded in ApportionmentActivity when set.</summary>
		public string ApportionmentSource { get; set; } = "";

		/// <summary>
		/// Parameterless constructor, needed by FromXml deserialisation.
		/// </summary>
		public LiveTransaction()
		{
		}

		public LiveTransaction(cslData dc) : base(dc)
		{

		}


		public static LiveTransaction FromXml(string serialisedXml)
		{
			return (LiveTransaction)Tools.CslXml.DeSerialiseFromXml(serialisedXml, typeof(LiveTransaction));
		}


		/// <summary>
		/// On the client it loads through the web service and copies the result into this object.
		/// On the server it reads TransLive_V directly. A non-numeric Id returns false. A missing
		/// row on the server returns true with RecordFound left unset.
		/// </summary>
		public bool GetData()
		{
			bool errors = false;

			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Client:

					string xml = TpWs.GetLiveTransaction(Id, ref errors);

					if (errors)
						return false;
					

					if (string.IsNullOrEmpty(xml))
					{
						return false;
					}

					var thisLiveTransaction = LiveTransaction.FromXml(xml);

					if (!thisLiveTransaction.RecordFound)
					{
						return false;
					}

					// Copy all the data to the current object
					{
						object value = this;
						Tools.CslGeneral.CopyObject(thisLiveTransaction, ref value);
					}

					break;


				case cslEnum.CallOriginEnum.Server:

					if (!long.TryParse(Id, out long idValue))
					{
						return false;
					}

					string sql = "SELECT TOP 1 [Date], Source, MainCode, WorkType, SubCode, Memo, Hours, Charge, Billing, UserPosting, Consolidated " +
								"FROM TransLive_V WHERE csl_Company = " + dc.CompanyNumber + " AND [ID] = " + idValue;

					System.Collections.Hashtable ht = dc.GetNameValueHashtable(sql, ref errors);

					if (errors)
						return false;
					

					if (ht == null)
					{
						return true;
					}

					RecordFound = true;

					TransactionDate = Convert.ToDateTime(ht["Date"]);
					Source = GetSource(Convert.ToString(ht["Source"]));
					MainCode = Convert.ToString(ht["MainCode"]);
					WorkType = Convert.ToString(ht["WorkType"]);
					SubCode = Convert.ToString(ht["SubCode"]);
					Memo = Convert.ToString(ht["Memo"]);
					Hours = ht["Hours"].CNullDecimal();
					Charge = ht["Charge"].CNullDecimal();
					Billing = ht["Billing"].CNullDecimal();
					UserPosting = Convert.ToInt16(ht["UserPosting"]);
					ConsolidationIndicator = Convert.ToByte(ht["Consolidated"]);

					break;
			}


			return true;
		}


		public cslErrorCollection ValidateNew(TpCompany thisCompany, ref bool errors)
		{
			var valErrors = new cslErrorCollection();


			// 1. General Validations

			// TimesheetType.Adhoc - Can't post to future dates...
			if ((Source == TransSourceEnum.Timesheet) && (TimesheetType == TimesheetPostingTypes.Adhoc))
			{
				// Ad-hoc timesheet entries must be dated before the employee's weekly timesheet
				// start.
				if (TransactionDate >= EmployeePosting.TimesheetStart)
				{
					valErrors.Add(string.Concat("{Errors_Post_DateTs} ({Posting} = ", TransactionDate.ToShortDateString(), ", {TsWeeklyStart} = ", EmployeePosting.TimesheetStart.ToShortDateString(), ")"));
				}
				else if (thisCompany.Number == 788)
				{
					// GetNextDayOfWeek is always at least one day ahead, so on a Monday this gives
					// the following Monday. Taking away a day gives the Sunday before it. Example:
					// on Wednesday the 3rd, the next Monday is the 8th and the limit is Sunday the
					// 7th; absences get 21 more days, to the 28th.
					DateTime PrecedingMonday = this.GetNextDayOfWeek(DayOfWeek.Monday, DateTime.Now);
					PrecedingMonday = PrecedingMonday.AddDays(-1);

					// Hardcode addition due to time constraints
					// Absences can be posted the day before the next 3 pay days - 21 days after previous monday + 1 week
					string err = "";
					if (this.MainCode.Equals("ABS", StringComparison.InvariantCultureIgnoreCase))
					{
						PrecedingMonday = PrecedingMonday.AddDays(21);
						err = "Absence cannot be posted beyond: " + PrecedingMonday.ToString("dd MMM yyyy");
					}
					else
					{
						err = "Non Absence cannot be posted beyond: " + PrecedingMonday.ToString("dd MMM yyyy") + ".";
					}


					if (TransactionDate >= PrecedingMonday)
					{
						valErrors.Add(err);
					}
				}
			}
			// Give a warning if try to post in the future beyond the Live period - Billings and Write Offs only.
			else if ((Source == TransSourceEnum.Billing || Source == TransSourceEnum.WriteOff) && thisCompany.PeriodUsage == TpCompany.PeriodUsageEnum.UseYearsAndPeriods & TransactionDate > thisCompany.CurrentPeriodEnd)
			{
				valErrors.Add(string.Concat("{Err_Post_DatePrd_", Convert.ToByte(Source), "} (", thisCompany.CurrentPeriodEnd.ToShortDateString(), ")"));
			}


			// 2. Validate costing code
			string costingTypeStr = Convert.ToString(thisCompany.CostingType == TpCompany.CostingTypes.Commercial ? "Job" : "Client");


			object costingItem = null;
			string costingItemDesc = "";

			switch (thisCompany.CostingType)
			{
				case TpCompany.CostingTypes.Commercial:

					var jb = new Job(dc) { Code = this.MainCode };

					if (!jb.GetData())
					{
						errors = true;
						return null;
					}

					costingItemDesc = jb.Description;
					costingItem = jb;

					break;


				case TpCompany.CostingTypes.Professional:

					var cl = new Client(dc) { Code = this.MainCode };

					if (!cl.GetData())
					{
						errors = true;
						return null;
					}

					costingItemDesc = cl.Title;
					costingItem = cl;

					break;
			}


			// An unknown code gives a not-found error. Otherwise, when posting to dormant codes is
			// off, any status other than Live is rejected; when it is on, only Deleted is
			// rejected.
			if (costingItem != null && !((MainCodeBase)costingItem).RecordFound)
			{
				valErrors.Add(cslErrorMsg.NotFound("{" + costingTypeStr + "} " + ((MainCodeBase)costingItem).Code));
			}
			else if (!thisCompany.AllowPostingToDormant)
			{
				if (costingItem != null && ((MainCodeBase)costingItem).Status != MainCodeBase.LiveStatusEnum.Live)
				{
					valErrors.Add("{Errors_Post_" + costingTypeStr + "NotLive}: " + ((MainCodeBase)costingItem).Code + " (" + costingItemDesc + ")");
				}
			}
			else if (costingItem != null && ((MainCodeBase)costingItem).Status == MainCodeBase.LiveStatusEnum.Deleted)
			{
				valErrors.Add("{Errors_Post_" + costingTypeStr + "NotLiveDorm}: " + ((MainCodeBase)costingItem).Code + " (" + costingItemDesc + ")");
			}


			// 3. Work Types
			if (thisCompany.UseWorkTypes)
			{
				string workTypeStr = "";

				if (thisCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.WorkTypesUsed)
				{
					switch (thisCompany.CostingType)
					{
						case TpCompany.CostingTypes.Commercial:

							 workTypeStr = "{SubCode}";
							break;

						case TpCompany.CostingTypes.Professional:

							workTypeStr = "{Matter}";
							break;
					}
				}
				else
				{
					workTypeStr = "{WorkType}";
				}


				// A missing work type is an error only for timesheets. Other sources may leave it
				// empty.
				if (string.IsNullOrEmpty(this.WorkType))
				{
					if (Source == TransSourceEnum.Timesheet)
					{
						valErrors.Add(cslErrorMsg.NotEntered(workTypeStr));
					}
				}
				else
				{
					var wt = new WorkType(dc) { Code = this.WorkType };

					if (!wt.GetData())
					{
						errors = true;
						return null;
					}

					if (!wt.RecordFound)
					{
						valErrors.Add(cslErrorMsg.NotFound(workTypeStr + " " + wt.Code));
					}

					// If the department of the current employee for the sub code is set and not the department of the employee then show an error.
					if (thisCompany.RestrictWorkTypeToDepartment && EmployeePosting != null && wt.DepartmentCode != null && string.Compare(EmployeePosting.Department, wt.DepartmentCode, StringComparison.OrdinalIgnoreCase) != 0 && wt.Restricted == true)
					{
						valErrors.Add(cslErrorMsg.Invalid(workTypeStr + " " + wt.Code, "Not available for Employee"), true);
					}
				}
			}



			// This company always requires a sub code. For new expense claims with the EXCT
			// setting on, the message key is {SubCode-EX}.
			if (dc.CompanyNumber == "788" && string.IsNullOrWhiteSpace(SubCode))
			{
				if (Source == TransSourceEnum.NewExpenseClaim && thisCompany.GetConfigItem<bool>("EXCT", false))
				{
					valErrors.Add(cslErrorMsg.NotEntered("{SubCode-EX}"));
				}
				else
				{
					valErrors.Add(cslErrorMsg.NotEntered("{SubCode}"));
				}
			}

			// 4. Sub Codes
			if (thisCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.DefaultCodesUsed | thisCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.SpecificCodesUsed)
			{
				if (!string.IsNullOrEmpty(SubCode))
				{
					string subCodeStr = "";

					switch (thisCompany.CostingType)
					{
						case TpCompany.CostingTypes.Commercial:

							subCodeStr = "{SubCode}";
							break;

						case TpCompany.CostingTypes.Professional:

							subCodeStr = "{Matter}";
							break;
					}

					CostCodeBase thisCostCode = null;

					// Setup options
					if (thisCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.DefaultCodesUsed)
					{
						// Pull the Default SubCode (SubCodeUsage = 1)
						var cd = new CostDefault(dc) { Code = this.SubCode };

						if (!cd.GetData())
						{
							errors = true;
							return null;
						}

						thisCostCode = cd;

						if (thisCompany.RestrictSubCodeToDepartment)
						{
							// If the department of the current employee for the sub code is set and not the department of the employee then show an error.
							this.CheckRestrictSubCodeToDepartment(thisCostCode, ref valErrors);
						}

					}
					else
					{
						// With specific codes, the sub code can be checked only against a main
						// code. With no main code, no sub code check is made.
						if (!string.IsNullOrEmpty(this.MainCode))
						{
							// Pull SubCodeUsage = 2
							var cs = new CostSpecific(dc) { MainCode = this.MainCode, Code = this.SubCode };

							if (!cs.GetData())
							{
								errors = true;
								return null;
							}

							thisCostCode = cs;
						}

						if (thisCostCode != null)
						{
							if (!thisCostCode.RecordFound)
							{
								valErrors.Add(cslErrorMsg.NotFound(subCodeStr + " " + thisCostCode.Code));
							}
							else
							{
								if (thisCompany.RestrictSubCodeToDepartment)
								{
									// If the department of the current employee for the sub code is set and not the department of the employee then show an error.
									this.CheckRestrictSubCodeToDepartment(thisCostCode, ref valErrors);
								}

							}
						}
					}
				}
			}

			// null means the posting passed validation. A failed lookup returns null too, but also
			// sets errors, so callers must check errors first.
			return valErrors.Count > 0 ? valErrors : null;
		}

		/// <summary>
		/// Always moves forward at least one day, so it never returns afterDate itself.
		/// </summary>
		private DateTime GetNextDayOfWeek(DayOfWeek dayOfWeek, DateTime afterDate)
		{
			DateTime ret = afterDate;
			do { ret = ret.AddDays(1); } while (ret.DayOfWeek != dayOfWeek);
			return ret;
		}

		private void CheckRestrictSubCodeToDepartment(CostCodeBase thisCostCode, ref cslErrorCollection valErrors)
		{
			// Exit the method if the departments have not been sent through
			if (EmployeePosting == null || thisCostCode.Department == null)
			{
				return;
			}

			// If the employee is in the same department as the current cost code then exit the method.
			if (string.CompareOrdinal(EmployeePosting.Department, thisCostCode.Department) == 0)
			{
				return;
			}

			// Show invalid cost code error.
			if (thisCostCode.Restricted == true)
			{
				valErrors.Add(cslErrorMsg.Invalid(thisCostCode.Description + " " + thisCostCode.Code, "Not available for Employee"), true);
			}
		}



		public int GetNextBatchNumber(TpCompany thisCompany, Byte yearNumber, Byte periodNumber)
		{
			bool errors = false;
			return GetNextBatchNumber(thisCompany, yearNumber, periodNumber, ref errors);
		}

		public int GetNextBatchNumber(TpCompany thisCompany, Byte yearNumber)
		{
			bool errors = false;
			return GetNextBatchNumber(thisCompany, yearNumber, 0, ref errors);
		}

		public int GetNextBatchNumber(TpCompany thisCompany)
		{
			bool errors = false;
			return GetNextBatchNumber(thisCompany, 0, 0, ref errors);
		}

		public int GetNextBatchNumber(TpCompany thisCompany, Byte yearNumber, Byte periodNumber, ref bool errors)
		{
			cslDataTransaction dummy = null;
			return GetNextBatchNumber(thisCompany, yearNumber, periodNumber, ref errors, ref dummy);
		}

		public int GetNextBatchNumber(TpCompany thisCompany, Byte yearNumber, Byte periodNumber, ref bool errors, ref cslDataTransaction transaction)
		{

			// Each batch of ad-hoc postings requires an identifier. The same identifier has to be used for each insert to TranactionsLive.
			// This method obtains the next batch number - tBatch - then increments it to ensure the next caller gets the next batch number.

			// Since this is called by client code or server code, a WebCall is not possible

			if (yearNumber == 0)
			{
				yearNumber = thisCompany.YearNumber;
			}
			if (periodNumber == 0)
			{
				periodNumber = thisCompany.PeriodNumber;
			}

			// Reads or advances the batch counter, which lives in the TransactionsLive row with
			// tBatch = 0 for this company, year and period; its tPost holds the last batch number
			// handed out. With no counter row yet, one is inserted with tPost = 1 and 1 is
			// returned. Otherwise the next number is the larger of tPost + 1 and the highest
			// tBatch already used in that year/period + 1, so batches posted by another route are
			// not reused. Example: tPost = 5 and highest tBatch = 8 gives 9; tPost = 9 and highest
			// tBatch = 8 gives 10. The counter row is updated and its new tPost is returned.
			string sql = "DECLARE @Post int DECLARE @Id int SET @Post = (SELECT TOP 1 tPost FROM TransactionsLive WHERE csl_Company = " +
				dc.CompanyNumber + " AND tYear = " + yearNumber + " AND tPeriod = " + periodNumber + " AND tBatch = 0 ORDER BY tPost DESC) " +
				"IF @Post IS NULL BEGIN " +
				"SET @Id = ISNULL((SELECT TOP 1 tID + 1 FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " ORDER BY tID DESC), 1) " +
				"INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tLevel1, tLevel2) VALUES (" +
				dc.CompanyNumber + ", @Id, " + yearNumber + ", " + periodNumber + ", 0, 1, 0 , 0) " +
				"END ELSE BEGIN " +
				"SET @Id = ISNULL((SELECT TOP 1 tBatch FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " AND tYear = " +
				yearNumber + " AND tPeriod = " + periodNumber + " ORDER BY tBatch DESC), 0) " +
				"IF @Post < @Id BEGIN " +
				"SET @Post = @Id + 1 END ELSE BEGIN " +
				"SET @Post = @Post + 1 END " +
				"UPDATE TransactionsLive SET tPost = @Post WHERE csl_Company = " + dc.CompanyNumber + " AND tYear = " + yearNumber + " AND tPeriod = " +
				periodNumber + " AND tBatch = 0 END SELECT tPost FROM TransactionsLive WHERE csl_Company = " +
				dc.CompanyNumber + " AND tYear = " + yearNumber + " AND tPeriod = " + periodNumber + " AND tBatch = 0";

			// When a caller's transaction is passed, the counter read and update run inside it, so
			// they commit or roll back with the postings that use the number.
			if (transaction != null)
				return Convert.ToInt32(transaction.GetScalarValue(sql, ref errors));
			else
				return Convert.ToInt32(dc.GetScalarValue(sql, ref errors));
		}





		/// <summary>
		/// Returns the two-letter code stored in tSource. All and unlisted values give null.
		/// </summary>
		public static string GetSourceText(TransSourceEnum source)
		{
			switch (source)
			{
				case TransSourceEnum.Timesheet:
					return "TS";

				case TransSourceEnum.ExpenseClaim:
					return "EC";

				case TransSourceEnum.Billing:
					return "BL";

				case TransSourceEnum.OtherCost:
					return "PC";

				case TransSourceEnum.WriteOff:
					return "WO";

				case TransSourceEnum.ConsolidatedCost:
					return "CC";

				case TransSourceEnum.ConsolidatedBilling:
					return "CB";

				case TransSourceEnum.ConsolidatedWriteOff:
					return "CW";

				case TransSourceEnum.Invoice:
					return "SI";

				case TransSourceEnum.NewExpenseClaim:
					return "EX";

				default:
					return null;
			}
		}

		/// <summary>
		/// Unknown or null text gives 0, which matches no TransSourceEnum member.
		/// </summary>
		public static TransSourceEnum GetSource(string sourceText)
		{
			switch (sourceText)
			{
				case "TS":
					return TransSourceEnum.Timesheet;

				case "EC":
					return TransSourceEnum.ExpenseClaim;

				case "BL":
					return TransSourceEnum.Billing;

				case "PC":
					return TransSourceEnum.OtherCost;

				case "WO":
					return TransSourceEnum.WriteOff;

				case "CC":
					return TransSourceEnum.ConsolidatedCost;

				case "CB":
					return TransSourceEnum.ConsolidatedBilling;

				case "CW":
					return TransSourceEnum.ConsolidatedWriteOff;

				case "SI":
					return TransSourceEnum.Invoice;

				case "EX":
					return TransSourceEnum.NewExpenseClaim;

                default:
					return 0;
			}
		}

		/// <summary>
		/// Only Timesheet, ExpenseClaim and NewExpenseClaim map to an employee posting type; any
		/// other source throws.
		/// </summary>
		public static EmployeePostingTypes GetAdhocEmployeePostingType(TransSourceEnum transactionSource)
		{
			switch (transactionSource)
			{
				case TransSourceEnum.Timesheet:
					return EmployeePostingTypes.AdhocTimesheet;

				case TransSourceEnum.ExpenseClaim:
					return EmployeePostingTypes.ExpenseClaim;
				case TransSourceEnum.NewExpenseClaim:
					return EmployeePostingTypes.NewExpenseClaim;

				default:
					throw new ArgumentException("Transaction source not valid for ad-hoc employee postings.", nameof(transactionSource));
			}
			
		}



		public bool PostLiveTransaction(TpCompany thisCompany, LiveTransaction posting, int batchNumber)
		{
			cslDataTransaction dummy = null;
			return PostLiveTransaction(thisCompany, posting, batchNumber, ref dummy);
		}

		/// <summary>Batching done internally.</summary>
		public bool PostLiveTransaction(TpCompany thisCompany, LiveTransaction posting)
		{
			cslDataTransaction dummy = null;
			return PostLiveTransaction(thisCompany, posting, 0, ref dummy);
		}

		public bool PostLiveTransaction(TpCompany thisCompany, LiveTransaction posting, int batchNumber, ref cslDataTransaction trans)
		{

			// Post a single TransactionLive to the database

			// This is a wrapper of PostLiveTransactions for a single transaction.
			// Used by Server calls to post Invoices and Physical Cost items.
			// If Batch Number not included, we'll do the batching in PostLiveTransactions.

			// TransactionsLive:

			if (posting == null)
			{
				return true;
			}

			var postings = new[] { posting };

			return PostLiveTransactions(thisCompany, posting.Source, postings, false, batchNumber, ref trans);
		}

		/// <summary>Batching done internally.</summary>
		public bool PostLiveTransactions(TpCompany thisCompany, TransSourceEnum source, LiveTransaction[] postings, bool isWeeklyTimesheet, int batchNumber, ref cslDataTransaction trans)
		{
			int dummy = 0;
			return PostLiveTransactions(thisCompany, source, postings, isWeeklyTimesheet, batchNumber, ref trans, ref dummy);
		}

		/// <summary>Batching done internally.</summary>
		public bool PostLiveTransactions(TpCompany thisCompany, TransSourceEnum source, LiveTransaction[] postings, bool isWeeklyTimesheet, int batchNumber)
		{
			cslDataTransaction dummy = null;
			int dummy2 = 0;
			return PostLiveTransactions(thisCompany, source, postings, isWeeklyTimesheet, batchNumber, ref dummy, ref dummy2);
		}

		/// <summary>Batching done internally.</summary>
		public bool PostLiveTransactions(TpCompany thisCompany, TransSourceEnum source, LiveTransaction[] postings, bool isWeeklyTimesheet)
		{
			cslDataTransaction dummy = null;
			int dummy2 = 0;
			return PostLiveTransactions(thisCompany, source, postings, isWeeklyTimesheet, 0, ref dummy, ref dummy2);
		}

		/// <summary>Batching done internally.</summary>
		public bool PostLiveTransactions(TpCompany thisCompany, TransSourceEnum source, LiveTransaction[] postings)
		{
			cslDataTransaction dummy = null;
			int dummy2 = 0;
			return PostLiveTransactions(thisCompany, source, postings, false, 0, ref dummy, ref dummy2);
		}

		/// <summary>Valid for unconsolidated postings ONLY.</summary>
		public bool PostLiveTransactions(TpCompany thisCompany, TransSourceEnum source, LiveTransaction[] postings, bool isWeeklyTimesheet, int batchNumber, ref cslDataTransaction trans, ref int newBatchNumberOutput)
		{

			// Ad-hoc postings (except weekly timesheet postings) are posted as a group, using the same identification. Use GetNextBatchNumber() to obtain a
			// safe Batch Number before calling AdHocPostLiveTransaction()

			// WARNING: validation is NOT done.

			// Separate postings for separate weeks are posted with different batch numbers, otherwise the same batch number will be used for all postings in the array.

			// Weekly timesheet postings go through the TransactionsWeekly table, and are properly processed on "approval" by the sub/boss/whatever.

			bool errors = false;

			// Every row uses the first posting's user and employee, and its year/period overrides
			// pick the batch counter, so all postings in the array are expected to share these
			// values. An empty array throws here.
			string idNumStr = postings[0].UserPosting.ToString();
			Employee thisEmployee = null;
			string employeeStr = "";
			string employeeInitials = "";
			string employeeDepartment = "";

			// Only Timesheet, ExpenseClaim and NewExpenseClaim postings read EmployeePosting, and
			// those throw if it is null. Other sources store the literal SQL null in tEmployee.
			switch (postings[0].Source)
			{
				case TransSourceEnum.Timesheet:
				case TransSourceEnum.ExpenseClaim:
                case TransSourceEnum.NewExpenseClaim:
                    // Reference to the current employee => needed for logging the last date of timesheet posting.
                    thisEmployee = postings[0].EmployeePosting;

					// Employee fields
					employeeStr = thisEmployee.Number.ToString();
					employeeInitials = thisEmployee.Initials;
					employeeDepartment = thisEmployee.Department;
					break;

				default:

					employeeStr = "null";
					break;
			}

			byte yearNum = 0;
			if (postings[0].YearOverride > 0)
			{
				yearNum = postings[0].YearOverride;
			}

			byte periodNum = 0;
			if (postings[0].PeriodOverride > 0)
			{
				periodNum = postings[0].PeriodOverride;
			}

			// A zero or negative batch number means a new one is taken. The counter update is
			// committed before this method's own transaction starts, so a later failure still uses
			// up the number.
			if (batchNumber <= 0)
			{
				batchNumber = GetNextBatchNumber(thisCompany, yearNum, periodNum, ref errors);

				if (errors)
				{
					return false;
				}
			}

			// A transaction started here is committed only at the end of this method. One passed
			// in by the caller is never committed here, so the caller keeps control of commit and
			// rollback.
			bool inTransaction = true;

			// Start transaction
			if (trans == null)
			{
				trans = new cslDataTransaction(dc);
				trans.Start(ref errors);
				if (errors)
				{
					return false;
				}

				inTransaction = false;
			}


			string sql = "";
			DateTime maxTransaction = default(DateTime);
			bool hasJournalEntry = false;
			List<string> lineIDsToDelete = new List<string>();

			// Iterate through all the transactions and add them
			foreach (LiveTransaction myTransaction in postings)
			{
				// The year/period start as the company's current values for each posting, so one
				// posting's override does not carry over to the next.
				byte tempYear = thisCompany.YearNumber;
				byte tempPeriod = thisCompany.PeriodNumber;

                // Keep the transactions that we are adding so we can then delete from temp table without delete other single line claims
                bool isSingleExpenseLine = thisCompany.GetConfigItem<bool>("EX_SLS", false);

                if (isSingleExpenseLine)
                {
                    lineIDsToDelete.Add(myTransaction.EntryID.ToString());
                }

                // Capture the applicable Year/Period - this could change per Transaction if the transaction period has been overridden
                if (myTransaction.PeriodOverride > 0)
				{
					tempPeriod = myTransaction.PeriodOverride;
				}
				if (myTransaction.YearOverride > 0)
				{
					tempYear = myTransaction.YearOverride;
				}

				// Each row takes the next company-wide tID (highest + 1, or 1 on an empty table)
				// and the next tPost within its year, period and batch, so one batch's lines are
				// numbered 1, 2, 3 in array order. The statement ends by selecting the new tID,
				// which is returned as newRecordId.
				sql = "DECLARE @Id int DECLARE @PostNum int " +
				"SET @Id = ISNULL((SELECT TOP 1 tID FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " ORDER BY tID DESC), 0) + 1 " +
				"SET @PostNum = ISNULL((SELECT TOP 1 tPost FROM TransactionsLive WHERE " +
				" csl_Company = " + dc.CompanyNumber + " AND tYear = " + tempYear + " AND tPeriod = " + tempPeriod + " AND tBatch = " + batchNumber +
				" AND tLevel1 = 0 AND tLevel2 = 0 ORDER BY tPost DESC), 0) + 1 " +
				"INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tLevel1, tLevel2, tPost, tUser, tEmployee, tDate, tLedger, tMainCode, " +
				"tSubCode, tSource, tReference, tMemo, tValue1, tValue2, tValue5, tText2, tText3, tText4, tBand, tBool, tConsolidation, tVAT, tCostPrice, tCategory, " +
				"DocumentID, JournalID, EntryID) " +
				"VALUES (" + dc.CompanyNumber + ", @Id, " + tempYear + ", " + tempPeriod + ", " + batchNumber + ", 0, 0, @PostNum, " + idNumStr + ", " + employeeStr + ", " +
				CslData.MakeDateTime(myTransaction.TransactionDate) + ", 'C', " + CslData.MakeStr(myTransaction.MainCode) +
				", " + CslData.MakeStr(myTransaction.SubCode) + ", " + CslData.MakeStr(GetSourceText(myTransaction.Source)) + ", " +
				CslData.MakeStr(myTransaction.Reference) + ", " + CslData.MakeStr(myTransaction.Memo) +
				", " + CslData.MakeNum(myTransaction.Charge, 2) + ", " + CslData.MakeNum(myTransaction.VatAmount, 2) +
				", " + CslData.MakeNum(myTransaction.Hours, 2) +
				", '" + (employeeInitials ?? "").Replace("'", "''") + "', " + CslData.MakeStr(myTransaction.WorkType) + ", '" + (employeeDepartment ?? "").Replace("'", "''") + "', " + myTransaction.Band + ", " +
				CslData.MakeBool(myTransaction.IsWeeklyTimesheet) + ", " + (myTransaction.IsConsolidation ? "1" : myTransaction.ConsolidationIndicator.ToString()) + ", " +
				CslData.MakeStr(myTransaction.VatCode) + ", " + CslData.MakeNum(myTransaction.CostPrice, 2) + ", " +
				CslData.MakeStr(myTransaction.Category) + ", " + CslData.MakeNum(myTransaction.DocumentId, 0) + ", " + CslData.MakeNum(myTransaction.Journal, 0) +
				", " + CslData.MakeNum(myTransaction.EntryID, 0) + ") SELECT CAST(@Id AS int)";

				// If any posting in the array is a journal, the temp cleanup later runs against
				// TransactionsJournal instead of TransactionsTemp.
				hasJournalEntry = hasJournalEntry || myTransaction.Journal > 0;

				// Apportionment information?
				if (!string.IsNullOrEmpty(myTransaction.ApportionmentSource))
				{
					// The apportionment row refers to @Id, so it must be appended to the same
					// statement as the insert that declares it. Its Id is the highest for the
					// company + 1, or 1 when the company has none.
					sql += " DECLARE @ApportionmentId int; SET @ApportionmentId = (SELECT ISNULL(MAX([Id]), 0) + 1 FROM [ApportionmentActivity] WHERE [csl_Company] = " + thisCompany.Number + ") " +
					"INSERT INTO [ApportionmentActivity] ([csl_Company], [Id], [Apportionment], [TransactionId]) VALUES (" + thisCompany.Number + ", @ApportionmentId, " +
					CslData.MakeStr(myTransaction.ApportionmentSource) + ", @Id)";
				}


				string newRecordId = Convert.ToString(trans.GetScalarValue(sql, ref errors));

				if (errors)
				{
					return false;
				}

                // Set the doc id on the transaction
                if (myTransaction.Source == TransSourceEnum.NewExpenseClaim && myTransaction.DocumentId != 0)
                {
                    Document setDocumentObjectCode = new Document(trans.dc) { Id = myTransaction.DocumentId, ObjectCode = newRecordId };

                    if (setDocumentObjectCode.SaveDocumentObjectCode() == false)
                    {
                        return false;
                    }
                }

                newBatchNumberOutput = batchNumber;


				// Record the gross value as an Eligible Billable Value on the Main Code Balance for this period when the transaction is a Billing.
				if (myTransaction.Source == TransSourceEnum.Billing & thisCompany.PeriodUsage == TpCompany.PeriodUsageEnum.UseYearsAndPeriods)
				{
					// The update runs through dc, not trans.dc, but it passes trans along as well.
					errors = !new MainCodeBase(dc) { Code = myTransaction.MainCode }.UpdatePeriodBillingActualValue(thisCompany.YearNumber, tempPeriod, myTransaction.Charge * -1, ref trans);

					if (errors)
						return false;
				}

				// Last transaction time recording
				if (source == TransSourceEnum.Timesheet)
				{
					// Tracks the latest posting date for Timesheet postings. The
					// last-timesheet-date update below runs only when isWeeklyTimesheet is set.
					if (maxTransaction.Equals(default(DateTime)) || myTransaction.TransactionDate > maxTransaction)
					{
						maxTransaction = myTransaction.TransactionDate;
					}
				}

			}


			// TransactionsTemp and TimeSheet temps

			short temporaryId = 0;

			// For employee sources the temp rows are keyed by employee number; otherwise they are
			// keyed by the posting user. short.Parse throws if the number is outside the Int16
			// range.
			if (source == TransSourceEnum.Timesheet | source == TransSourceEnum.ExpenseClaim || source == TransSourceEnum.NewExpenseClaim)
			{
				temporaryId = short.Parse(employeeStr);
			}
			else
			{
				temporaryId = short.Parse(idNumStr);
			}


			// This doesn't have to be in a transaction, since temporary transactions are processed in loops

			if (!DeleteTemporaryTransactions(temporaryId, isWeeklyTimesheet, source, ref trans, hasJournalEntry, lineIDsToDelete.ToArray(), thisCompany.GetConfigItem<bool>("EX_SLS", false)))
			{
				return false;
			}


			// Update records of the latest transaction date for timesheet postings
			if (isWeeklyTimesheet && !thisEmployee.UpdateLastTimesheetDate(maxTransaction, false, ref trans))
			{
				return false;
			}


			// Commit
			if (!inTransaction)
			{
				trans.Commit(ref errors);
				if (errors)
				{
					return false;
				}
			}

			return true;
		}


		public bool DeleteTemporaryTransactions(short identifyingNumber, bool isWeeklyTimesheet, TransSourceEnum source, bool journal, string[] entryIDs, bool singleLineSubmission)
		{
			cslDataTransaction dummy = null;
			return DeleteTemporaryTransactions(identifyingNumber, isWeeklyTimesheet, source, ref dummy, journal, entryIDs, singleLineSubmission);
		}

		public bool DeleteTemporaryTransactions(short identifyingNumber, bool isWeeklyTimesheet, TransSourceEnum source, bool journal)
		{
			cslDataTransaction dummy = null;
			return DeleteTemporaryTransactions(identifyingNumber, isWeeklyTimesheet, source, ref dummy, journal, null, false);
		}

		public bool DeleteTemporaryTransactions(short identifyingNumber, bool isWeeklyTimesheet, TransSourceEnum source)
		{
			cslDataTransaction dummy = null;
			return DeleteTemporaryTransactions(identifyingNumber, isWeeklyTimesheet, source, ref dummy, false, null, false);
		}

		public bool DeleteTemporaryTransactions(short identifyingNumber, bool isWeeklyTimesheet)
		{
			cslDataTransaction dummy = null;
			return DeleteTemporaryTransactions(identifyingNumber, isWeeklyTimesheet, 0, ref dummy, false, null, false);
		}

		public bool DeleteTemporaryTransactions(short identifyingNumber)
		{
			cslDataTransaction dummy = null;
			return DeleteTemporaryTransactions(identifyingNumber, false, 0, ref dummy, false, null, false);
		}


		/// <summary>Journal entries are delete from Transactions Journal, NOT TransactionsTemp</summary>
		public bool DeleteTemporaryTransactions(short identifyingNumber, bool isWeeklyTimesheet, TransSourceEnum source, ref cslDataTransaction trans, bool journal, string[] entryIDs, bool singleLineSubmission)
		{

			// This doesn't have to be in a transaction, since temporary transactions are processed in loops

			bool errors = false;

			bool inTransaction = true;

			// Start transaction
			if (trans == null)
			{
				trans = new cslDataTransaction(dc);
				trans.Start(ref errors);
				if (errors)
				{
					return false;
				}

				inTransaction = false;
			}

			// TransactionsWeekly
			string sql = "";

			// Weekly timesheets clear all of the employee's TransactionsWeekly rows. Other
			// postings clear by source and employee or user, and journals are limited further to
			// the current user.
			if (isWeeklyTimesheet)
			{
				sql = "DELETE FROM TransactionsWeekly WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + identifyingNumber;
			}
			else
			{
				// TransactionsTemp, TransactionsJournal
				sql = "DELETE FROM " + (journal == true ? "TransactionsJournal" : "TransactionsTemp") + " WHERE csl_Company = " + dc.CompanyNumber + " AND Source = '" +
						GetSourceText(source) + "' AND EmployeeOrUser = " + identifyingNumber;

				if (journal == true)
				{
					sql += " AND UserPosting = " + dc.UserNumber + " ";
				}

				// Only delete the transactions that were just posted. We dont want to delete transactions that were added by other users at the same time
				if (singleLineSubmission && source == TransSourceEnum.NewExpenseClaim && entryIDs != null && entryIDs.Count() > 0)
				{
					if (entryIDs.Any(entryId => !int.TryParse(entryId, out _)))
					{
						return false;
					}

					sql += " AND EntryID IN (" + entryIDs.ToCommaSeperatedList() + ") ";
				}
			}

			trans.ExecuteSQLStatement(sql, ref errors);

			if (errors)
			{
				return false;
			}


			// TimeSheet temps

			if (isWeeklyTimesheet)
			{
				// Weekly timesheets also clear the employee's TransactionsTime rows.
				sql = "DELETE FROM TransactionsTime WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + identifyingNumber;
			}

			trans.ExecuteSQLStatement(sql, ref errors);

			if (errors)
			{
				return false;
			}

			// Commit
			if (!inTransaction)
			{
				trans.Commit(ref errors);
				if (errors)
				{
					return false;
				}
			}

			return true;
		}


		public static TransSourceEnum GetPostingSource(string transactionId)
		{
			bool errors = false;
			return GetPostingSource(transactionId, ref errors);
		}

		public static LiveTransaction.TransSourceEnum GetPostingSource(string transactionId, ref bool errors)
		{
			// If we're calling from the client we do a web call
			return TpWs.GetPostingSource(transactionId, ref errors);
		}


		public TransSourceEnum GetPostingSource_Server(string transactionId, ref bool errors)
		{
			if (!long.TryParse(transactionId, out long transactionIdValue))
			{
				errors = true;
				return 0;
			}

			string sql = "SELECT TOP 1 tSource FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " AND tID = " + transactionIdValue;

			string postingSourceStr = dc.GetStringScalarValue(sql, ref errors);

			if (errors)
			{
				return 0;
			}

			return GetSource(postingSourceStr);
		}


		public static string GetTransactionSource(string transactionId)
		{
			bool errors = false;
			return GetTransactionSource(transactionId, ref errors);
		}

		public static string GetTransactionSource(string transactionId, ref bool errors)
		{

			// If we're calling from the client we do a web call
			return TpWs.GetTransactionSource(transactionId, ref errors);
		}


		public string GetTransactionSource_Server(string transactionId, ref bool errors)
		{
			if (!long.TryParse(transactionId, out long transactionIdValue))
			{
				errors = true;
				return null;
			}

			string sql = "SELECT TOP 1 tSource FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " AND tID = " + transactionIdValue;

			string source = dc.GetStringScalarValue(sql, ref errors);

			if (errors)
			{
				return null;
			}

			return source;
		}


		public static int GetTransactionYear(string transactionId, ref bool errors)
		{
			if (!long.TryParse(transactionId, out long transactionIdValue))
			{
				errors = true;
				return 0;
			}

			// Uses the current user's company, not dc, so it depends on the app having a logged-in
			// user.
			int transactionYear = Convert.ToInt32(cslWsHelper.GetScalarValue("SELECT TOP 1 tYear FROM TransactionsLive WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tID = " + transactionIdValue, ref errors));

			if (errors)
			{
				return 0;
			}

			return transactionYear;
		}







		public bool UpdateDocumentId()
		{
			return cslWsHelper.ExecuteSqlStatement("UPDATE TransactionsLive SET DocumentID = " + CslData.MakeNum(DocumentId) +
				"WHERE csl_Company = " + cslAppVars.ThisApp.CurrentUser.CompanyNumber + " AND tID = " + CslData.MakeNum(Id));
		}

	}
}
