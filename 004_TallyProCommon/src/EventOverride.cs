/*
 * Connects the host framework's event hooks to the current TallyPro company, employee and user
 * held in AppVars.ThisTpApp. The overrides answer the framework directly: configuration, token
 * values, form default and auto-fill values, and a custom save. The protected *_Shared methods are
 * for derived classes to call from their own hooks. Each routine branches on the string ID of a
 * data view or data form and leaves unknown IDs alone. Posting grids take one path: IsPostingGrid
 * selects them, GetPostingSource maps the ID to a transaction source, and SetPostingGridLayout
 * uses that source to show, hide and relabel columns.
 */
using System;
using System.Collections;
using System.Data;
using System.Net;
using fenmeVex;
using Tools;
using Tools.CslCore;
using Tools.DataIO;
using TallyProCommon.Classes;
using TallyProCommon.Models;
using static fenmeVex.talvilixGeneral;

namespace TallyProCommon
{
	public abstract class EventOverride : fenmeVex.EventOverride
	{
		/// <summary>
		/// Hands the framework the current company's configuration table, so the company must
		/// already be loaded before this hook runs.
		/// </summary>
		public override Hashtable GetConfig()
		{
			return AppVars.ThisTpApp.CurrentTpCompany.GetConfigurationData();
		}

		/// <summary>
		/// This function is called every time the WebService is setup
		/// </summary>
		public override void AfterWebServiceSetup(string companyNumber, string userNumber, string authenticationToken, string url, WebProxy proxy)
		{
			// Passes the new web service credentials and proxy on to TpApp each time the framework
			// sets the service up, so TallyPro calls use the same connection details.
			TpApp.SetWebService(companyNumber, userNumber, authenticationToken, url, proxy);
		}

		/// <summary>
		/// This function is meant to return a string value for any predefined code
		/// e.g. EmpNo should return the current employee number
		/// </summary>
		/// <param name="code">The code to get the resolved value of e.g. EmpNo</param>
		public override string GetResolvedValue(string code)
		{
			// Each known code needs its employee or user to be loaded. If that object is null, the
			// case breaks out and the caller gets the empty string rather than an exception.
			switch (code)
			{
				case "EmpNo":
					if (AppVars.ThisTpApp.CurrentEmployee != null)
					{
						return Convert.ToString(AppVars.ThisTpApp.CurrentEmployee.Number);
					}
					break;
                case "TsStartDateDb":
                    if(AppVars.ThisTpApp.CurrentEmployee != null)
                    {
                        // The start date is formatted by CslData.MakeDateTime rather than by
                        // Convert.ToString, so the token receives that helper's date text.
                        return CslData.MakeDateTime(AppVars.ThisTpApp.CurrentEmployee.TimesheetStart);
                    }
                    break;
				case "UserNo":
					if (AppVars.ThisTpApp.CurrentTpUser != null)
					{
						return Convert.ToString(AppVars.ThisTpApp.CurrentTpUser.Number);
					}
					break;
			}
			// Unknown codes, and known codes whose employee or user is not loaded, all resolve to
			// an empty string.
			return "";
		}

		/// <summary>
		/// Lists every data view ID that gets the shared posting layout in
		/// DataView_InitialiseLayout_Shared. A new posting grid must be added here, or its columns
		/// keep their default headers and visibility.
		/// </summary>
		private bool IsPostingGrid(string dataViewId)
		{
			switch (dataViewId)
			{
				case "TsWeekly":
				case "TsWeekly_Review":
				case "Adhoc_TS":
				case "Adhoc_JR":
				case "Adhoc_EC":
				case "Adhoc_PC":
				case "Adhoc_WO":
				case "Adhoc_BL":
				case "Adhoc_TS_Review":
				case "Adhoc_JR_Review":
				case "Adhoc_EC_Review":
				case "Adhoc_PC_Review":
				case "Adhoc_WO_Review":
				case "Adhoc_BL_Review":
				case "Stopwatch":
				case "Trans_MainCode":
				case "Trans_Emp":
				case "TsPast":
				case "PostPast":
				case "Adhoc_EX":
				case "Adhoc_EX_Review":
					return true;
			}
			return false;
		}

		/// <summary>
		/// Matching is by case-sensitive substring, and the first hit wins, so the order of the
		/// tests matters. "Adhoc_TS_Review" hits "TS" and gives Timesheet before the "EX" test is
		/// reached. "Adhoc_EX" gives NewExpenseClaim. IDs such as "TsPast", "PostPast", "Stopwatch"
		/// and "Trans_Emp" contain none of the tokens and fall through to All.
		/// </summary>
		private LiveTransaction.TransSourceEnum GetPostingSource(string dataViewId)
		{
			if (dataViewId.Contains("TsWeekly") | dataViewId.Contains("TS"))
			{
				return LiveTransaction.TransSourceEnum.Timesheet;
			}
			else if (dataViewId.Contains("EC"))
			{
				return LiveTransaction.TransSourceEnum.ExpenseClaim;
			}
			else if (dataViewId.Contains("PC"))
			{
				return LiveTransaction.TransSourceEnum.OtherCost;
			}
			else if (dataViewId.Contains("WO"))
			{
				return LiveTransaction.TransSourceEnum.WriteOff;
			}
			else if (dataViewId.Contains("BL"))
			{
				return LiveTransaction.TransSourceEnum.Billing;
			}
			else if (dataViewId.Contains("EX"))
			{
				return LiveTransaction.TransSourceEnum.NewExpenseClaim;
			}

			return LiveTransaction.TransSourceEnum.All;
		}

		/// <summary>
		/// Applies the shared layout to a posting grid: the title suffix, the work type and sub
		/// code columns, the lookups, and the weekly date headers. Indexed columns such as
		/// "SubCode" and "filtWorkType" are read without a null check, so they must exist in the
		/// grid.
		/// </summary>
		private void SetPostingGridLayout(ref cslDataView dataViewInst)
		{
			LiveTransaction.TransSourceEnum postingSource = GetPostingSource(dataViewInst.ID);

			#region Title
			// For timesheet and expense sources the current employee is read without a null check,
			// so an employee must be loaded. The Contains test stops the name from being appended
			// a second time when the layout is initialised again.
			if ((postingSource == LiveTransaction.TransSourceEnum.Timesheet)
				|| (postingSource == LiveTransaction.TransSourceEnum.ExpenseClaim)
				|| (postingSource == LiveTransaction.TransSourceEnum.NewExpenseClaim))
			{
				if (!dataViewInst.Title.Contains(AppVars.ThisTpApp.CurrentEmployee.FullName))
				{
					// viewing records for current employee to add a specific date
					dataViewInst.Title = dataViewInst.Title + " - " + AppVars.ThisTpApp.CurrentEmployee.FullName;
				}
			}
			#endregion

			// Replace Sub Code and Description tokens, with alternative for New Exp Cl if applicable
			string colHeaderVal = "{SubCode}";
			string colHeaderDescVal = "{SubCode} {Desc}";
			// The alternative "-EX" header tokens are used only when the source is NewExpenseClaim
			// and the company config item "EXCT" is on. In every other case the plain "{SubCode}"
			// tokens stay.
			if (postingSource == LiveTransaction.TransSourceEnum.NewExpenseClaim
				&& AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem("EXCT", false))
			{
				colHeaderVal = "{SubCode-EX}";
				colHeaderDescVal = "{SubCode-EX} {Desc}";
			}

			talvilixDataViewColumnCollection columnCollection;
			// The "TsPast" view shows its posting columns in a child band, so its layout changes
			// go to ChildBand.Columns instead of the top-level columns.
			if (dataViewInst.ID == "TsPast")
			{
				columnCollection = dataViewInst.ChildBand.Columns;
			}
			else
			{
				columnCollection = dataViewInst.Columns;
			}

			// When work types replace sub codes, the sub code columns are hidden and the work type
			// columns get the sub code headers. Professional costing uses the "{SubCode}" tokens
			// and any other costing type uses "{Matter}".
			if (AppVars.ThisTpApp.CurrentTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.WorkTypesUsed)
			{
				#region Work Types
				columnCollection["SubCode"].Visible = false;
				if (columnCollection["SubCodeDescription"] != null)
				{
					columnCollection["SubCodeDescription"].Visible = false;
				}

				if (AppVars.ThisTpApp.CurrentTpCompany.CostingType == TpCompany.CostingTypes.Professional)
				{
					columnCollection["filtWorkType"].Header = colHeaderVal;
					if (columnCollection["WorkTypeDescription"] != null)
					{
						columnCollection["WorkTypeDescription"].Header = colHeaderDescVal;
					}
				}
				else
				{
					columnCollection["filtWorkType"].Header = "{Matter}";
					if (columnCollection["WorkTypeDescription"] != null)
					{
						columnCollection["WorkTypeDescription"].Header = "{Matter} {Desc}";
					}
				}
				#endregion
			}
			else
			{
				#region Work Types
				// Hides the work type column unless the source is OtherCost and the company both
				// uses work types and allows them in other costs. Even outside that case, the
				// column stays visible while work types are in use and the source is neither
				// Timesheet nor All. Example: an ExpenseClaim grid with UseWorkTypes on keeps the
				// column. A Timesheet grid with UseWorkTypes on hides it.
				if ((postingSource != LiveTransaction.TransSourceEnum.OtherCost
					|| !AppVars.ThisTpApp.CurrentTpCompany.UseWorkTypes
					|| !AppVars.ThisTpApp.CurrentTpCompany.AllowWorkTypesInOtherCosts) &&
					(AppVars.ThisTpApp.CurrentTpCompany.UseWorkTypes == false
					|| postingSource == LiveTransaction.TransSourceEnum.Timesheet
					|| postingSource == LiveTransaction.TransSourceEnum.All)
					&& columnCollection["WorkType"] != null)
				{
					columnCollection["WorkType"].Visible = false;
				}

				// Uses the same condition as the WorkType column above, so the code and its
				// description column are always shown or hidden together.
				if ((postingSource != LiveTransaction.TransSourceEnum.OtherCost
					|| !AppVars.ThisTpApp.CurrentTpCompany.UseWorkTypes
					|| !AppVars.ThisTpApp.CurrentTpCompany.AllowWorkTypesInOtherCosts) &&
					(AppVars.ThisTpApp.CurrentTpCompany.UseWorkTypes == false
					|| postingSource == LiveTransaction.TransSourceEnum.Timesheet
					|| postingSource == LiveTransaction.TransSourceEnum.All)
					&& columnCollection["WorkTypeDescription"] != null)
				{
					columnCollection["WorkTypeDescription"].Visible = false;
				}
				#endregion

				#region Sub Codes
				// With sub codes not used, both sub code columns are hidden. Otherwise they are
				// relabelled with the same Professional or "{Matter}" rule used for work types.
				if (AppVars.ThisTpApp.CurrentTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.NotUsed)
				{
					columnCollection["SubCode"].Visible = false;
					if (columnCollection["SubCodeDescription"] != null)
					{
						columnCollection["SubCodeDescription"].Visible = false;
					}
				}
				else
				{
					if (AppVars.ThisTpApp.CurrentTpCompany.CostingType == TpCompany.CostingTypes.Professional)
					{
						columnCollection["SubCode"].Header = colHeaderVal;
						if (columnCollection["SubCodeDescription"] != null)
						{
							columnCollection["SubCodeDescription"].Header = colHeaderDescVal;
						}
					}
					else
					{
						columnCollection["SubCode"].Header = "{Matter}";
						if (columnCollection["SubCodeDescription"] != null)
						{
							columnCollection["SubCodeDescription"].Header = "{Matter} {Desc}";
						}
					}

					#region Specific Cost Restictions
					// Points the SubCode editor at a lookup filtered by the row's MainCode, except
					// when the company uses default codes or the column has no edit control.
					// "CostSpecific_EX_Lk" is used only for NewExpenseClaim with config item
					// "EXCRV" on. DataView_BeforeGetData_Shared widens the MainCode filter for
					// both lookup IDs.
					if (AppVars.ThisTpApp.CurrentTpCompany.SubCodeUsage != TpCompany.SubCodesUsageEnum.DefaultCodesUsed
						&& columnCollection["SubCode"].EditControl != null)
					{
						if (postingSource == LiveTransaction.TransSourceEnum.NewExpenseClaim
							&& AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem("EXCRV", false))
						{
							columnCollection["SubCode"].EditControl.LookupId = "CostSpecific_EX_Lk";
						}
						else
						{
							columnCollection["SubCode"].EditControl.LookupId = "CostSpecific_Lk";
						}

						columnCollection["SubCode"].EditControl.FilterSource = "MainCode";
						columnCollection["SubCode"].EditControl.FilterField = "MainCode";
					}
					#endregion
				}
				#endregion
			}

			// StartsWith covers both "TsWeekly" and "TsWeekly_Review". This runs after the column
			// setup above, so it is the last change made to the weekly grids.
			if (dataViewInst.ID.StartsWith("TsWeekly"))
			{
				// place the date of the header
				TpApp.SetWeeklyTimesheetColumnHeaders(ref dataViewInst);
			}
		}

		/// <summary>
		/// Defaults are relative to the current clock. If a report is opened in mid-March,
		/// Rep_EMPPERF runs from the first of March one year earlier to the last day of February.
		/// Rep_WTANL's EffectiveDate is also the last day of the previous month.
		/// </summary>
		public override void DataForm_GetDefaultValue(string dataFormId, ref cslDataFormControl controlInst)
		{
			switch (dataFormId)
			{
				case "Rep_EMPPERF":
					switch (controlInst.DataField)
					{
						case "FromDate":
							controlInst.DefaultValue = Tools.CslGeneral.GetFirstDayOfMonth(DateTime.Now.AddYears(-1));
							break;
						case "ToDate":
							controlInst.DefaultValue = Tools.CslGeneral.GetLastDayOfMonth(DateTime.Now.AddMonths(-1));
							break;
					}
					break;

				case "Rep_WTANL" :
						if(controlInst.DataField == "EffectiveDate")
						{
							controlInst.DefaultValue = Tools.CslGeneral.GetLastDayOfMonth(DateTime.Now.AddMonths(-1));
						}
						break;

				case "Rep_EMPDLYWK":
					if (controlInst.DataField == "StandardHours" && AppVars.ThisTpApp.CurrentTpCompany.StandardHoursPerDay > 0)
					{
						// Invariant culture keeps the decimal point fixed, so 7.5 hours becomes
						// "7.5" under any regional setting. A value of zero or less leaves the
						// control's own default in place.
						controlInst.DefaultValue = AppVars.ThisTpApp.CurrentTpCompany.StandardHoursPerDay.ToString(System.Globalization.CultureInfo.InvariantCulture);
					}
					break;
			}
		}

		/// <summary>
		/// Only the Code field of the job and expense type forms is auto-filled, from the company's
		/// next-code generators, which report failure through errors. Every other form or field
		/// gets null.
		/// </summary>
		public override string DataForm_GetAutoPopulationValue(ref cslDataForm dataFormInst, ref cslDataFormControl controlInst, ref bool errors)
		{
			switch (dataFormInst.ID)
			{
				case "DTF_Job":
					if (controlInst.DataField == "Code")
					{
						return AppVars.ThisTpApp.CurrentTpCompany.GetNextJobCode(ref errors);
					}
					break;
				case "DTF_ExpensesTypes":
					if (controlInst.DataField == "Code")
					{
						return AppVars.ThisTpApp.CurrentTpCompany.GetNextExpenseTypesCode(ref errors);
					}
					break;
			}
			return null;
		}

		/// <summary>
		/// Short-circuit evaluation means AddUserAndEmployee runs only for the "NewUserEmpWiz"
		/// wizard. Every other form returns false here.
		/// </summary>
		public override bool DataForm_CustomSave(ref cslDataForm dataFormInst)
		{
			return dataFormInst.ID == "NewUserEmpWiz"
				 && AppVars.ThisTpApp.CurrentTpCompany.AddUserAndEmployee(dataFormInst);
		}
		
		/// <summary>
		/// Executed BEFORE a DataView object GetData function is called
		/// </summary>
		protected void DataView_BeforeGetData_Shared(ref cslDataView dataViewInst)
		{
			switch (dataViewInst.ID)
			{
				case "CostSpecific_Lk":
				case "CostSpecific_EX_Lk":
					#region Cost Specific list

					// The SubCode lookups set up in SetPostingGridLayout use these two view IDs.
					// Wrapping the existing clause lets rows with a blank MainCode appear for
					// every main code. For example, "MainCode = 'ABC'" becomes "(MainCode = 'ABC'
					// OR MainCode = '')", and the parentheses keep the OR tied to that filter.
					if (dataViewInst.SqlConstraints != null
						&& dataViewInst.SqlConstraints.ContainsKey("csl_Filter_MainCode"))
					{
						dataViewInst.SqlConstraints["csl_Filter_MainCode"] =
							"(" + Convert.ToString(dataViewInst.SqlConstraints["csl_Filter_MainCode"]) + " OR MainCode = '')";
					}
					break;
					#endregion
				case "DTV_MyJobs":
					#region Select just employee's jobs
					// Limits the list to the loaded employee's jobs. The ContainsKey check means a
					// repeated fetch does not add the "Employee" key twice, and with no employee
					// loaded the list is left unfiltered.
					if (AppVars.ThisTpApp.CurrentEmployee != null
						&& !dataViewInst.SqlConstraints.ContainsKey("Employee"))
					{
						dataViewInst.SqlConstraints.Add("Employee",
							"Employee = " + AppVars.ThisTpApp.CurrentEmployee.Number.ToString());
					}
					#endregion
					break;
			}
		}

		/// <summary>
		/// Executed BEFORE a DataViewColumns objects InitialiseLayout function is called
		/// </summary>
		protected void DataView_InitialiseLayout_Shared(ref cslDataView dataViewInst)
		{
			// The posting layout is applied before the per-ID switch, so a posting grid that also
			// gets a case below would have that case run after the shared layout.
			if (IsPostingGrid(dataViewInst.ID))
			{
				SetPostingGridLayout(ref dataViewInst);
			}

			switch (dataViewInst.ID)
			{
				case "PeriodVals":
					if (AppVars.ThisTpApp.CurrentTpCompany.CostingType == TpCompany.CostingTypes.Professional)
					{
						// Professional companies read period values from a different table, and
						// the year constraint below is applied either way.
						dataViewInst.DataTable = "PeriodValues_C_S_V";
					}
					string constraintKey = "PYear";
					// Restricts period values to the company's current year. For example, a
					// YearNumber of 3 adds the clause "PYear = 3" under the key "PYear".
					dataViewInst.AddSqlConstraint(ref constraintKey, "PYear = " + AppVars.ThisTpApp.CurrentTpCompany.YearNumber.ToString());
					break;
			}
		}

		/// <summary>
		/// Routes grid saves by view ID to the employee, user or main code that owns the data. The
		/// result is whether the save succeeded. IDs with no case, and the cases that fall out of
		/// the switch, return false.
		/// </summary>
		protected bool DataView_SaveGridData_Shared(string dataViewId, DataSet gridData)
		{
			switch (dataViewId)
			{
				case "TsWeekly":
					return AppVars.ThisTpApp.CurrentEmployee.SaveWeeklyTimesheet(gridData);

				case "Adhoc_TS":
				case "Adhoc_EC":
				case "Adhoc_PC":
				case "Adhoc_WO":
				case "Adhoc_BL":
				case "Adhoc_EX":
					// The two letters after the "Adhoc_" prefix name the source. For example,
					// Substring(6, 2) of "Adhoc_PC" is "PC". Timesheet and both expense claim
					// sources are saved by the current employee, and the other sources by the
					// current user.
					LiveTransaction.TransSourceEnum theSource = LiveTransaction.GetSource(dataViewId.Substring(6, 2));
					// EX and TS are always current users
					if (theSource == LiveTransaction.TransSourceEnum.ExpenseClaim
							|| theSource == LiveTransaction.TransSourceEnum.Timesheet
							|| theSource == LiveTransaction.TransSourceEnum.NewExpenseClaim)
					{
						// Timesheets and the older expense claims are saved unchanged. Only
						// NewExpenseClaim has its rows adjusted first.
						if (theSource != LiveTransaction.TransSourceEnum.NewExpenseClaim)
							return AppVars.ThisTpApp.CurrentEmployee.SaveAdhocPostings(theSource, gridData);
												
						// NewExpClaim check if VAT_AMOUNT field to be subtracted from CostPrice
						if (gridData != null && gridData.Tables.Count > 0)
						{
							// Changes the DataSet in place before saving, so the saved cost price
							// excludes VAT. For example, a cost of 120 with 20 VAT is stored as
							// 100.
							foreach (DataTable dt in gridData.Tables)
							{
								if (dt.Columns.Contains("tCostPrice") && dt.Columns.Contains("tVATAmount"))
								{
									foreach (DataRow dr in dt.Rows)
									{
										// Both values go through MakeNum before decimal.Parse, and
										// the parse throws if the resulting text is not a valid
										// decimal.
										decimal dCost = decimal.Parse(CslData.MakeNum(dr["tCostPrice"].CNullDecimal()));
										decimal dVat = decimal.Parse(CslData.MakeNum(dr["tVATAmount"].CNullDecimal()));
										// Zero or negative VAT leaves the cost price as entered.
										if (dVat > 0)
										{
											// substract dVat from dCost
											dr["tCostPrice"] = dCost - dVat;
										}
									}
								}
							}
						}
						return AppVars.ThisTpApp.CurrentEmployee.SaveAdhocPostings(theSource, gridData);
					}
					else
					{
						return AppVars.ThisTpApp.CurrentTpUser.SaveAdhocPostings(theSource, gridData);
					}
				case "Adhoc_JR":
					#region Details

					// Journal can be raised by Employee or User

					int journalId = 0;
					// Set by the scalar query below. When set, the save is abandoned and false is
					// returned.
					bool error = false;

					// check gridData
					if (gridData == null || gridData.Tables.Count <= 0)
					{
						// With no tables at all, the save still goes through the current employee,
						// with journal ID 0.
						return AppVars.ThisTpApp.CurrentEmployee.SaveAdhocPostings(LiveTransaction.TransSourceEnum.Timesheet, gridData, journalId);
					}

					//if any assignments or postings have been entered in the grid then save
					if (gridData.Tables[0].Rows.Count == 0)
						return true;

					// setting journal Id
					foreach (DataTable dt in gridData.Tables)
					{
						// Scans every row of every table and keeps the first JournalID value that
						// reads as non-zero. Later rows cannot overwrite it.
						foreach (DataRow dr in dt.Rows)
						{
							if (dt.Columns.Contains("JournalID"))
							{
								if (journalId == 0)
								{
									journalId = dr["JournalID"].CNullInt32();
								}
							}
						}
					}

					// reads the posting employee from the database
					const string qryFmt = @"SELECT TOP 1 [EmployeeOrUser] FROM [TransactionsJournal] WHERE [csl_Company] = {0} AND [JournalID] = {1}";
					// Both values are numbers formatted into the query text. The query returns the
					// employee who owns the journal, so the postings are saved by that employee
					// and not by the person editing.
					string query = string.Format(qryFmt, AppVars.ThisTpApp.CurrentTpCompany.Number, journalId);
					var result = cslWsHelper.
						GetScalarValue(query, ref error);
					if (error)
						return (false);

					// Convert.ToInt16 throws if the stored employee number is outside the Int16
					// range.
					Employee postedemployee = new Employee { Number = Convert.ToInt16(result) };
					if (postedemployee.GetData(Employee.DataRetrievalFields.EmployeeNumber))
					{
						// If the owning employee cannot be loaded, nothing is saved and false is
						// returned.
						return postedemployee.SaveAdhocPostings(LiveTransaction.TransSourceEnum.Timesheet, gridData, journalId);
					}

					return (false);
					#endregion
					
				case "Stopwatch":
					return AppVars.ThisTpApp.CurrentEmployee.SaveStopwatch(gridData);

				case "PeriodVals":
				case "PeriodVals_NominalLedger":
					#region Period Values
					// A null DataSet or an empty first table counts as success. Otherwise the main
					// code is taken from the first row, so all rows are treated as belonging to
					// that one main code.
					if (gridData == null)
						return true;
					
					// Check if the record is empty
					if (gridData.Tables[0].Rows.Count == 0)
						return true;
                                                            // save SLPV
                    string cr_MainCode;
						cr_MainCode = gridData.Tables[0].Rows[0]["MainCode"].ToString();
						MainCodeBase mainCode = new MainCodeBase() { Code = cr_MainCode};
						switch (dataViewId)
						{
							case "PeriodVals":
								return mainCode.SavePeriodValues(gridData);
							
							case "PeriodVals_NominalLedger": // Nominal Ledger
								return mainCode.SavePeriodValues_NominalLedger(gridData);
						}
						#endregion
						break;

				case "DTV_Transactions_ByCashLedger":
					
					// A null DataSet counts as success. Otherwise the cash ledger save uses a
					// fresh MainCodeBase with no code set.
					if (gridData == null)
						return true;
						MainCodeBase bankMainCode = new MainCodeBase();
						return bankMainCode.SaveCashLedger(gridData);						

			}
			return false;
		}

		protected void DataView_ValidateDelete_Shared(string dataViewId, string keyFieldData, ref cslErrorCollection validationErrors, ref bool errors)
		{
			// Only nominal ledger deletions are checked, and every failed check adds an error to
			// validationErrors. A control-account match does not stop the balance check. A
			// non-zero balance returns early, which avoids repeating the same message from the
			// transaction check.
			if (dataViewId == "DTV_NominalLedger")
            {
				// Check if the nominal code is control account for PL, sales, purchase, Tax, cost
				if (keyFieldData == AppVars.ThisTpApp.CurrentTpCompany.SalesControl
					|| keyFieldData == AppVars.ThisTpApp.CurrentTpCompany.PurchaseControl
					|| keyFieldData == AppVars.ThisTpApp.CurrentTpCompany.TaxControl
					|| keyFieldData == AppVars.ThisTpApp.CurrentTpCompany.CostControl
					|| keyFieldData == AppVars.ThisTpApp.CurrentTpCompany.NominalPlControl)
				{
						validationErrors.Add("This Nominal Code is a control account for sub-legder, so it cannot be deleted.");
				}
				
				// Check Balance and BF are zero
				DataSet getDetails = TallyProCommon.Models.Accounting.GetSingleNominalAccountDetails(keyFieldData, ref errors);
				// The balance values are read from the first row, so a table with no rows would
				// throw. The same test appears in DataForm_Validate_Shared for type changes.
				if(getDetails?.Tables[0] != null)
				{
					decimal balance = Convert.ToDecimal(getDetails.Tables[0].Rows[0]["Balance"]);
					decimal balanceBF = Convert.ToDecimal(getDetails.Tables[0].Rows[0]["BalanceBF"]);
					if (balance != 0 | balanceBF != 0)
					{
						validationErrors.Add("Transactions exists on Nominal Code, deletion not allowed.");
						return;
					}
				}

				// check if it is used in Transactions
				bool error = false;
				// This is a separate check for postings against the code, made through the
				// tNomCode field, so a zero balance alone does not permit the delete.
				if (TpApp.TransactionPosted(keyFieldData, "tNomCode", ref error))
				{
					validationErrors.Add("Transactions exists on Nominal Code, deletion not allowed.");
				}
			}
		}

		protected void DataForm_InitialiseLayout_Shared(ref cslDataForm dataFormInst)
		{
			switch (dataFormInst.ID)
			{
				case "DTF_Job":
					#region Job
					// Applies company input masks to Code controls only when a mask is configured.
					// With no mask, the control keeps its own.
					if (!string.IsNullOrEmpty(AppVars.ThisTpApp.CurrentTpCompany.JobInputMask))
					{
						dataFormInst.GetControl("Code").InputMask = AppVars.ThisTpApp.CurrentTpCompany.JobInputMask;
					}
					break;
					#endregion
				case "DTF_Client":
				case "DTF_Client_Zenlator":
					#region Client
					if (!string.IsNullOrEmpty(AppVars.ThisTpApp.CurrentTpCompany.ClientInputMask))
					{
						dataFormInst.GetControl("Code").InputMask = AppVars.ThisTpApp.CurrentTpCompany.ClientInputMask;
					}
					break;
					#endregion
				case "DefaultCode":
				case "DefaultCode_WithLimitedAccess":
					#region Sub Code
					if (!string.IsNullOrEmpty(AppVars.ThisTpApp.CurrentTpCompany.SubCodeInputMask))
					{
						dataFormInst.GetControl("Code").InputMask = AppVars.ThisTpApp.CurrentTpCompany.SubCodeInputMask;
					}
					break;
					#endregion
				case "DTF_Employee":
				case "DTF_Employee_280":
					// A new employee can only be linked to a user who is not already an employee.
					// Editing an existing employee uses the full user lookup.
					dataFormInst.GetControl("UserNumber").LookupId = dataFormInst.IsAddNew ? "Users_NotEmp_Lk" : "csl_Users_Lk";
					break;
				case "TsPast":
					#region Posting Details
					// Loads the posting being edited. If the load fails, the form keeps its
					// default layout.
					LiveTransaction livePosting = new LiveTransaction { Id = dataFormInst.KeyFieldData };
					if (!livePosting.GetData())
					{
						return;
					}
					#region Prepare some Flags

					// Timesheet postings leave hours and work type editable. Other sources may
					// turn either flag off below.
					bool flag_tValue5 = true;
					bool flag_tText3 = true;

					if (livePosting.Source != LiveTransaction.TransSourceEnum.Timesheet)
					{
						// Hours can be edited on a non-timesheet posting only when it is an other
						// cost and the company posts hours to other costs.
						if (livePosting.Source != LiveTransaction.TransSourceEnum.OtherCost
											|| AppVars.ThisTpApp.CurrentTpCompany.PostHoursToOtherCosts == false)
						{
							flag_tValue5 = false;
						}

						// The work type is editable, and also required, when work types replace
						// sub codes, or when an other-cost posting is allowed to carry work types.
						if (AppVars.ThisTpApp.CurrentTpCompany.SubCodeUsage != TpCompany.SubCodesUsageEnum.WorkTypesUsed
							&& (livePosting.Source != LiveTransaction.TransSourceEnum.OtherCost
							|| !AppVars.ThisTpApp.CurrentTpCompany.UseWorkTypes
							|| !AppVars.ThisTpApp.CurrentTpCompany.AllowWorkTypesInOtherCosts))
						{
							flag_tText3 = false;
						}
					}
					#endregion

					//Disable hours field
					if (dataFormInst.ContainsControl("tValue5"))
					{
						// The ContainsControl checks let form layouts that lack these fields still
						// open.
						dataFormInst.GetControl("tValue5").Enabled = flag_tValue5;
					}	

					//Work Type Field
					if(dataFormInst.ContainsControl("tText3"))
					{
						dataFormInst.GetControl("tText3").Enabled = flag_tText3;
						dataFormInst.GetControl("tText3").IsRequired = flag_tText3;
					}

					//Consolidation transactions cannot be modified.
					if (livePosting.IsConsolidation || 
						livePosting.ConsolidationIndicator == (int)CslConsolidation.ConsolidationTypeEnum.Closed
						|| livePosting.SourceText.ToUpper().Equals("CW", StringComparison.OrdinalIgnoreCase) /*client WIP*/)
					{
						// The raised update level, together with cleared update roles, is meant to
						// make the form read-only.
						dataFormInst.UpdateLevel = 99;
						#region Try force read only access level
						if (dataFormInst.UpdateRoles != null)
						{
							// if this is set, the above will have no effect
							dataFormInst.UpdateRoles = null;

						}
						#endregion
					}
					#endregion
					break;

				case "NewUserEmpWiz":
					// The wizard form is built with the shared password handling.
					cslApplication.BuildDataFormWithPassword(dataFormInst);
					break;
			}
		}
	

		/// <summary>
		/// Adds one message per failed rule to validationErrors. After the switch, every form with
		/// a Code control is also checked for apostrophes. The two early returns, for a duplicate
		/// wizard log code and for a nominal balance, skip that final check.
		/// </summary>
		protected void DataForm_Validate_Shared(ref cslDataForm dataFormInst, ref cslErrorCollection validationErrors, ref bool errors)
		{
			switch (dataFormInst.ID)
			{
				#region Employee Wizard
				case "NewUserEmpWiz":
					#region Validate User Details
					{
						string proposedLogCode;
						proposedLogCode = dataFormInst.GetControl("LogCode").Value;

						Int32 userNumberKeyField = 0;
						// Key 0 checks the log code against all users. The "{error}" result and a
						// non-empty result add the same message. Only a found duplicate stops the
						// remaining checks.
						string checkExists = TpUser.CodeExists(proposedLogCode, userNumberKeyField);
						if(checkExists.ToLower().Equals("{error}", StringComparison.OrdinalIgnoreCase))
						{
							validationErrors.Add(cslErrorMsg.CodeExists(AppVars.ThisApp.TranslateText("{UserCode}")));
						}
						else if (!string.IsNullOrEmpty(checkExists))
						{
							validationErrors.Add(cslErrorMsg.CodeExists(AppVars.ThisApp.TranslateText("{UserCode}")));
							return;
						}

						//Length checks
						if (dataFormInst.GetControl("LogCode").Value.Length > 15)
						{
							validationErrors.Add(dataFormInst.GetControl("LogCode").LabelText + " : Must be 15 characters or less");
						}
						if (dataFormInst.GetControl("FirstName").Value.Length > 35)
						{
							validationErrors.Add(dataFormInst.GetControl("FirstName").LabelText + " : Must be 35 characters or less");
						}
						if (dataFormInst.GetControl("LastName").Value.Length > 35)
						{
							validationErrors.Add(dataFormInst.GetControl("LastName").LabelText + " : Must be 35 characters or less");
						}
						if (dataFormInst.GetControl("Password").Value.Length > 128)
						{
							validationErrors.Add(dataFormInst.GetControl("Password").LabelText + " : Must be 128 characters or less");
						}
						if (dataFormInst.GetControl("EMail").Value.Length > 75)
						{
							validationErrors.Add(dataFormInst.GetControl("EMail").LabelText + " : Must be 75 characters or less");
						}
						if (dataFormInst.GetControl("Initials").Value.Length > 3)
						{
							validationErrors.Add(dataFormInst.GetControl("Initials").LabelText + " : Must be 3 characters or less");
						}

						// Password validation
						string passwordValue = dataFormInst.GetControl("Password").Value;
						// The password is captured before this shared validation and restored
						// afterwards, so whatever the call does to the control's value, the typed
						// password is what gets saved.
						cslApplication.ValidateDataFormWithPassword(dataFormInst, validationErrors);
						dataFormInst.GetControl("Password").Value = passwordValue;
						dataFormInst.TestExistsField = null;
					}
					#endregion
					break;
				#endregion

				case "SpecificCode":
				case "SpecificCode_280":
					#region Specific Code validation
					// on Add New, check if it is already exists for the same main code
					if (dataFormInst.IsAddNew)
					{
						string proposedValueCode = dataFormInst.GetControl("Code").Value;
						// A duplicate is flagged only within the same MainCode, taken from the
						// form's static values, and only when the lookup itself did not fail.
						if (!string.IsNullOrEmpty(proposedValueCode) && CostSpecific.CodeExists(Convert.ToString(dataFormInst.StaticValues["MainCode"]), proposedValueCode, ref errors) && !errors)
						{
							validationErrors.Add(cslErrorMsg.CodeExists(dataFormInst.GetControl("Code").LabelText));
						}
					}
					if (dataFormInst.ContainsControl("Restricted") && dataFormInst.ContainsControl("Code"))
					{
						// Ticking Restricted requires a Department to restrict by. The same rule
						// is repeated for work types and default codes.
						if (dataFormInst.GetControl("Restricted").Value.Equals(true.ToString(), StringComparison.OrdinalIgnoreCase) && string.IsNullOrEmpty(dataFormInst.GetControl("Department").Value))
						{
							validationErrors.Add("Please select a " + dataFormInst.GetControl("Department").LabelText + " to restrict by.");
						}
					}
					break;
					#endregion
				case "WorkType":
					if (dataFormInst.ContainsControl("Restricted") && dataFormInst.ContainsControl("Department"))
					{
						if (dataFormInst.GetControl("Restricted").Value.Equals(true.ToString(), StringComparison.OrdinalIgnoreCase) && string.IsNullOrEmpty(dataFormInst.GetControl("Department").Value))
						{
							validationErrors.Add("Please select a " + dataFormInst.GetControl("Department").LabelText + " to restrict by.");
						}
					}
					break;
				case "DTF_NominalLedger":
					#region Validations for Nominal Ledger Account

					// check the nominal code contains alphabets, numbers or dot only
					if (dataFormInst.ContainsControl("Code"))
					{
						// As a pattern, this needs at least two characters that start and end with
						// a letter or digit, with dots allowed only inside. "4000.10" passes,
						// while ".40" and a single "A" fail.
						string checkCode = "^[a-zA-Z0-9][.a-zA-Z0-9]*[a-zA-Z0-9]$";
						if (TpApp.IsValidCode(dataFormInst.GetControl("Code").Value, checkCode) == false)
						{
							validationErrors.Add("Invalid characters in Code field." + Environment.NewLine + "Only acceptable special character is: dot/point/fullstop");
						}
					}

					// check nominal code type
					if (dataFormInst.ContainsControl("Type") && !dataFormInst.IsAddNew && dataFormInst.GetControl("Type").ValueChanged)
					{
						// Check Balance and BF are zero
						DataSet getDetails = TallyProCommon.Models.Accounting.GetSingleNominalAccountDetails(dataFormInst.GetControl("Code").Value, ref errors);
						// Changing the type of an existing code is refused if it has a balance or
						// has been used in a transaction, which is the same rule as for deleting a
						// code.
						if (getDetails?.Tables[0] != null)
						{
							decimal balance = Convert.ToDecimal(getDetails.Tables[0].Rows[0]["Balance"]);
							decimal balanceBF = Convert.ToDecimal(getDetails.Tables[0].Rows[0]["BalanceBF"]);
							if (balance != 0 | balanceBF != 0)
							{
								validationErrors.Add("Transactions exists on Nominal Code, changes not allowed.");
								return;
							}
						}


						bool flag_Error = false;
						if (TpApp.TransactionPosted(dataFormInst.GetControl("Code").Value, "tNomCode", ref flag_Error))
						{
							validationErrors.Add("This Code was used in a transaction, so the Type cannot be changed");
						}
					}
					#endregion
					break;
				case "DefaultCode":
				case "DefaultCode_WithLimitedAccess":
					#region Sub Code validation
					// on Add New, check if it is already exists
					if (dataFormInst.IsAddNew)
					{
						string proposedValueCode = dataFormInst.GetControl("Code").Value;
						if (!string.IsNullOrEmpty(proposedValueCode))
						{
							// Default codes must be unique across every client or job. The error
							// names the client or job that already holds the code, using the
							// Professional/Client or Job wording.
							string existingRecord = CostSpecific.CodeExists(proposedValueCode, ref errors);
							if (!string.IsNullOrEmpty(existingRecord) && !errors)
							{
								string clientOrJob = Convert.ToString(AppVars.ThisTpApp.CurrentTpCompany.CostingType == TpCompany.CostingTypes.Professional ? AppVars.ThisApp.TranslateText("{Client}") : AppVars.ThisApp.TranslateText("{Job}"));
								validationErrors.Add(AppVars.ThisApp.TranslateText("{Code}") + " must be unique. " + clientOrJob + ": " + existingRecord + " contains an existing record using this " + AppVars.ThisApp.TranslateText("{Code}") + ".");
							}
						}
					}
					// Check if a Department is required because there has been a change
					// in the restriction setting
					if (dataFormInst.ContainsControl("Restricted") && dataFormInst.ContainsControl("Code"))
					{
						if (dataFormInst.GetControl("Restricted").Value.Equals(true.ToString(), StringComparison.OrdinalIgnoreCase) && string.IsNullOrEmpty(dataFormInst.GetControl("Department").Value))
						{
							validationErrors.Add("Please select a " + dataFormInst.GetControl("Department").LabelText + " to restrict by.");
						}
					}
					break;
					#endregion
				case "csl_Cfg_System":
					#region Input masks
					string strInputMask = "";
					// Checks each of the three mask setting controls, when present and filled in,
					// against that control's maximum length.
					for (byte i = 0; i <= 2; i++)
					{
						switch (i)
						{
							case 0:
								strInputMask = "SLCM";
								break;
							case 1:
								strInputMask = "CLCM";
								break;
							case 2:
								strInputMask = "CLSM";
								break;
						}
						if (dataFormInst.ContainsControl(strInputMask))
						{
							cslDataFormControl colControl = dataFormInst.GetControl(strInputMask);
							if (!string.IsNullOrEmpty(colControl.Value))
							{
								if (!TestInputMask(colControl.Value, colControl.MaxLength))
								{
									validationErrors.Add(cslErrorMsg.Invalid(colControl.LabelTextResolved));
								}
							}
						}
					}
					#endregion

					#region Current Period - Check if current Period matches with the selected year in system config
					if (dataFormInst.ContainsControl("ZPCP") & dataFormInst.ContainsControl("ZPCY"))
					{
						cslDataFormControl colCountrol_CCP = dataFormInst.GetControl("ZPCP");
						cslDataFormControl colControl_ZPCY = dataFormInst.GetControl("ZPCY");
						if (colCountrol_CCP.ValueChanged || colControl_ZPCY.ValueChanged)
						{
							bool flag_found = false;
							// byte.Parse throws if the year value is not a whole number from 0 to
							// 255. The period is compared as text with the first column of each
							// period-end row.
							DataTable periodEnds = TpApp.GetPeriodEnds(byte.Parse(colControl_ZPCY.Value));
							if (colCountrol_CCP.Value != null && periodEnds != null)
							{
								foreach (DataRow dr in periodEnds.Rows)
								{
									if (Convert.ToString(dr[0]) == colCountrol_CCP.Value)
									{
										flag_found = true;
									}
								}
							}
							// With period ends available, the error quotes the first and last rows
							// as the valid range. With none, it says so. A null table adds no
							// error.
							if (!flag_found && periodEnds != null && periodEnds.Rows.Count > 0)
							{
								validationErrors.Add("Selected 'Current Period' is not valid." + Environment.NewLine + "Period should be between " + periodEnds.Rows[0][0] + " and " + periodEnds.Rows[periodEnds.Rows.Count - 1][0] + " for Current Year: " + colControl_ZPCY.Value);
							}
							else if (!flag_found && periodEnds != null)
							{
								validationErrors.Add("Selected 'Current Period' is not valid." + Environment.NewLine + "No period ends found for Current Year: " + colControl_ZPCY.Value);
							}
						}
					}
					#endregion
					break;

				case "csl_User":
				case "csl_User_WithLowerAccessLevel":
                    try
                    {
						#region Validation for code duplication check
						// check if the code is unique or not
						if(!dataFormInst.IsAddNew)
						{
						string proposedLogCode;
						proposedLogCode = dataFormInst.GetControl("LogCode").Value;
						Int32 userNumberKeyField = 0;
						// Uniqueness is only checked when editing, with the user's own number as
						// the key. A key that does not parse skips the check. Any exception in
						// this block is discarded, so the form still validates.
						if (Int32.TryParse(dataFormInst.KeyFieldData, out userNumberKeyField))
						{
							string checkExists = TpUser.CodeExists(proposedLogCode, userNumberKeyField);
							if (checkExists.ToLower().Equals("{error}", StringComparison.OrdinalIgnoreCase))
							{
								validationErrors.Add(cslErrorMsg.CodeExists(AppVars.ThisApp.TranslateText("{UserCode}")));
							}
							else if (!string.IsNullOrEmpty(checkExists))
							{
								validationErrors.Add(cslErrorMsg.CodeExists(AppVars.ThisApp.TranslateText("{UserCode}")));
							}
						}
					    }
						#endregion
                    }
                    catch (Exception)
                    {
						// pass it
                    }
					
					break;
				}

			// Check code contains single quote or not
			if(dataFormInst.ContainsControl("Code"))
			{
				// Runs for any form with a Code control, after the form-specific checks.
				if (dataFormInst.GetControl("Code").Value.Contains("'") == true)
				{
					validationErrors.Add("Apostrophes/Single Quotes are not acceptable in Code field.");
				}
			}
		}
		

		protected void DataForm_AfterSave_Shared(ref cslDataForm dataFormInst)
		{
			// Only configuration forms trigger a reload, so later reads of company data and the
			// client configuration reflect the saved settings.
			if (dataFormInst.Type == cslDataForm.DataFormTypes.Config)
			{
				// Refresh AppVars
				TpApp.RefreshTallyProData();
				AppVars.ThisApp.UpdateClientAppConfigData();
			}
		}
	}
	}
