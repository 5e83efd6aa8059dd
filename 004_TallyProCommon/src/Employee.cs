/*
 * Loads one employee record and runs that employee's timesheet, expense-claim, favourites and
 * stopwatch workflows. Most public methods branch on cslAppVars.CalledFrom. The Live branch
 * serialises this object with ToXml and forwards the call to the TpWs web service. The Server
 * branch runs SQL through the inherited dc connection, and other origins mostly get false, null or
 * zero. Server methods read state that GetData fills in (Number, TimesheetStart, Rates, CostRate,
 * posting units and authority user numbers), so GetData must run first. Submissions build
 * LiveTransaction arrays, validate them, then either refer them to a posting manager or post them
 * and send notifications.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net.Mail;
using System.Windows.Forms;
using fenmeVex;
using Microsoft.VisualBasic;
using TallyProCommon.Classes;
using TallyProCommon.Classes.BusinessLogic.QUARIZO;
using TallyProCommon.Services;
using Tools;
using Tools.CslCore;
using Tools.CslCore.Extensions;
using Tools.DataIO;
using Tools.FileIO;


namespace TallyProCommon
{
	/// <summary>
	/// Business object for one employee; the dc connection and the RecordFound flag used throughout
	/// are not declared here and come from cslBoBase.
	/// </summary>
	public class Employee : cslBoBase
	{
		#region Constructors

		public Employee()
		{
		}

		/// <summary>
		/// Hands the data connection to the base class; every Server-branch query in this class
		/// runs through dc, so server-side instances need it.
		/// </summary>
		public Employee(cslData dc)
			: base(dc)
		{
		}

		#endregion


		#region Enums

		/// <summary>
		/// Stored as a byte in the Status column: ChangeStatus writes it, and the server query in
		/// GetData only matches rows whose status is Live (0), so a Deleted (9) employee is not
		/// found.
		/// </summary>
		public enum LiveStatusEnum : byte
		{
			Live,
			Deleted = 9
		}

		/// <summary>
		/// Selects where PopulateWeeklyTimesheet_Server takes rows from: favourites joined to the
		/// ledger tables, a stored procedure over earlier postings, or the Resource scheduler
		/// transfer.
		/// </summary>
		public enum PopulateTimesheetTypes : byte
		{
			MyJobs,
			PreviousPostings,
			Scheduler
		}

		/// <summary>
		/// Selects the key GetData looks up by, Number or UserNumber; the other key is then
		/// overwritten from the loaded row.
		/// </summary>
		public enum DataRetrievalFields : byte
		{
			EmployeeNumber,
			UserNumber
		}

		#endregion


		#region Properties

		/// <summary>
		/// Employee key within the company; most queries in this class filter on it together with
		/// dc.CompanyNumber.
		/// </summary>
		public short Number { get; set; }
		public string FullName { get; set; }
		public string Department { get; set; }
		/// <summary>
		/// Set to a default DateTime, with an empty string form, when no last timesheet is stored;
		/// the string form is what GetTsStartDate parses to derive TimesheetStart.
		/// </summary>
		public DateTime LastTimesheet { get; set; }
		public string LastTimesheetString { get; set; }
		/// <summary>
		/// Monday that opens the week being edited, derived in GetData; weekly reads, saves,
		/// populates, submissions and stopwatch checks all key on this date, so it must be loaded
		/// before those calls.
		/// </summary>
		public DateTime TimesheetStart { get; set; }
		public string TimesheetStartString { get; set; }
		/// <summary>
		/// Application user linked to this employee, 0 when none; compared with the session user
		/// for own-employee checks and used as the recipient of approval and rejection emails.
		/// </summary>
		public short UserNumber { get; set; }
		/// <summary>
		/// Weekly minimum hours for submission; when 0, ValidateWeeklyTimesheet falls back to the
		/// company default, and when both are 0 there is no minimum.
		/// </summary>
		public decimal MinimumHours { get; set; }
		/// <summary>
		/// Passed on to the scheduler transfer when a week is populated from the Scheduler source.
		/// </summary>
		public decimal StandardHours { get; set; }
		public decimal MileageRate { get; set; }
		public DateTime StopwatchDate { get; set; }
		public string StopwatchDateString { get; set; }
		/// <summary>
		/// When true and a stopwatch date is set, CheckStopwatchDate leaves existing entries alone
		/// unless it is called with bypassValidation.
		/// </summary>
		public bool HasStopwatchPostings { get; set; }
		public string Initials { get; set; }
		/// <summary>
		/// Company posting units, replaced by the employee's PostingOverride1 value when that
		/// column is set; AsHoursAndMinutes makes submissions read hour values like 7.30 as 7 hours
		/// 30 minutes.
		/// </summary>
		public TpCompany.TimePostingUnitsEnum EmployeeTimePostingUnits { get; set; }

		/// <summary>
		/// User numbers of the timesheet and expense approvers; submission for approval overwrites
		/// them with the manager chosen at submission time.
		/// </summary>
		public short PostingAuthority { get; set; }
		public short ExpenseAuthority { get; set; }

		/// <summary>
		/// True when a posting authority user is recorded, that is, when the number is not 0.
		/// </summary>
		public bool HasPostingAuthority => Convert.ToBoolean(PostingAuthority != 0);
		public bool HasExpensePostingAuthority => Convert.ToBoolean(ExpenseAuthority != 0);
		/// <summary>
		/// Charge rates by band, so Rates[band - 1] prices a posting of band 1 to 5. With the
		/// company's advanced rate calculator on, GetData replaces it with a one-element array
		/// holding GetAdvancedRate, and only Rates[0] exists.
		/// </summary>
		public decimal[] Rates { get; set; } = new decimal[5];
		/// <summary>
		/// Hourly cost: for most timesheet postings the cost price is hours × CostRate, whatever
		/// the charge.
		/// </summary>
		public decimal CostRate { get; set; }
		/// <summary>
		/// Semicolon-separated address lists; EmailsAsArrayList splits them and drops empty entries
		/// before they are added to outgoing emails.
		/// </summary>
		public string PostingAuthorityFurtherEmails { get; set; }
		public string TimesheetSubmissionNotificationEmails { get; set; }
		/// <summary>
		/// Null when not stored; compared with posting dates only when the company setting
		/// PostingValidateEmployeeDates is on.
		/// </summary>
		public DateTime? LeaveDate { get; set; }
		public DateTime? HireDate { get; set; }
		#endregion


		#region Private Fields

		/// <summary>
		/// Filled from the Email column by the server branch of GetData.
		/// </summary>
		private string _email;

		#endregion


		#region Common methods - Get

		/// <summary>
		/// Fills this object for the key chosen by byField and returns false on a service or
		/// database error, an empty reply, or no Live-status row. Live fetches the serialised
		/// employee from TpWs, deserialises it and copies it onto this instance. Server reads
		/// Employees_V, loads the company to choose the rate scheme and posting units, applies the
		/// employee's posting-unit override, and derives TimesheetStart. Blank date columns reset
		/// LastTimesheet and StopwatchDate to default, while LeaveDate and HireDate keep whatever
		/// they held before.
		/// </summary>
		public bool GetData(DataRetrievalFields byField = DataRetrievalFields.EmployeeNumber)
		{
			bool errors = false;

			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					string empSerialised = byField == DataRetrievalFields.EmployeeNumber ? TpWs.GetEmployee(Number, ref errors) : TpWs.GetEmployeeByUserNumber(UserNumber, ref errors);

					if (errors)
						return false;

					if (string.IsNullOrEmpty(empSerialised))
						return false;

					Employee retrievedEmployee = FromXml(empSerialised);
					if (!retrievedEmployee.RecordFound)
						return false;

					// CopyObject takes its target by ref as object, so this is placed in an object
					// local first.
					object instance = this;
					CslGeneral.CopyObject(retrievedEmployee, ref instance);

					return true;

				case cslEnum.CallOriginEnum.Server:
					// The {0} placeholder is left for the key filter, filled by string.Format
					// below; the Status test keeps deleted employees out.
					string sql = "SELECT TOP 1 Number, FullName, Initials, JobLevelDepartmentCode, Department, LastTimeSheet, UserNumber, MinHours, StdHours, HireDate, LeaveDate, Rate1, Rate2, Rate3, Rate4, Rate5, HasStopwatchPostings, StopwatchDate, "
						+ "Status, PostingAuthority, Email, CostRate, PostingAuthorityFurtherEmails, TimesheetSubmissionNotificationEmails, ExpenseAuthority, MileageRate FROM Employees_V "
						+ "WHERE csl_Company = " + dc.CompanyNumber + " AND {0} AND Status = " + (byte)LiveStatusEnum.Live;

					switch (byField)
					{
						case DataRetrievalFields.EmployeeNumber:
							sql = string.Format(sql, "Number = " + Number);
							break;
						case DataRetrievalFields.UserNumber:
							sql = string.Format(sql, "UserNumber = " + UserNumber);
							break;
					}

					// A null result means no matching row, which is reported as not found rather
					// than as an error.
					Hashtable data = dc.GetNameValueHashtable(sql, ref errors);
					if (errors)
						return false;

					if (data == null)
						return false;

					RecordFound = true;

					Number = Convert.ToInt16(data["Number"]);
					FullName = Convert.ToString(data["FullName"]);
					Initials = Convert.ToString(CslGeneral.NotNull(data["Initials"]));
					// For company number "788" the department comes from the job-level department
					// code column instead of Department.
					if (dc.CompanyNumber == "788")
						Department = Convert.ToString(data["JobLevelDepartmentCode"]);
					else
						Department = Convert.ToString(data["Department"]);

					if (!string.IsNullOrEmpty(Convert.ToString(data["LastTimeSheet"])))
					{
						// Parsed with the current culture; the long-month string written here is
						// what GetTsStartDate later parses back.
						LastTimesheet = DateTime.Parse(Convert.ToString(data["LastTimeSheet"]));
						LastTimesheetString = LastTimesheet.ToString("dd MMMM yyyy");
					}
					else
					{
						LastTimesheet = new DateTime();
						LastTimesheetString = "";
					}

					if (!string.IsNullOrEmpty(Convert.ToString(data["LeaveDate"])))
					{
						LeaveDate = DateTime.Parse(Convert.ToString(data["LeaveDate"]));
					}
					if (!string.IsNullOrEmpty(Convert.ToString(data["HireDate"])))
					{
						HireDate = DateTime.Parse(Convert.ToString(data["HireDate"]));
					}

					UserNumber = Convert.ToInt16(CslGeneral.NotNull(data["UserNumber"], CslGeneral.DataTypes.Numeric));
					MinimumHours = Convert.ToDecimal(CslGeneral.NotNull(data["MinHours"], CslGeneral.DataTypes.Numeric));
					StandardHours = Convert.ToDecimal(CslGeneral.NotNull(data["StdHours"], CslGeneral.DataTypes.Numeric));

					HasStopwatchPostings = CslGeneral.GetBoolean(data["HasStopwatchPostings"]);

					if (!string.IsNullOrEmpty(Convert.ToString(data["StopwatchDate"])))
					{
						StopwatchDate = DateTime.Parse(Convert.ToString(data["StopwatchDate"]));
						StopwatchDateString = StopwatchDate.ToString("dd MMMM yyyy");
					}
					else
					{
						StopwatchDate = new DateTime();
						StopwatchDateString = "";
					}

					PostingAuthority = Convert.ToInt16(CslGeneral.NotNull(data["PostingAuthority"], CslGeneral.DataTypes.Numeric));
					ExpenseAuthority = Convert.ToInt16(CslGeneral.NotNull(data["ExpenseAuthority"], CslGeneral.DataTypes.Numeric));

					_email = Convert.ToString(data["Email"]);

					// Rates and posting units come from the company settings; if the company fails
					// to load, Rates keeps its previous content and the units keep their previous
					// value.
					TpCompany thisTpCompany = new TpCompany(dc) { Number = Convert.ToInt16(dc.CompanyNumber) };

					if (thisTpCompany.GetData())
					{
						EmployeeTimePostingUnits = thisTpCompany.TimePostingUnits;
						if (thisTpCompany.AdvancedEmployeeRateCalculator)
							Rates = new decimal[] { GetAdvancedRate() };
						else
						{
							Rates = new Decimal[5];
							// Columns Rate1..Rate5 land in Rates[0]..Rates[4], each read through
							// NotNull with a default of 0.
							for (byte n = 1; n <= 5; n++)
							{
								Rates[n - 1] = Convert.ToDecimal(CslGeneral.NotNull(data["Rate" + n], CslGeneral.DataTypes.Numeric, 0));
							}
						}

					}

					//check for employee override 
					sql = "SELECT TOP 1 PostingOverride1 FROM Employees WHERE csl_Company = " + CslData.MakeInteger(dc.CompanyNumber) + " " +
						  string.Format("AND Number = {0}", Number);
					// The override is read from the Employees table, not the view; any non-empty
					// value is cast to the units enum and replaces the company setting.
					object empPostingOverride = this.dc.GetScalarValue(sql, ref errors);
					if (errors)
						return false;

					if (empPostingOverride != null && !string.IsNullOrEmpty(empPostingOverride.ToString()))
						EmployeeTimePostingUnits = (TpCompany.TimePostingUnitsEnum)(byte)Convert.ToInt32(empPostingOverride);

					CostRate = Convert.ToDecimal(CslGeneral.NotNull(data["CostRate"], CslGeneral.DataTypes.Numeric, 0));
					MileageRate = Convert.ToDecimal(CslGeneral.NotNull(data["MileageRate"], CslGeneral.DataTypes.Numeric, 0));
					// Runs after LastTimesheetString is set, so the start date follows the freshly
					// loaded last timesheet.
					TimesheetStart = GetTsStartDate(LastTimesheetString);
					TimesheetStartString = TimesheetStart.ToString("dd MMMM yyyy");

					PostingAuthorityFurtherEmails = Convert.ToString(data["PostingAuthorityFurtherEmails"]);
					TimesheetSubmissionNotificationEmails = Convert.ToString(data["TimesheetSubmissionNotificationEmails"]);

					return true;
				default:
					return false;
			}
		}

		#endregion


		#region Common methods - Data

		/// <summary>
		/// Fixed list of mail-merge fields in three groups (Company, Employees, Static), each given
		/// as group, field, display label and, for address lines, a true flag; the list is sorted
		/// before return using the MergeField type's own ordering.
		/// </summary>
		public static List<cslDocument.MergeField> GetMergeFields()
		{
			List<cslDocument.MergeField> list = new List<cslDocument.MergeField>()
			{
				new cslDocument.MergeField("Company", "Name", "Name"),
				new cslDocument.MergeField("Company", "Address1", "Address 1", true),
				new cslDocument.MergeField("Company", "Address2", "Address 2", true),
				new cslDocument.MergeField("Company", "Address3", "Address 3", true),
				new cslDocument.MergeField("Company", "PostTown", "Post Town", true),
				new cslDocument.MergeField("Company", "County", "County", true),
				new cslDocument.MergeField("Company", "PostCode", "Postcode", true),
				new cslDocument.MergeField("Company", "Country", "Country", true),
				new cslDocument.MergeField("Company", "Telephone", "Telephone"),
				new cslDocument.MergeField("Company", "Fax", "Fax"),
				new cslDocument.MergeField("Company", "Email", "Email"),

				new cslDocument.MergeField("Employees", "Number", "Number"),
				new cslDocument.MergeField("Employees", "Initials", "Initials"),
				new cslDocument.MergeField("Employees", "FirstName", "FirstName"),
				new cslDocument.MergeField("Employees", "OtherNames", "OtherNames"),
				new cslDocument.MergeField("Employees", "LastName", "LastName"),
				new cslDocument.MergeField("Employees", "Email", "Email"),
				new cslDocument.MergeField("Employees", "Telephone", "Telephone"),
				new cslDocument.MergeField("Employees", "Fax", "Fax"),
				new cslDocument.MergeField("Employees", "Address1", "Address1", true),
				new cslDocument.MergeField("Employees", "Address2", "Address2", true),
				new cslDocument.MergeField("Employees", "Address3", "Address3", true),
				new cslDocument.MergeField("Employees", "PostTown", "PostTown", true),
				new cslDocument.MergeField("Employees", "County", "County", true),
				new cslDocument.MergeField("Employees", "Postcode", "Postcode", true),
				new cslDocument.MergeField("Employees", "Country", "Country", true),
				new cslDocument.MergeField("Employees", "LastTimeSheet", "Last Time Sheet"),

				new cslDocument.MergeField("Static", "Today", "Today Date"),
				new cslDocument.MergeField("Static", "UserFirstName", "User First Name"),
				new cslDocument.MergeField("Static", "UserLastName", "User Last Name"),
				new cslDocument.MergeField("Static", "UserName", "User Full Name")
			};

			list.Sort();

			return list;
		}

		/// <summary>
		/// Returns the whole Employees row for this Number as a DataSet for document merging,
		/// through the web service on Live and a direct query on Server.
		/// </summary>
		public DataSet GetMergeData(ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.GetEmployeeMergeData(ToXml(), ref errors);

				case cslEnum.CallOriginEnum.Server:
					string sql = "SELECT TOP 1 * FROM Employees WHERE csl_Company = " + dc.CompanyNumber + " " +
								 "AND Number = '" + Number + "'";
					return dc.GetDataSet(sql, ref errors);

				default:
					return null;
			}
		}

		/// <summary>
		/// Server only: reads the first value from AdvancedEmployeeRates_V for this employee and
		/// company, where SQL turns a null value into 0.01 and a missing row comes back as 0. A
		/// database error is logged and 0 returned; the Live branch throws NotImplementedException.
		/// </summary>
		public decimal GetAdvancedRate()
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					throw new NotImplementedException();
				case cslEnum.CallOriginEnum.Server:
					bool ex = false;
					var rateData = dc.GetScalarValue("SELECT TOP 1 CASE WHEN [Value] IS NULL THEN 0.01 ELSE [Value] END AS [Value] FROM [dbo].[AdvancedEmployeeRates_V] WHERE [Number] = " + CslData.MakeNum(Number) + " AND [csl_Company] = " + CslData.MakeNum(dc.CompanyNumber), ref ex);
					if (ex)
					{
						cslLogger.cslDatabase.LogError("An error occurred whilst trying to determine the employee's Advanced Rates");
					}
					else
					{
						return Convert.ToDecimal(CslGeneral.NotNull(rateData, CslGeneral.DataTypes.Numeric, 0));
					}

					break;
			}

			return decimal.Zero;
		}

		/// <summary>
		/// Rebuilds an Employee from the XML the web service returns; GetData's Live branch then
		/// copies that instance onto the current one.
		/// </summary>
		public static Employee FromXml(string serialisedXml)
		{
			return (Employee)CslXml.DeSerialiseFromXml(serialisedXml, typeof(Employee));
		}

		/// <summary>
		/// Returns the Monday that starts a timesheet week. Weekday with Monday first gives 1 to 7.
		/// With a last-timesheet date, adding 8 minus the weekday lands on the Monday after that
		/// week: a Wednesday (3) moves 5 days, a Sunday (7) moves 1. Without one, it takes the
		/// first of the current month and adds 1 minus its weekday, giving the Monday on or before
		/// it: a Thursday (4) moves back 3 days.
		/// </summary>
		private static DateTime GetTsStartDate(string lastTsDateString)
		{
			DateTime tsStart;
			byte i;
			if (!string.IsNullOrEmpty(lastTsDateString))
			{
				tsStart = Convert.ToDateTime(lastTsDateString);
				i = 8;
			}
			else
			{
				tsStart = DateTime.Parse(CslGeneral.GetFirstDayOfMonth(DateTime.Now));
				i = 1;
			}

			int tsWeekDay = DateAndTime.Weekday(tsStart, FirstDayOfWeek.Monday);
			tsStart = tsStart.AddDays(i - tsWeekDay);

			return tsStart;
		}

		/// <summary>
		/// Checks whether a user may be linked to an employee. On Live or AppWeb it asks the Web
		/// API when UseWebApi is set, otherwise runs the IsLinkedUserValid procedure for the
		/// current company and takes any returned text as the reason for refusal. The link is valid
		/// only when that message is blank; other origins throw NotImplementedException.
		/// </summary>
		public static bool IsLinkedUserValid(int employeeNumber, int userNumber, out string message, out bool errors)
		{
			errors = false;
			if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Live || cslAppVars.CalledFrom == cslEnum.CallOriginEnum.AppWeb)
			{
				if (cslAppVars.UseWebApi)
				{
					return TpWs.IsLinkedUserValid(employeeNumber, userNumber, out message, out errors);
				}

				message = CslGeneral.CNullString(cslWsHelper.GetScalarValue(String.Format("EXEC [dbo].[IsLinkedUserValid] {0}, {1}, {2} ", AppVars.ThisTpApp.CurrentTpCompany.Number, employeeNumber, userNumber), ref errors));

				return string.IsNullOrWhiteSpace(message);
			}

			throw new NotImplementedException();
		}

		#endregion


		#region Common methods - Favourites

		/// <summary>
		/// Overload that runs outside any caller transaction.
		/// </summary>
		public bool AddFavourite(string mainCode)
		{
			cslDataTransaction existingTrans = null;
			return AddFavourite(mainCode, ref existingTrans);
		}

		/// <summary>
		/// Adds mainCode to this employee's favourites. The IF NOT EXISTS guard turns a repeat call
		/// into a no-op instead of a duplicate row. A supplied trans makes the statement join it,
		/// leaving the commit to the caller; otherwise it runs directly. The Live branch ignores
		/// trans. A refused user throws from CheckFavouriteManagement instead of returning false.
		/// </summary>
		public bool AddFavourite(string mainCode, ref cslDataTransaction trans)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.AddFavourite(ToXml(), mainCode);

				case cslEnum.CallOriginEnum.Server:
					if (!CheckFavouriteManagement())
						return false;

					bool errors = false;

					string sql = "IF NOT EXISTS (SELECT TOP 1 * FROM Favourites WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " AND MainCode = " + CslData.MakeStr(mainCode) + ") " +
								 "INSERT INTO Favourites VALUES (" + dc.CompanyNumber + ", " + Number + ", " + CslData.MakeStr(mainCode) + ")";

					if (trans == null)
						dc.ExecuteSQLStatement(sql, ref errors);
					else
						trans.ExecuteSQLStatement(sql, ref errors);
					return !errors;
				default:
					return false;
			}
		}

		/// <summary>
		/// Throws unless the session user is the one linked to this employee.
		/// </summary>
		private void CheckIfCurrentUserIsCurrentEmployee()
		{
			if (!CurrentUserIsCurrentEmployee())
			{
				throw new EmployeeUserActionNotPermittedException();
			}
		}

		/// <summary>
		/// Compared as strings because dc.UserNumber is text while UserNumber is a short.
		/// </summary>
		private bool CurrentUserIsCurrentEmployee()
		{
			return dc.UserNumber == Convert.ToString(UserNumber);
		}

		/// <summary>
		/// Throws when CurrentUserCanPostForThisEmployee refuses; adminOverride only has an effect
		/// on the server for company "788".
		/// </summary>
		private void CheckIfCurrentUserCanPostForThisEmployee(bool adminOverride = false)
		{
			if (!CurrentUserCanPostForThisEmployee(adminOverride))
			{
				throw new EmployeeUserActionNotPermittedException();
			}
		}

		/// <summary>
		/// On the server, adminOverride for company "788" lets a session user in roles "9, 10"
		/// through at once; otherwise the session user must be this employee's posting authority,
		/// posting delegate, expense authority or linked user. Other origins query through
		/// cslWsHelper and accept the posting authority or posting manager. A refusal is logged and
		/// returns false.
		/// </summary>
		private bool CurrentUserCanPostForThisEmployee(bool adminOverride = false)
		{
			if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Server)
			{
				if (adminOverride && dc.CompanyNumber == "788")
				{
					cslUser user = new cslUser(Convert.ToInt16(dc.CompanyNumber), Convert.ToInt16(dc.UserNumber), dc) { IsMultiCompany = true };
					if (user.GetData())
					{
						if (user.IsInRoles("9, 10"))
						{
							return true;
						}
					}
					else
					{
						cslLogger.cslDatabase.LogError("Error checking if current user can post time for selected employee");
					}
				}

				string sql = "SELECT * " +
							 "FROM [Employees] " +
							 "WHERE ([PostingAuthority] = " + dc.UserNumber + " OR [PostingDelegate] = " + dc.UserNumber + " OR [UserNumber] = " + dc.UserNumber + "" +
							 " OR [ExpenseAuthority] = " + dc.UserNumber + ") " +
							 "AND [csl_Company] = " + dc.CompanyNumber + " " +
							 "AND [Number] = " + Number;

				bool errors = false;
				if (dc.GetExists(sql, ref errors))
				{
					return true;
				}

				dc.LogGeneralError("Unable to perform action. Session user is not a posting delegate or posting manager for the target employee.");
				return false;
			}

			bool dummyErrorFlag = false;
			if (cslWsHelper.GetExists("SELECT * " +
									  "FROM [Employees] " +
									  "WHERE ([PostingAuthority] = " + dc.UserNumber + " OR [PostingManager] = " + dc.UserNumber + ") " +
									  "AND [csl_Company] = " + dc.CompanyNumber + " " +
									  "AND [Number] = " + Number, ref dummyErrorFlag))
			{
				return true;
			}

			cslLogger.cslDatabase.LogError("Unable to perform action. Session user is not a posting delegate or posting manager for the target employee.");
			return false;
		}

		/// <summary>
		/// Overload without a caller transaction for the app-object keyed favourites.
		/// </summary>
		public bool AddFavouriteByAppObject(string code, string appObject)
		{
			cslDataTransaction existingTrans = null;
			return AddFavouriteByAppObject(code, appObject, ref existingTrans);
		}

		/// <summary>
		/// Like AddFavourite but keyed on code and appObject in FavouritesByAppObject; the guard
		/// tests all four key columns, so one code may be a favourite under several app objects.
		/// </summary>
		private bool AddFavouriteByAppObject(string code, string appObject, ref cslDataTransaction trans)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.AddFavouriteByAppObject(ToXml(), code, appObject);

				case cslEnum.CallOriginEnum.Server:
					if (!CheckFavouriteManagement())
						return false;

					bool errors = false;

					string sql = "IF Not EXISTS (SELECT TOP 1 * FROM FavouritesByAppObject WHERE csl_Company = " + dc.CompanyNumber + " And Employee = " + Number + " And Code = " + CslData.MakeStr(code) + " AND AppObject = " + CslData.MakeStr(appObject) + ") " +
								 "INSERT INTO FavouritesByAppObject VALUES (" + dc.CompanyNumber + ", " + Number + ", " + CslData.MakeStr(code) + ", " + CslData.MakeStr(appObject) + ")";

					if (trans == null)
						dc.ExecuteSQLStatement(sql, ref errors);
					else
						trans.ExecuteSQLStatement(sql, ref errors);
					return !errors;
				default:
					return false;
			}
		}

		/// <summary>
		/// Deletes only the matching favourite; removing one that is not there still returns true,
		/// since no error is raised.
		/// </summary>
		public bool RemoveFavourite(string mainCode)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.RemoveFavourite(ToXml(), mainCode);

				case cslEnum.CallOriginEnum.Server:
					if (!CheckFavouriteManagement())
						return false;

					bool errors = false;

					string sql = "DELETE FROM Favourites WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " AND MainCode = " + CslData.MakeStr(mainCode);

					dc.ExecuteSQLStatement(sql, ref errors);
					return !errors;
				default:
					return false;
			}
		}

		/// <summary>
		/// Deletes the favourite keyed on both code and appObject; an absent row still returns
		/// true.
		/// </summary>
		public bool RemoveFavouriteByAppObject(string code, string appObject)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.RemoveFavouriteByAppObject(ToXml(), code, appObject);

				case cslEnum.CallOriginEnum.Server:
					if (!CheckFavouriteManagement())
						return false;

					bool errors = false;

					string sql = "DELETE FROM FavouritesByAppObject WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " AND Code = " + CslData.MakeStr(code) + " AND AppObject = " + CslData.MakeStr(appObject);

					dc.ExecuteSQLStatement(sql, ref errors);
					return !errors;
				default:
					return false;
			}
		}

		/// <summary>
		/// Clears every row of Favourites for this employee, inside trans when given;
		/// FavouritesByAppObject rows are not touched.
		/// </summary>
		public bool RemoveAllFavourites(ref cslDataTransaction trans)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.RemoveAllFavourites(ToXml());

				case cslEnum.CallOriginEnum.Server:
					if (!CheckFavouriteManagement())
						return false;

					bool errors = false;

					string sql = "DELETE FROM Favourites WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number;

					if (trans == null)
						dc.ExecuteSQLStatement(sql, ref errors);
					else
						trans.ExecuteSQLStatement(sql, ref errors);

					return !errors;
				default:
					return false;
			}
		}

		/// <summary>
		/// Loads the company and applies its favourites policy: with ManageFavouritesRestricted
		/// only the employee's own user may change favourites, otherwise anyone allowed to post for
		/// the employee. Returns false only when the company fails to load; a refused user causes
		/// the check methods to throw.
		/// </summary>
		private bool CheckFavouriteManagement()
		{
			TpCompany thisTpCompany = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
			if (!thisTpCompany.GetData())
				return false;

			if (thisTpCompany.ManageFavouritesRestricted)
				CheckIfCurrentUserIsCurrentEmployee();
			else
				CheckIfCurrentUserCanPostForThisEmployee();

			return true;
		}

		#endregion

		/// <summary>
		/// Overload that drops the error flag.
		/// </summary>
		public decimal GetHoursForWeek(DateTime weekStarting, LiveTransaction.TimesheetPostingTypes postingsType)
		{
			bool errorFlag = false;
			return GetHoursForWeek(weekStarting, postingsType, ref errorFlag);
		}

		/// <summary>
		/// Sums hours for the seven days from weekStarting to weekStarting + 6 inclusive. Live
		/// postings sum tValue5 of TransactionsLive rows with source TS, adhoc drafts sum tValue of
		/// TransactionsTemp, and weekly drafts come from a stored procedure.
		/// </summary>
		public decimal GetHoursForWeek(DateTime weekStarting, LiveTransaction.TimesheetPostingTypes postingsType, ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.GetHoursForWeek(ToXml(), weekStarting, (byte)postingsType, ref errors);

				case cslEnum.CallOriginEnum.Server:
					string sql = "";

					switch (postingsType)
					{
						case LiveTransaction.TimesheetPostingTypes.Live:
							sql = "SELECT ISNULL(SUM(tValue5), 0) FROM TransactionsLive WHERE csl_Company = " + dc.CompanyNumber + " " +
								"AND tEmployee = " + Number + " AND tSource = 'TS' AND tDate " +
								"BETWEEN " + Convert.ToString(CslData.MakeDateTime(weekStarting)) + " AND " + Convert.ToString(CslData.MakeDateTime(weekStarting.AddDays(6)));
							break;

						case LiveTransaction.TimesheetPostingTypes.Weekly:
							sql = string.Format("EXEC [dbo].[GetHoursForWeek_TransactionsWeekly] {0}, {1}, {2}", dc.CompanyNumber, Number, CslData.MakeDateTime(weekStarting));
							break;

						case LiveTransaction.TimesheetPostingTypes.Adhoc:
							sql = "SELECT ISNULL(SUM(tValue), 0) FROM TransactionsTemp WHERE csl_Company = " + dc.CompanyNumber + " " +
								"AND Employee = " + Number + " AND Source = 'TS' AND tDate BETWEEN " +
								Convert.ToString(CslData.MakeDateTime(weekStarting)) + " AND " + Convert.ToString(CslData.MakeDateTime(weekStarting.AddDays(6)));
							break;
					}

					// A null sum comes back as 0 through NotNull's default.
					return Convert.ToDecimal(CslGeneral.NotNull(dc.GetScalarValue(sql, ref errors), CslGeneral.DataTypes.Numeric, 0));
				default:
					return 0;
			}
		}

		/// <summary>
		/// Wraps the enum name in braces, so Deleted gives "{Deleted}", the same brace form as the
		/// message keys used elsewhere in this class.
		/// </summary>
		public static string GetStatusText(LiveStatusEnum status)
		{
			return "{" + status + "}";
		}

		/// <summary>
		/// Writes the status byte for this employee; after setting Deleted, GetData no longer finds
		/// the employee because it only reads Live rows.
		/// </summary>
		public bool ChangeStatus(LiveStatusEnum newStatus)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.ChangeEmployeeStatus(ToXml(), (byte)newStatus);

				case cslEnum.CallOriginEnum.Server:
					bool errors = false;

					string sql = "Update Employees SET Status = " + (byte)newStatus + " WHERE csl_Company = " + dc.CompanyNumber + " AND Number = " + Number;

					dc.ExecuteSQLStatement(sql, ref errors);
					return !errors;
				default:
					return false;
			}
		}

		/// <summary>
		/// For company "788" returns Rates[0] as loaded by GetData; for other companies the
		/// argument is passed back unchanged. Callers capture this before a change so
		/// QUARIZO_LogTimesheetWeekChange can compare afterwards.
		/// </summary>
		private decimal QUARIZO_GetCurrentRate(decimal rateBefore_QUARIZO)
		{
			if (this.dc.CompanyNumber == "788")
			{
				rateBefore_QUARIZO = Rates[0];
			}

			return rateBefore_QUARIZO;
		}

		/// <summary>
		/// For company "788" re-reads the advanced rate after a change and writes an audit entry
		/// with reason when it differs from rateBefore_QUARIZO: before 50.00 and after 55.00 logs,
		/// equal rates log nothing.
		/// </summary>
		private void QUARIZO_LogTimesheetWeekChange(decimal rateBefore_QUARIZO, string reason)
		{
			if (this.dc.CompanyNumber == "788")
			{
				var rateAfter_QUARIZO = GetAdvancedRate();
				if (rateBefore_QUARIZO != rateAfter_QUARIZO)
				{
					QUARIZOEmployeeAudit auditLog = new QUARIZOEmployeeAudit()
					{
						dc = this.dc
					};
					QUARIZOEmployeeAudit.AssociatedEmployeeData empData = auditLog.GetEmployeeData(this.Number);

					auditLog.Log(empData, reason);
				}
			}
		}


		#region Timesheet Weekly methods

		/// <summary>
		/// Overload that lets the method open and commit its own transaction.
		/// </summary>
		public bool UpdateLastTimesheetDate(DateTime newLastTimesheetDate, bool copyExisting)
		{
			cslDataTransaction existingTrans = null;
			return UpdateLastTimesheetDate(newLastTimesheetDate, copyExisting, ref existingTrans);
		}

		/// <summary>
		/// Moves this employee's last-timesheet date and handles the draft weekly rows of the
		/// current TimesheetStart: with copyExisting they move to the new week start, otherwise
		/// they are deleted. With trans null the method opens, commits and audits its own
		/// transaction; a caller's transaction is used as is and left for the caller to commit.
		/// TimesheetStart must still hold the old week for the rows to match.
		/// </summary>
		public bool UpdateLastTimesheetDate(DateTime newLastTimesheetDate, bool copyExisting, ref cslDataTransaction trans)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.UpdateLastTimesheetDate(ToXml(), newLastTimesheetDate, copyExisting);

				case cslEnum.CallOriginEnum.Server:
					// Company "788" accepts the role-based admin override here; other companies
					// need an ordinary posting relationship.
					if (dc.CompanyNumber == "788")
					{
						if (!CurrentUserCanPostForThisEmployee(true))
							throw new EmployeeUserActionNotPermittedException();
					}
					else
					{
						CheckIfCurrentUserCanPostForThisEmployee();
					}

					bool errors = false;

					bool isBaseTransaction = false;

					decimal rateBefore_QUARIZO = 0.0M;

					// The rate is captured only when this method owns the transaction, since only
					// that path commits and audits.
					if (trans == null)
					{
						rateBefore_QUARIZO = QUARIZO_GetCurrentRate(rateBefore_QUARIZO);

						// trans is a ref parameter, so the new transaction also becomes visible
						// through the caller's variable.
						trans = new cslDataTransaction(dc);
						trans.Start(ref errors);
						if (errors)
							return false;
					}
					else
						isBaseTransaction = true;

					string sql = "UPDATE Employees SET LastTimeSheet = " + Convert.ToString(CslData.MakeDateTime(newLastTimesheetDate)) + " WHERE csl_Company = " + dc.CompanyNumber + " AND Number = " + Number;
					trans.ExecuteSQLStatement(sql, ref errors);
					if (errors)
						return false;

					if (copyExisting)
					{
						// The new week start follows the same rule as GetData: a new last date on
						// a Friday gives the following Monday.
						DateTime newStartDate = GetTsStartDate(newLastTimesheetDate.ToString("dd MMMM yyyy"));
						sql = "UPDATE TransactionsWeekly SET StartDate = " + Convert.ToString(CslData.MakeDateTime(newStartDate)) + " WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " AND StartDate = " + Convert.ToString(CslData.MakeDateTime(TimesheetStart));
					}
					else
					{
						sql = "DELETE FROM TransactionsWeekly WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " AND StartDate = " + Convert.ToString(CslData.MakeDateTime(TimesheetStart));
					}

					trans.ExecuteSQLStatement(sql);

					//notes: passing in an existing trans is deemed to be a "base transaction" like only commit it if a new trans was created within this method
					if (isBaseTransaction)
						return true;

					// The audit below runs after Commit and queries through dc, not trans.
					trans.Commit(ref errors);
					if (errors)
						return false;

					QUARIZO_LogTimesheetWeekChange(rateBefore_QUARIZO, "User updated timesheet date - new rate applied");

					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// Returns the draft weekly rows of the current TimesheetStart in ID order, which is
		/// insertion order because AddWeeklyPosting gives each new row the next ID.
		/// </summary>
		public DataSet GetWeeklyTimesheet(ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.GetWeeklyTimesheet(ToXml(), ref errors);

				case cslEnum.CallOriginEnum.Server:
					string sql = "SELECT ID, MainCode, JobTitle, SalesCode, ClientTitle, ClientMainTitle, SubCode, SubCodeDescription, WorkType, WorkTypeDescription, [Memo], Hours1, Hours1Memo, " +
								 "Hours2, Hours2Memo, Hours3, Hours3Memo, Hours4, Hours4Memo, Hours5, Hours5Memo, Hours6, Hours6Memo, Hours7, Hours7Memo " +
								 "FROM TransWeekly_V WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " " +
								 "AND StartDate = " + Convert.ToString(CslData.MakeDateTime(TimesheetStart)) + " ORDER BY ID";
					return dc.GetDataSet(sql, ref errors);
				default:
					return null;
			}
		}

		/// <summary>
		/// Replaces this employee's draft weekly rows with the rows of postings.Tables[0] in one
		/// transaction. The delete is not limited to TimesheetStart, so drafts of every start date
		/// are removed, and each saved row is stamped with the current TimesheetStart. A null
		/// DataSet only clears them. Rows need MainCode, WorkType, SubCode, Memo and Hours1..Hours7
		/// with their memo columns.
		/// </summary>
		public bool SaveWeeklyTimesheet(DataSet postings)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.SaveWeeklyTimesheet(ToXml(), postings);

				case cslEnum.CallOriginEnum.Server:
					CheckIfCurrentUserCanPostForThisEmployee();

					bool errors = false;

					cslDataTransaction trans = new cslDataTransaction(dc);
					trans.Start(ref errors);
					if (errors)
						return false;

					string sql = "DELETE FROM TransactionsWeekly WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number;
					trans.ExecuteSQLStatement(sql, ref errors);
					if (errors)
						return false;

					if (postings != null)
					{
						foreach (DataRow row in postings.Tables[0].Rows)
						{
							// Day index 0 to 6 maps to columns Hours1 to Hours7, which stand for
							// TimesheetStart plus 0 to 6 days.
							object[] hours = new object[7];
							string[] hoursMemo = new string[7];

							for (byte day = 0; day <= 6; day++)
							{
								hours[day] = row["Hours" + (day + 1)];
								hoursMemo[day] = row["Hours" + (day + 1) + "Memo"].ToString();
							}

							if (!AddWeeklyPosting(ref trans, row["MainCode"].ToString(), row["WorkType"].ToString(), row["SubCode"].ToString(), row["Memo"].ToString(), hours, hoursMemo))
								return false;
						}
					}

					trans.Commit(ref errors);
					return !errors;
				default:
					return false;
			}
		}

		/// <summary>
		/// Inserts one draft weekly row inside trans, dated with the current TimesheetStart and
		/// owned by the session user. The next ID is computed in the same SQL batch as this
		/// employee's highest ID plus one, so the first row gets 1. Missing hour or memo arrays
		/// become seven empty slots, passed through MakeNum and MakeStr.
		/// </summary>
		private bool AddWeeklyPosting(ref cslDataTransaction trans, string mainCode, string workType, string subCode, string memo = "", object[] hours = null, string[] hoursMemo = null)
		{
			bool errors = false;

			if (hours == null)
				hours = new object[7];

			if (hoursMemo == null)
				hoursMemo = new string[7];

			string sql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM TransactionsWeekly WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " ORDER BY ID DESC), 0) + 1; " +
						 "INSERT INTO TransactionsWeekly (csl_Company, Employee, ID, UserPosting, MainCode, WorkType, SubCode, [Memo], StartDate, Hours1, Hours1Memo, Hours2, Hours2Memo, Hours3, Hours3Memo, Hours4, Hours4Memo, Hours5, Hours5Memo, Hours6, Hours6Memo, Hours7, Hours7Memo) " +
						 "VALUES (" + dc.CompanyNumber + ", " + Number + ", @Id, " + dc.UserNumber + ", " + CslData.MakeStr(mainCode) + ", " + CslData.MakeStr(workType) + ", " + CslData.MakeStr(subCode) + ", " + CslData.MakeStr(memo) + ", " + Convert.ToString(CslData.MakeDateTime(TimesheetStart)) + ", ";

			for (byte day = 0; day <= 6; day++)
			{
				sql = sql + CslData.MakeNum(hours[day]) + ", " + CslData.MakeStr(hoursMemo[day]) + ", ";
			}

			// Removes the trailing comma and space the loop leaves before closing the VALUES list;
			// TrimEnd strips any trailing run of those two characters.
			sql = sql.TrimEnd(", ".ToCharArray()) + ")";

			trans.ExecuteSQLStatement(sql, ref errors);
			return !errors;
		}

		/// <summary>
		/// Checks in order that the employee has draft weekly rows, that at least one has a
		/// non-zero hour total, and that no row with hours lacks a main code, stopping at the first
		/// failure. The last message key ends in the company costing type byte. These queries cover
		/// every start date. Success sets validationErrors to null and returns true; a query error
		/// returns false with errors set.
		/// </summary>
		public bool ValidateMoveToWeeklyTimesheetReview(ref cslErrorCollection validationErrors, ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					string validationErrorsXml = "";
					bool result = TpWs.ValidateMoveToWeeklyTimesheetReview(ToXml(), ref validationErrorsXml, ref errors);
					if (!string.IsNullOrEmpty(validationErrorsXml))
						validationErrors = new cslErrorCollection(validationErrorsXml);
					return result;

				case cslEnum.CallOriginEnum.Server:
					validationErrors = new cslErrorCollection();

					string sql = "SELECT TOP 1 * FROM TransactionsWeekly WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number;
					bool exists = dc.GetExists(sql, ref errors);
					if (errors)
						return false;

					if (!exists)
					{
						validationErrors.Add("{Errors_Post_NoPosts}");
					}
					else
					{
						// ABS is taken of the summed days, so a row with +2 and -2 totals 0 and
						// does not count as having hours.
						sql = "SELECT TOP 1 * FROM TransactionsWeekly WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " " +
							  "AND ABS(ISNULL(Hours1, 0) + ISNULL(Hours2, 0) + ISNULL(Hours3, 0) + ISNULL(Hours4, 0) + ISNULL(Hours5, 0) + ISNULL(Hours6, 0) + ISNULL(Hours7, 0)) > 0";
						exists = dc.GetExists(sql, ref errors);
						if (errors)
							return false;

						if (!exists)
						{
							validationErrors.Add("{Err_Post_NoPostVal}");
						}
						else
						{
							sql = "SELECT TOP 1 * FROM TransactionsWeekly WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " " +
								  "AND ISNULL(MainCode, '') = '' AND ABS(ISNULL(Hours1, 0) + ISNULL(Hours2, 0) + ISNULL(Hours3, 0) + ISNULL(Hours4, 0) + ISNULL(Hours5, 0) + ISNULL(Hours6, 0) + ISNULL(Hours7, 0)) > 0";
							exists = dc.GetExists(sql, ref errors);
							if (errors)
								return false;

							if (exists)
							{
								TpCompany thisTpCompany = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
								if (!thisTpCompany.GetData())
									return false;

								validationErrors.Add("{Err_Post_SomeNoMain_" + (byte)thisTpCompany.CostingType + "}");
							}
						}
					}

					if (validationErrors.Count > 0)
						return false;

					validationErrors = null;
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// Runs the blockout procedure for the week of TimesheetStart, passing the date only; when
		/// rows come back the caller gets a ready-made confirmation prompt, otherwise null.
		/// </summary>
		public string[] ValidatePostingBlockouts_WeeklyTimesheet(ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.ValidatePostingBlockouts_WeeklyTimesheet(Number, ref errors);

				case cslEnum.CallOriginEnum.Server:
					DataTable result = dc.GetDataTable(string.Format("EXEC [dbo].[ValidatePostingBlockouts_WeeklyTimesheet] {0}, {1}, {2}", dc.CompanyNumber, Number, CslData.MakeDateTime(TimesheetStart, CslData.DateTimeConversions.DateOnly)), ref errors);
					if (result != null && result.Rows.Count > 0)
						return GetValidatePostingBlockoutResult(result).ToArray();

					return null;
				default:
					return null;
			}
		}

		/// <summary>
		/// Overload that drops the error flag.
		/// </summary>
		public DataTable ReviewWeeklyTimesheet(bool apportion, ref bool hasApportionment)
		{
			bool errorFlag = false;
			return ReviewWeeklyTimesheet(apportion, ref hasApportionment, ref errorFlag);
		}

		/// <summary>
		/// Overload that drops both the apportionment flag and the error flag.
		/// </summary>
		public DataTable ReviewWeeklyTimesheet(bool apportion)
		{
			bool hasApportionment = false;
			bool errorFlag = false;
			return ReviewWeeklyTimesheet(apportion, ref hasApportionment, ref errorFlag);
		}

		/// <summary>
		/// Returns the current week's draft rows that have a job and hours, with null hours read as
		/// 0 and a placeholder TTL column, under the table name ReviewWeeklyTimesheet.
		/// hasApportionment is only ever set to true here, so callers pass it in as false. When
		/// apportion is requested and a row is flagged, the rows are split by ApplyApportionment,
		/// whose result can be null.
		/// </summary>
		public DataTable ReviewWeeklyTimesheet(bool apportion, ref bool hasApportionment, ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.ReviewWeeklyTimesheet(ToXml(), apportion, ref hasApportionment, ref errors);

				case cslEnum.CallOriginEnum.Server:
					string sql = "SELECT MainCode, JobTitle, ClientTitle, ClientMainTitle, SubCode, SubCodeDescription, WorkType, WorkTypeDescription, [Memo], " +
								 "ISNULL(Hours1, 0) AS [Hours1], Hours1Memo, ISNULL(Hours2, 0) AS [Hours2], Hours2Memo, ISNULL(Hours3, 0) AS [Hours3], Hours3Memo, ISNULL(Hours4, 0) AS [Hours4], Hours4Memo, " +
								 "ISNULL(Hours5, 0) AS [Hours5], Hours5Memo, ISNULL(Hours6, 0) AS [Hours6], Hours6Memo, ISNULL(Hours7, 0) AS [Hours7], Hours7Memo, 0 AS [TTL], HasApportionment " +
								 "FROM TransWeekly_V WHERE csl_Company=" + dc.CompanyNumber + " AND Employee='" + Number + "' AND StartDate=" + Convert.ToString(CslData.MakeDateTime(TimesheetStart)) + " AND HasJob=1 AND HasHours=1";

					DataTable timesheet = dc.GetDataTable(sql, ref errors);
					timesheet.TableName = "ReviewWeeklyTimesheet";

					foreach (DataColumn column in timesheet.Columns)
					{
						// Every column is made writable so ApplyApportionment can rewrite hours
						// and titles in place.
						column.ReadOnly = false;
					}

					if (errors)
						return timesheet;

					for (int r = 0; r < timesheet.Rows.Count; r++)
					{
						if (Convert.ToBoolean(timesheet.Rows[r]["HasApportionment"]))
						{
							hasApportionment = true;
							break;
						}
					}

					if (apportion & hasApportionment)
						timesheet = ApplyApportionment(timesheet, ref errors);

					return timesheet;
				default:
					return null;
			}
		}

		/// <summary>
		/// Overload that drops the error description.
		/// </summary>
		private DataTable ApplyApportionment(DataTable timesheet, ref bool errors)
		{
			string errorDesc = "";
			return ApplyApportionment(timesheet, ref errors, ref errorDesc);
		}

		/// <summary>
		/// Splits each row whose main code is an apportionment into one row per linked main code,
		/// scaling each day's hours by the link percentage. The link percentages must add up to 100
		/// for each apportionment in use, else errors is set and errorDesc explains it. Null means
		/// an exception or no rounding target; otherwise the same table comes back, changed in
		/// place.
		/// </summary>
		private DataTable ApplyApportionment(DataTable timesheet, ref bool errors, ref string errorDesc)
		{
			try
			{
				string apportList = "";
				int apportCount = 0;

				if (!HasApportionments(timesheet, ref apportList, ref apportCount))
					return timesheet;

				// Drops the trailing comma HasApportionments leaves after the last code.
				apportList = apportList.Substring(0, apportList.Length - 1);

				TpCompany thisTpCompany = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
				if (!thisTpCompany.GetData())
				{
					errors = true;
					return null;
				}

				// The IF returns the link rows only when the combined total equals 100 × the
				// number of apportionments, so two codes need links totalling 200; otherwise one
				// single-column row comes back, which the Columns.Count == 1 test below detects.
				// Title columns depend on the costing type.
				string sql = "IF (SELECT ISNULL(SUM([Value]), 0) FROM [ApportionmentLinks_V] WHERE [Apportionment] IN (" + apportList + ") AND [csl_Company] = " + dc.CompanyNumber + ") = (100 * " + apportCount + ") " +
							 "SELECT [Apportionment], [MainCode], [Value], [AcceptRoundingHit], " + (thisTpCompany.CostingType == TpCompany.CostingTypes.Commercial ? "[JobTitle], [JobClientTitle]" : "[ClientTitle]") + " " +
							 "FROM [ApportionmentLinks_V] WHERE [Apportionment] IN (" + apportList + ") AND [csl_Company] = " + dc.CompanyNumber + " " +
							 "ELSE SELECT 'Invalid Total Allocation'";

				DataSet linkData = dc.GetDataSet(sql, ref errors);

				// A query error or no result table counts as a general failure without a
				// description.
				if (errors || linkData.Tables.Count == 0)
				{
					errors = true;
				}
				else if (linkData.Tables[0].Rows.Count == 0 || linkData.Tables[0].Columns.Count == 1)
				{
					errors = true;
					errorDesc = "Invalid Apportionment Allocation. Must total 100%";
				}
				else
				{
					DataTable links = linkData.Tables[0];
					// Rows to add and delete are collected and applied only after the scan, so
					// indexes into timesheet.Rows stay valid while looping.
					List<int> rowsToDelete = new List<int>();
					List<DataRow> rowsToAdd = new List<DataRow>();

					for (int r = 0; r < timesheet.Rows.Count; r++)
					{
						bool isApportioned = false;
						// Per-day totals of the rounded shares for this source row, later used to
						// settle the rounding difference.
						decimal[] apportionedTotals = new decimal[7];
						DataRow roundingRow = null;

						for (int l = 0; l < links.Rows.Count; l++)
						{
							if (Convert.ToString(timesheet.Rows[r]["MainCode"]) != Convert.ToString(links.Rows[l]["Apportionment"]))
								continue;

							if (!isApportioned)
							{
								isApportioned = true;
								rowsToDelete.Add(r);
							}

							// Each matching link yields a new row copying the source row's codes,
							// memos and hours, with the link's main code and titles.
							DataRow newRow = timesheet.NewRow();

							if (thisTpCompany.CostingType == TpCompany.CostingTypes.Professional && newRow.Table.Columns.Contains("ClientTitle"))
								newRow["ClientTitle"] = links.Rows[l]["ClientTitle"];

							if (thisTpCompany.CostingType == TpCompany.CostingTypes.Commercial && newRow.Table.Columns.Contains("JobTitle"))
								newRow["JobTitle"] = links.Rows[l]["JobTitle"];

							if (thisTpCompany.CostingType == TpCompany.CostingTypes.Professional && newRow.Table.Columns.Contains("ClientMainTitle"))
								newRow["ClientMainTitle"] = links.Rows[l]["ClientTitle"];

							if (thisTpCompany.CostingType == TpCompany.CostingTypes.Commercial && newRow.Table.Columns.Contains("ClientMainTitle"))
								newRow["ClientMainTitle"] = links.Rows[l]["JobClientTitle"];

							if (newRow.Table.Columns.Contains("SubCodeDescription"))
								newRow["SubCodeDescription"] = timesheet.Rows[r]["SubCodeDescription"];

							if (newRow.Table.Columns.Contains("WorkTypeDescription"))
								newRow["WorkTypeDescription"] = timesheet.Rows[r]["WorkTypeDescription"];

							if (newRow.Table.Columns.Contains("Total"))
								newRow["Total"] = timesheet.Rows[r]["Total"];

							if (newRow.Table.Columns.Contains("ID"))
								newRow["ID"] = l - 1;

							if (newRow.Table.Columns.Contains("ApportionmentSource"))
								newRow["ApportionmentSource"] = links.Rows[l]["Apportionment"];

							newRow["MainCode"] = links.Rows[l]["MainCode"];
							newRow["SubCode"] = timesheet.Rows[r]["SubCode"];
							newRow["WorkType"] = timesheet.Rows[r]["WorkType"];
							newRow["Memo"] = timesheet.Rows[r]["Memo"];

							for (int day = 1; day <= 7; day++)
							{
								newRow["Hours" + day] = timesheet.Rows[r]["Hours" + day];
								newRow["Hours" + day + "Memo"] = timesheet.Rows[r]["Hours" + day + "Memo"];
							}

							// The link marked AcceptRoundingHit receives the remainder below; when
							// several are marked, the last one seen is used.
							if (Convert.ToBoolean(links.Rows[l]["AcceptRoundingHit"]))
								roundingRow = newRow;

							rowsToAdd.Add(newRow);

							for (int day = 1; day <= 7; day++)
							{
								if (Convert.ToDecimal(CslGeneral.NotNull(newRow["Hours" + day], CslGeneral.DataTypes.Numeric)) > 0)
								{
									decimal hours = Convert.ToDecimal(newRow["Hours" + day]);
									decimal percentage = Convert.ToDecimal(links.Rows[l]["Value"]);
									// Each positive day is scaled, lowered by 0.005 and rounded to
									// 2 places. Example: 7 hours split 33.33/33.33/33.34 gives
									// 2.3331 - 0.005 = 2.3281, rounded 2.33, for the first share;
									// the other two also round to 2.33, totalling 6.99.
									decimal apportionedHours = hours * percentage / 100M - 0.005M;

									newRow["Hours" + day] = decimal.Round(apportionedHours, 2);
									apportionedTotals[day - 1] += Convert.ToDecimal(newRow["Hours" + day]);
								}
							}
						}

						// An apportioned row without a rounding target stops the method with a
						// logged error and a null table.
						if (isApportioned)
						{
							if (roundingRow == null)
							{
								dc.LogGeneralError("Apportionment - no rounding target specified");
								return null;
							}

							for (int day = 1; day <= apportionedTotals.Length; day++)
							{
								object originalHours = timesheet.Rows[r]["Hours" + day];
								if (originalHours != null && !Convert.IsDBNull(originalHours) && Convert.ToDecimal(originalHours) > 0)
								{
									// Adds the leftover to the rounding row so the split rows add
									// back to the original: in the example above 7 - 6.99 puts
									// 0.01 extra on the marked share, making it 2.34.
									roundingRow["Hours" + day] = Convert.ToDecimal(roundingRow["Hours" + day]) + Convert.ToDecimal(originalHours) - apportionedTotals[day - 1];
								}
							}
						}
					}

					foreach (int rowIndex in rowsToDelete)
					{
						// Source rows are deleted only after new rows are built;
						// SubmitWeeklyTimesheet skips rows in the Deleted state.
						timesheet.Rows[rowIndex].Delete();
					}

					foreach (DataRow addedRow in rowsToAdd)
					{
						timesheet.Rows.Add(addedRow);
					}
				}

				return timesheet;
			}
			catch (Exception ex)
			{
				dc.LogGeneralError(ex, "Error in [Employee].[ApplyApportionment]");
				return null;
			}
		}

		/// <summary>
		/// Submits the current week's weekly timesheet. On the server it reads rows with job and
		/// hours, applies apportionment if the company uses it, reloads the employee, turns each
		/// positive day into a LiveTransaction, validates them, then either refers them to the
		/// chosen posting manager (referToPostingAuthority) or posts them and notifies.
		/// validationErrors holds user-fixable problems and postingErrors a general failure; true
		/// means submitted or referred.
		/// </summary>
		public bool SubmitWeeklyTimesheet(bool referToPostingAuthority, short postingManagerUserNumber, ref cslErrorCollection validationErrors, ref cslErrorCollection postingErrors)
		{
			if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Live)
			{
				string validationErrorsXml = "";
				string postingErrorsXml = "";

				bool result = TpWs.SubmitWeeklyTimesheet(ToXml(), referToPostingAuthority, postingManagerUserNumber, ref validationErrorsXml, ref postingErrorsXml);

				if (!string.IsNullOrEmpty(validationErrorsXml))
					validationErrors = new cslErrorCollection(validationErrorsXml);

				if (!string.IsNullOrEmpty(postingErrorsXml))
					postingErrors = new cslErrorCollection(postingErrorsXml);

				return result;
			}

			CheckIfCurrentUserCanPostForThisEmployee();

			bool hasNonAbsencePostings = false;
			bool hasAbsencePostings = false;
			bool errors = false;

			string sql = "SELECT ID, MainCode, WorkType, SubCode, [Memo], Hours1, Hours1Memo, Hours2, Hours2Memo, Hours3, Hours3Memo, Hours4, Hours4Memo, Hours5, Hours5Memo, Hours6, Hours6Memo, Hours7, Hours7Memo, HasApportionment " +
						 "FROM TransWeekly_V WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " " +
						 "AND StartDate = " + Convert.ToString(CslData.MakeDateTime(TimesheetStart)) + " AND HasJob = " + CslData.MakeBool(true) + " AND HasHours = " + CslData.MakeBool(true) + " ORDER BY ID";

			DataTable timesheet = dc.GetDataTable(sql, ref errors);
			if (errors)
			{
				postingErrors = cslErrorCollection.GetGeneralErrorCollection();
				return false;
			}

			// Added before apportionment so each split row can record its source code, which
			// becomes the posting's ApportionmentSource.
			timesheet.Columns.Add(new DataColumn("ApportionmentSource"));

			TpCompany thisTpCompany = new TpCompany(dc);
			// Fixed early default so postings pass the lock-down test when the company has no
			// lock-down date.
			DateTime lockDownDate = new DateTime(2000, 1, 1);

			thisTpCompany.Number = short.Parse(dc.CompanyNumber);
			if (!thisTpCompany.GetData())
				return false;

			// A LockDownDate that is not a date leaves the early default in place.
			if (DateHelper.IsDate(thisTpCompany.LockDownDate))
				lockDownDate = Convert.ToDateTime(thisTpCompany.LockDownDate);

			string apportionmentError = "";
			if (thisTpCompany.ApportionTime)
				timesheet = ApplyApportionment(timesheet, ref errors, ref apportionmentError);

			// Only ApplyApportionment can set errors at this point; a null table without errors,
			// such as a missing rounding target, reaches the empty-timesheet check below instead.
			if (errors)
			{
				postingErrors = cslErrorCollection.GetGeneralErrorCollection();
				if (!string.IsNullOrEmpty(apportionmentError))
					postingErrors.Add("Apportionment Error: " + apportionmentError);
				return false;
			}

			if (timesheet == null || timesheet.Rows.Count <= 0)
			{
				validationErrors = new cslErrorCollection();
				validationErrors.Add("{Errors_Post_NoPosts}");
				return false;
			}

			// Reloads this employee so rates, cost rate, posting units, authority users and hire
			// and leave dates match the database before pricing.
			if (!GetData())
				return false;

			LiveTransaction[] postings = null;
			int postingCount = 0;

			foreach (DataRow row in timesheet.Rows)
			{
				if (row.RowState == DataRowState.Deleted)
					continue;

				// Day 1 to 7 maps to Hours1..Hours7 and to TimesheetStart plus 0 to 6 days; zero
				// days are skipped, and any negative day fails the whole submission.
				for (byte day = 1; day <= 7; day++)
				{
					decimal dayHours = Convert.ToDecimal(CslGeneral.NotNull(row["Hours" + day], CslGeneral.DataTypes.Numeric));

					if (dayHours > 0)
					{
						// The array grows by one per posting; postingCount tracks how many slots
						// are filled.
						Array.Resize(ref postings, postingCount + 1);

						LiveTransaction posting = new LiveTransaction(dc)
						{
							EmployeePosting = this,
							TransactionDate = TimesheetStart.AddDays(day - 1),
							Source = LiveTransaction.TransSourceEnum.Timesheet,
							TimesheetType = LiveTransaction.TimesheetPostingTypes.Weekly,
							MainCode = Convert.ToString(row["MainCode"]),
							WorkType = Convert.ToString(CslGeneral.NotNull(row["WorkType"]))
						};

						if (!PostingValidateJobDates(ref validationErrors, ref thisTpCompany, ref posting))
							return false;

						if (thisTpCompany.ApportionTime && timesheet.Columns.Contains("ApportionmentSource") && !Convert.IsDBNull(row["ApportionmentSource"]))
							posting.ApportionmentSource = Convert.ToString(row["ApportionmentSource"]);

						posting.Hours = Convert.ToDecimal(row["Hours" + day]);
						// Hours typed as hours.minutes become decimal hours: 7.30 gives 7 + 30 /
						// 60 = 7.5.
						if (EmployeeTimePostingUnits == TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes)
							posting.Hours = Conversion.Fix(posting.Hours) + posting.Hours * 100M % 100M / 60M * 100M / 100M;

						// When the company uses work types as sub codes, the work type also serves
						// as the sub code.
						posting.SubCode = thisTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.WorkTypesUsed ? posting.WorkType : Convert.ToString(CslGeneral.NotNull(row["SubCode"]));

						// Company "788" tracks whether the week holds only postings with main code
						// ABS (any case), which widens the early-submission window checked later.
						if (dc.CompanyNumber == "788" && posting.MainCode.Equals("ABS", StringComparison.InvariantCultureIgnoreCase))
							hasAbsencePostings = true;
						else
							hasNonAbsencePostings = true;

						// A non-empty per-day memo is used in place of the row memo.
						posting.Memo = Convert.ToString(!string.IsNullOrEmpty(Convert.ToString(CslGeneral.NotNull(row["Hours" + day + "Memo"]))) ? row["Hours" + day + "Memo"] : CslGeneral.NotNull(row["Memo"]));

						// Pricing order: a ChargeRates rate for this job (employee-specific
						// first), then the work type's own rate, then the band rate. A rate of 0
						// from a non-chargeable work type still counts as specific. Example: 7.5
						// hours at a specific rate of 80 charges 600, and a CostRate of 30 costs
						// 225.
						decimal chargeRate = 0;
						bool hasSpecificRate = false;

						if (thisTpCompany.AllowSpecificRates)
							hasSpecificRate = GetSpecificChargeRate(posting.MainCode, posting.WorkType, ref chargeRate);

						if (!hasSpecificRate && thisTpCompany.AllowWorkTypeRates)
							hasSpecificRate = GetWorkTypeChargeRate(posting.WorkType, ref chargeRate);

						if (hasSpecificRate)
						{
							posting.Charge = posting.Hours * chargeRate;
							posting.CostPrice = posting.Hours * CostRate;
						}
						else
						{
							// The band comes from the work type, or from the default or
							// job-specific cost code when sub codes are in use; a non-chargeable
							// code gives band 0, and with neither scheme the band is 1.
							if (thisTpCompany.UseWorkTypes || thisTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.WorkTypesUsed)
							{
								if (!string.IsNullOrEmpty(posting.WorkType))
								{
									WorkType workType = new WorkType(dc) { Code = posting.WorkType };
									if (!workType.GetData())
										return false;

									posting.Band = workType.Chargeable ? workType.Band : (byte)0;
								}
							}
							else if (thisTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.DefaultCodesUsed || thisTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.SpecificCodesUsed)
							{
								if (!string.IsNullOrEmpty(posting.SubCode))
								{
									CostCodeBase costCode;
									if (thisTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.DefaultCodesUsed)
									{
										CostDefault costDefault = new CostDefault(dc) { Code = posting.SubCode };
										if (!costDefault.GetData())
											return false;

										costCode = costDefault;
									}
									else
									{
										CostSpecific costSpecific = new CostSpecific(dc) { MainCode = posting.MainCode, Code = posting.SubCode };
										if (!costSpecific.GetData())
											return false;

										costCode = costSpecific;
									}

									posting.Band = costCode.Chargeable ? costCode.Band : (byte)0;
								}
							}
							else
							{
								posting.Band = 1;
							}

							// Band N charges Rates[N - 1], so band 2 uses Rates[1]; with the
							// advanced calculator Rates[0] is used for every band. Band 0 charges
							// nothing, but cost still accrues at CostRate.
							if (posting.Band > 0)
							{
								if (thisTpCompany.AdvancedEmployeeRateCalculator)
									posting.Charge = posting.Hours * Rates[0];
								else
									posting.Charge = posting.Hours * Rates[posting.Band - 1];

								posting.CostPrice = posting.Hours * CostRate;
							}
							else
							{
								posting.Charge = 0;
								posting.CostPrice = posting.Hours * CostRate;
							}
						}

						postings[postingCount] = posting;
						postingCount++;
					}
					else if (dayHours < 0)
					{
						validationErrors = new cslErrorCollection();
						validationErrors.Add("Hours must not be less than 0");
						return false;
					}
				}

				// The job or client chargeability rules are checked once per row, after its days
				// have been priced.
				if (!ValidateAllowNonChargeable(Convert.ToString(row["WorkType"]), Convert.ToString(row["MainCode"]), thisTpCompany, ref validationErrors))
					return false;

				if (!ValidateAllowChargeable(Convert.ToString(row["WorkType"]), Convert.ToString(row["MainCode"]), thisTpCompany, ref validationErrors))
					return false;
			}

			// Assigns a fresh result, so only errors from this point on are kept; earlier failures
			// have already returned.
			validationErrors = ValidateWeeklyTimesheet(thisTpCompany, postings, lockDownDate, ref errors);
			if (errors)
			{
				postingErrors = cslErrorCollection.GetGeneralErrorCollection();
				return false;
			}

			// Company "788" blocks submitting before the week starts, or more than 21 days before
			// it when every posting uses main code ABS; so an ABS-only week may be sent up to
			// three weeks early.
			if (dc.CompanyNumber == "788")
			{
				DateTime earliestSubmissionDate = TimesheetStart;
				if (!hasNonAbsencePostings && hasAbsencePostings)
					earliestSubmissionDate = TimesheetStart.AddDays(-21);

				if (DateTime.Now < earliestSubmissionDate)
				{
					if (validationErrors == null)
						validationErrors = new cslErrorCollection();

					validationErrors.Add("One or more entries in this timesheet cannot be submitted this far in advance. The earliest date this timesheet can be submitted is " + earliestSubmissionDate.ToString("dd MMM yyyy") + ".");
				}
			}

			if (validationErrors != null)
				return false;

			if (referToPostingAuthority)
			{
				if (!AlertPostingManagerOnSubmissionForApproval(LiveTransaction.EmployeePostingTypes.WeeklyTimesheet, postingManagerUserNumber, postings, thisTpCompany.ShowPostingsInApprovalEmail, thisTpCompany.TimesheetEmailDisplayOverride))
					return false;
			}
			else
			{
				// The rate is captured before posting so the audit afterwards can tell whether
				// submission changed it.
				decimal rateBefore_QUARIZO = 0.00M;
				rateBefore_QUARIZO = QUARIZO_GetCurrentRate(rateBefore_QUARIZO);

				// batchNumber is passed by value, so it stays 0 in the action data and approval
				// alert below.
				int batchNumber = 0;
				if (!new LiveTransaction(dc).PostLiveTransactions(thisTpCompany, LiveTransaction.TransSourceEnum.Timesheet, postings, true, batchNumber))
				{
					postingErrors = cslErrorCollection.GetGeneralErrorCollection();
					return false;
				}

				QUARIZO_LogTimesheetWeekChange(rateBefore_QUARIZO, "Timesheet submitted - new rate applied");

				// When the session user is the posting authority, the submission is reported as
				// approved at once; otherwise a submitted action is logged and the notification
				// list, if any, is emailed.
				if (PostingAuthority == short.Parse(dc.UserNumber))
				{
					AlertOnPostingManagerApprovalOrRejection(LiveTransaction.EmployeePostingTypes.WeeklyTimesheet, false, "", batchNumber, thisTpCompany.YearNumber, thisTpCompany.PeriodNumber, thisTpCompany.TimesheetEmailDisplayOverride);
				}
				else
				{
					try
					{
						AddPostingsAction(short.Parse(dc.UserNumber), "Submitted: Weekly Timesheet", false, "Z", thisTpCompany.YearNumber + ";" + thisTpCompany.PeriodNumber + ";" + batchNumber, Number);

						if (!AppConfigHelper.BypassSendingEmails)
						{
							string emailSubject = GetPostingTypeDescription(LiveTransaction.EmployeePostingTypes.WeeklyTimesheet).ToLower() + " " + "submitted";
							string emailBody = GetPostingTypeDescription(LiveTransaction.EmployeePostingTypes.WeeklyTimesheet) + " submitted by " + FullName + ".";

							if (!string.IsNullOrEmpty(TimesheetSubmissionNotificationEmails) &&
								!SendPostingsEmail(0, emailSubject, emailBody, EmailsAsArrayList(TimesheetSubmissionNotificationEmails, ";"), null, thisTpCompany.TimesheetEmailDisplayOverride, true))
								return false;
						}
					}
					catch (Exception ex)
					{
						// Failures in the action or email step are appended to a local text log
						// and swallowed, so the postings already made still return true.
						FileActions.AppendLineToFile("C:\\Temp\\TPLog.txt", ex?.ToString() + Environment.NewLine);
					}
				}
			}

			return true;
		}

		/// <summary>
		/// Refuses a row whose job (commercial costing) or client (professional costing) forbids
		/// non-chargeable time when the work type is not treated as chargeable. The message
		/// replaces any earlier validation errors; other costing types always pass.
		/// </summary>
		private bool ValidateAllowNonChargeable(string workType, string maincode, TpCompany comp, ref cslErrorCollection validationErrors)
		{
			WorkType thisWorkType = new WorkType(dc) { Code = Convert.ToString(CslGeneral.NotNull(workType)) };
			thisWorkType.GetData();

			if (comp.CostingType == TpCompany.CostingTypes.Commercial)
			{
				Job thisJob = new Job(dc) { Code = maincode };
				thisJob.GetData();

				if (thisJob.PreventNonChargeableTime && !thisWorkType.TreatAsChargeable)
				{
					validationErrors = new cslErrorCollection();
					validationErrors.Add("{WorkType} (or Matter) : " + thisWorkType.Description + " - not permitted for {Job} " + thisJob.Description);
					return false;
				}
			}
			else if (comp.CostingType == TpCompany.CostingTypes.Professional)
			{
				Client thisClient = new Client(dc) { Code = maincode };
				thisClient.GetData();

				if (thisClient.PreventNonChargeableTime && !thisWorkType.TreatAsChargeable)
				{
					validationErrors = new cslErrorCollection();
					validationErrors.Add("{WorkType} (or Matter) : " + thisWorkType.Description + " - not permitted for {Client} " + thisClient.Title);
					return false;
				}
			}

			return true;
		}

		/// <summary>
		/// Mirror of ValidateAllowNonChargeable: refuses a work type treated as chargeable where
		/// the job or client forbids chargeable time.
		/// </summary>
		private bool ValidateAllowChargeable(string workType, string maincode, TpCompany comp, ref cslErrorCollection validationErrors)
		{
			WorkType thisWorkType = new WorkType(dc) { Code = Convert.ToString(CslGeneral.NotNull(workType)) };
			thisWorkType.GetData();

			if (comp.CostingType == TpCompany.CostingTypes.Commercial)
			{
				Job thisJob = new Job(dc) { Code = maincode };
				thisJob.GetData();

				if (thisJob.PreventChargeableTime && thisWorkType.TreatAsChargeable)
				{
					validationErrors = new cslErrorCollection();
					validationErrors.Add("{WorkType} (or Matter) : " + thisWorkType.Description + " - not permitted for {Job} " + thisJob.Description);
					return false;
				}
			}
			else if (comp.CostingType == TpCompany.CostingTypes.Professional)
			{
				Client thisClient = new Client(dc) { Code = maincode };
				thisClient.GetData();

				if (thisClient.PreventChargeableTime && thisWorkType.TreatAsChargeable)
				{
					validationErrors = new cslErrorCollection();
					validationErrors.Add("{WorkType} (or Matter) : " + thisWorkType.Description + " - not permitted for {Client} " + thisClient.Title);
					return false;
				}
			}

			return true;
		}

		/// <summary>
		/// Returns null when the postings pass, otherwise a collection of messages. Lock-down and
		/// employee-date failures return at once with one message; per-posting ValidateNew messages
		/// and a minimum-hours shortfall are collected together. A database error inside
		/// ValidateNew sets errors and returns null.
		/// </summary>
		private cslErrorCollection ValidateWeeklyTimesheet(TpCompany thisCompany, LiveTransaction[] postings, DateTime lockdownDate, ref bool errors)
		{
			cslErrorCollection validationErrors = null;
			decimal totalHours = 0;

			// A posting dated on the lock-down date itself is refused as well as earlier ones.
			if (postings.Any(t => t.TransactionDate <= lockdownDate))
			{
				validationErrors = new cslErrorCollection();
				validationErrors.Add("You cannot submit a posting that is earlier than or equal to the current lock down date.");
				return validationErrors;
			}

			if (thisCompany.PostingValidateEmployeeDates)
			{
				if (postings.Any(t => LeaveDate.HasValue && t.TransactionDate > LeaveDate.Value))
				{
					validationErrors = new cslErrorCollection();
					validationErrors.Add("You cannot post time beyond your Leave Date of: " + LeaveDate?.ToString("dd/MM/yyyy"));
					return validationErrors;
				}

				if (postings.Any(t => HireDate.HasValue && t.TransactionDate < HireDate.Value))
				{
					validationErrors = new cslErrorCollection();
					validationErrors.Add("You cannot post time before your Hire Date of: " + HireDate?.ToString("dd/MM/yyyy"));
					return validationErrors;
				}
			}

			foreach (LiveTransaction posting in postings)
			{
				cslErrorCollection postingValidationErrors = posting.ValidateNew(thisCompany, ref errors);
				if (errors)
					return null;

				if (postingValidationErrors != null)
				{
					if (validationErrors == null)
						validationErrors = new cslErrorCollection();

					validationErrors.Add(postingValidationErrors, true);
				}

				totalHours += posting.Hours;
			}

			// The employee's own minimum is used when positive, else the company default; a result
			// of 0 means no minimum.
			decimal minimumHours = MinimumHours > 0 ? MinimumHours : thisCompany.MinHoursPerWeekDefault;

			if (minimumHours > 0 && totalHours < minimumHours)
			{
				if (validationErrors == null)
					validationErrors = new cslErrorCollection();

				decimal actualDisplay;
				decimal requiredDisplay;

				if (EmployeeTimePostingUnits == TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes)
				{
					// Converts decimal hours back to hours.minutes for display: 37.5 gives 37 + 50
					// / 100 × 60 / 100 = 37.3, shown as "37.3" by the #.## format.
					actualDisplay = Conversion.Fix(totalHours) + totalHours * 100M % 100M / 100M * 60M / 100M;
					requiredDisplay = Conversion.Fix(minimumHours) + minimumHours * 100M % 100M / 100M * 60M / 100M;
				}
				else
				{
					actualDisplay = totalHours;
					requiredDisplay = minimumHours;
				}

				validationErrors.Add("{Errors_Post_HrsLessMin} ({Act} = " + actualDisplay.ToString("#.##") + ", {Req} = " + requiredDisplay.ToString("#.##") + ")");
			}

			return validationErrors;
		}

		/// <summary>
		/// Sends the weekly timesheet back to the employee with reason. On the server the session
		/// user must be allowed to post for this employee; the company's email display override is
		/// used when the company loads, else blank. No posting rows are changed here.
		/// </summary>
		public bool RejectWeeklyTimesheet(string reason)
		{
			if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Live)
				return TpWs.RejectWeeklyTimesheet(ToXml(), reason);

			CheckIfCurrentUserCanPostForThisEmployee();

			TpCompany thisTpCompany = new TpCompany(dc);
			string emailDisplayOverride = "";

			thisTpCompany.Number = short.Parse(dc.CompanyNumber);
			if (thisTpCompany.GetData())
				emailDisplayOverride = thisTpCompany.TimesheetEmailDisplayOverride;

			return AlertOnPostingManagerApprovalOrRejection(LiveTransaction.EmployeePostingTypes.WeeklyTimesheet, true, reason, 0, 0, 0, emailDisplayOverride);
		}

		/// <summary>
		/// Client-side entry point: only the Live origin forwards to the service, passing the
		/// current company as XML; every other origin returns false.
		/// </summary>
		public bool PopulateWeeklyTimesheet(PopulateTimesheetTypes dataSource, byte numberOfWeeks = 0, bool includeMemos = false)
		{
			return cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Live &&
				   TpWs.PopulateWeeklyTimesheet(ToXml(), (byte)dataSource, numberOfWeeks, includeMemos, AppVars.ThisTpApp.CurrentTpCompany.ToXml());
		}

		/// <summary>
		/// Pre-fills the current week with rows from the chosen source, skipping any main code and
		/// work type pair already in the week. Permission is checked before the origin test, so a
		/// refused user throws even on Live. Scheduler hands off to Resource with StandardHours;
		/// the other sources insert rows without hours in one transaction.
		/// </summary>
		public bool PopulateWeeklyTimesheet_Server(PopulateTimesheetTypes dataSource, byte numberOfWeeks, bool includeMemos, TpCompany companyInst)
		{
			CheckIfCurrentUserCanPostForThisEmployee();

			if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Live)
				return false;

			if (dataSource == PopulateTimesheetTypes.Scheduler)
			{
				Resource resource = new Resource(dc);
				return resource.TransferToWeeklyTimePostings_Server(Number, TimesheetStart, StandardHours, 1);
			}

			bool errors = false;

			string sql = "SELECT MainCode, WorkType FROM TransactionsWeekly WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " " +
						 "AND StartDate = " + Convert.ToString(CslData.MakeDateTime(TimesheetStart)) + " ORDER BY ID";
			DataTable existingPostings = dc.GetDataTable(sql, ref errors);

			cslDataTransaction trans = new cslDataTransaction(dc);
			trans.Start(ref errors);
			if (errors)
				return false;

			if (dataSource == PopulateTimesheetTypes.MyJobs)
			{
				// {0} and {1} become the work type and sub code columns and {2} the ledger table
				// joined on main code; only ledger entries with status null or 0 are taken.
				sql = "SELECT f.MainCode, {0}, {1} FROM Favourites f INNER JOIN {2} a ON a.csl_Company = f.csl_Company AND a.Code = f.MainCode AND ISNULL(a.Status, 0) = 0 " +
					  "WHERE f.csl_Company = " + dc.CompanyNumber + " AND f.Employee = " + Number + " ORDER BY f.MainCode";

				ArrayList formatArgs = new ArrayList(3);
				if (companyInst.CostingType == TpCompany.CostingTypes.Commercial)
				{
					formatArgs.Add("a.WorkType");
					formatArgs.Add(companyInst.SubCodeUsage == TpCompany.SubCodesUsageEnum.WorkTypesUsed ? "a.WorkType" : "''");
					formatArgs.Add("CostLedger");
				}
				else
				{
					formatArgs.Add("''");
					formatArgs.Add("''");
					formatArgs.Add("SalesLedger");
				}

				sql = string.Format(sql, formatArgs.ToArray());
			}
			else if (dataSource == PopulateTimesheetTypes.PreviousPostings)
			{
				// Looks back whole weeks: 2 weeks start 14 days before TimesheetStart, and the
				// procedure gets both ends plus the memo flag.
				DateTime fromDate = TimesheetStart.AddDays(-numberOfWeeks * 7);
				sql = "EXEC [GetTimesheetPrePopulated_PreviousPostings] " + dc.CompanyNumber + ", " + Number + ", " + Convert.ToString(CslData.MakeDateTime(fromDate)) + ", " +
					  Convert.ToString(CslData.MakeDateTime(TimesheetStart)) + ", " + CslData.MakeBool(includeMemos);
			}

			// The array is indexed [column, row]: column 0 main code, 1 work type, 2 sub code and,
			// with memos, 3 memo.
			string[,] data = dc.GetStringArrayOfData(sql, ref errors);
			if (errors)
			{
				trans.RollBack();
				return false;
			}

			// With no source rows the empty transaction is committed and the result reflects only
			// the commit.
			if (data == null)
			{
				trans.Commit(ref errors);
				return !errors;
			}

			for (int r = 0; r <= data.GetUpperBound(1); r++)
			{
				bool isNew = true;

				// Only rows present before this call are compared, so repeated pairs within the
				// source data are each inserted.
				if (existingPostings != null && existingPostings.Rows.Count > 0)
				{
					foreach (DataRow existing in existingPostings.Rows)
					{
						if (Convert.ToString(existing["MainCode"]) == data[0, r] && Convert.ToString(existing["WorkType"]) == data[1, r])
						{
							isNew = false;
							break;
						}
					}
				}

				if (isNew)
				{
					if (includeMemos)
					{
						if (!AddWeeklyPosting(ref trans, data[0, r], data[1, r], data[2, r], data[3, r]))
							return false;
					}
					else if (!AddWeeklyPosting(ref trans, data[0, r], data[1, r], data[2, r], ""))
					{
						return false;
					}
				}
			}

			trans.Commit(ref errors);
			return !errors;
		}

		/// <summary>
		/// True when the current week has at least one draft row with a job and hours.
		/// </summary>
		public bool HasWeeklyTimesheetData()
		{
			if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Live)
				return TpWs.HasWeeklyTimesheetData(ToXml());

			string sql = "SELECT COUNT(*) FROM TransWeekly_V WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " " +
						 "AND StartDate = " + Convert.ToString(CslData.MakeDateTime(TimesheetStart)) + " AND HasJob = " + CslData.MakeBool(true) + " AND HasHours = " + CslData.MakeBool(true);

			return Convert.ToInt32(dc.GetScalarValue(sql)) > 0;
		}

		#endregion


		#region Timesheet Adhoc methods

		public string[] ValidatePostingBlockouts_AdhocTimesheet(ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.ValidatePostingBlockouts_AdhocTimesheet(Number, ref errors);

				case cslEnum.CallOriginEnum.Server:
					DataTable result = dc.GetDataTable(string.Format("EXEC [dbo].[ValidatePostingBlockouts_AdhocTimesheet] {0}, {1}, {2}", dc.CompanyNumber, Number, CslData.MakeDateTime(TimesheetStart, CslData.DateTimeConversions.DateOnly)), ref errors);
					if (result != null && result.Rows.Count > 0)
						return GetValidatePostingBlockoutResult(result).ToArray();

					return null;
				default:
					return null;
			}
		}

		/// <summary>
		/// Builds the confirmation prompt: a heading, a blank line, one "Date:" line per blockout
		/// with ", Reason:" appended only when a reason is present, a blank line, then the
		/// question.
		/// </summary>
		private static List<string> GetValidatePostingBlockoutResult(DataTable result)
		{
			List<string> messages = new List<string>() { "The following dates have been flagged in the system", "" };

			foreach (DataRow row in result.Rows)
			{
				string reason = row["Reason"].CNullString();
				if (reason != "")
					reason = ", Reason: " + reason;

				messages.Add("Date: " + row["BlockoutDate"].CNullDate().ToString("dd MMM yyyy") + reason);
			}

			messages.Add("");
			messages.Add("Do you want to continue submitting your timesheet anyway?");

			return messages;
		}

		/// <summary>
		/// Server only, newest first: this employee's draft adhoc rows of the given source from
		/// TransTemp_V; every other origin, Live included, gets null.
		/// </summary>
		public DataSet GetAdhocPostings(LiveTransaction.TransSourceEnum source, ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Server:
					string sql = string.Format("SELECT ID, tDate, MainCode, JobTitle, SalesCode, ClientTitle, ClientMainTitle, SubCode, WorkType, [Memo], [tValue], [WorkTypeDescription], [SubCodeDescription], [tVATAmount], [tVATCode], [Hours], [Category], [ExpenseTypes], [tItemPrice], [tCostPrice], [DocumentID], [StatusID], [EntryID], [StatusDesc], [StatusColour], [EXCRV_ResultID], [EXCRV_Result]  \r\n" +
											   "FROM TransTemp_V WHERE csl_Company = {0} AND EmployeeOrUser = {1} AND Source = '{2}' ORDER BY tDate DESC", dc.CompanyNumber, Number, LiveTransaction.GetSourceText(source));
					return dc.GetDataSet(sql, ref errors);
				default:
					return null;
			}
		}

		/// <summary>
		/// Replaces this employee's draft adhoc rows of one source with postings.Tables[0] in one
		/// transaction. journal -1 writes TransactionsTemp and checks posting rights, with the
		/// admin override only for timesheets; journal 0 or more writes TransactionsJournal rows of
		/// the session user tagged with that journal. Source All covers TS and EC rows. Under
		/// EX_STA, new expense claims keep rows with an EntryID and archive and log removed ones.
		/// </summary>
		public bool SaveAdhocPostings(LiveTransaction.TransSourceEnum source, DataSet postings, int journal = -1)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.SaveAdHocPostings(ToXml(), (byte)source, postings, journal);

				case cslEnum.CallOriginEnum.Server:
					if (journal == -1)
						CheckIfCurrentUserCanPostForThisEmployee(source == LiveTransaction.TransSourceEnum.Timesheet);

					bool errors = false;
					string tableName;
					string extraColumns;
					string entryIdColumn = "";
					string entryIdValue = "";

					cslDataTransaction trans = new cslDataTransaction(dc);
					trans.Start(ref errors);
					if (errors)
						return false;

					if (journal >= 0)
					{
						tableName = "TransactionsJournal";
						extraColumns = ", JournalID, IsBase, Charge, tBand";
					}
					else
					{
						tableName = "TransactionsTemp";
						extraColumns = ", DocumentID, AddDocument, DeleteDocument";
					}

					// Archive copy of TransactionsTemp rows joined to their current status; the
					// last column is a note supplied by each statement below.
					string archiveInsert = " INSERT INTO [TransactionsTempArchive] ([csl_Company],[EmployeeOrUser],[ID],[UserPosting],[Source],[tDate],[MainCode],[WorkType],[SubCode],[Memo],[tValue],[ErrorInfo],[Hours],[tVATAmount],[tVATCode],[tCostPrice],[tItemPrice],[Category],[DocumentID],[AddDocument],[DeleteDocument],[EntryID],[AdditionalInfo]) " +
										   "SELECT T.[csl_Company],T.[EmployeeOrUser],T.[ID],T.[UserPosting],T.[Source],T.[tDate],T.[MainCode],T.[WorkType],T.[SubCode],T.[Memo],T.[tValue],T.[ErrorInfo],T.[Hours],T.[tVATAmount],T.[tVATCode],T.[tCostPrice],T.[tItemPrice],T.[Category],T.[DocumentID],T.[AddDocument],T.[DeleteDocument],T.[EntryID],";
					string statusJoin = " FROM [TransactionsTemp] T LEFT JOIN TransStatuses_V S ON T.[csl_Company] = S.[csl_Company] AND T.[EntryID] = S.[EntryID] WHERE T.[csl_Company] = " + dc.CompanyNumber;

					string sql = "DELETE FROM " + tableName + " WHERE csl_Company = " + dc.CompanyNumber + " ";
					// Status 3 rows are archived with the rejection note and status 1 rows as
					// deleted before submission; the two log statements record status 6 and 9 for
					// the same two groups.
					string archiveRejectedSql = archiveInsert + "'Archived due to posting manager rejection'" + statusJoin + " AND S.[StatusID] = (3) ";
					string archiveDeletedSql = archiveInsert + "'Deleted before submission'" + statusJoin + " AND S.[StatusID] = (1) ";
					string logRejectedSql = "INSERT INTO [dbo].[TransactionsStatusChangeLog] ([csl_Company], [EntryID], [StatusID], [UserNumber]) SELECT " + dc.CompanyNumber + ", T.[EntryID], 6, " + dc.UserNumber + statusJoin + " AND S.[StatusID] = 3 ";
					string logDeletedSql = "INSERT INTO [dbo].[TransactionsStatusChangeLog] ([csl_Company], [EntryID], [StatusID], [UserNumber]) SELECT " + dc.CompanyNumber + ", T.[EntryID], 9, " + dc.UserNumber + statusJoin + " AND S.[StatusID] = 1 ";

					// Journal rows belong to the posting user; ordinary drafts belong to this
					// employee.
					string filter;
					if (journal >= 0)
						filter = "AND UserPosting = " + dc.UserNumber + " ";
					else
						filter = string.Format("AND EmployeeOrUser = {0} ", Number);

					if (source != LiveTransaction.TransSourceEnum.All)
						filter += "AND Source = '" + LiveTransaction.GetSourceText(source) + "' ";
					else
						filter += "AND Source IN ('TS', 'EC') ";

					sql += filter;
					archiveRejectedSql += filter;
					archiveDeletedSql += filter;
					logRejectedSql += filter;
					logDeletedSql += filter;

					TpCompany thisTpCompany = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
					if (!thisTpCompany.GetData())
					{
						cslLogger.cslDatabase.LogError("Error in 'SaveAdhocPostings' - failed to create instance of TpCompany");
						trans.RollBack();
						return false;
					}

					// With the EX_STA company setting and new expense claims, inserted rows get an
					// EntryID from dbo.NextTransactionEntryID().
					if (thisTpCompany.GetConfigItem<bool>("EX_STA", false) && source == LiveTransaction.TransSourceEnum.NewExpenseClaim)
					{
						entryIdColumn += ", EntryID";
						entryIdValue += ", dbo.NextTransactionEntryID()";

						if (postings != null)
						{
							List<string> keptEntryIDs = new List<string>();
							foreach (DataRow row in postings.Tables[0].Rows)
							{
								// Rows still carrying a positive EntryID are kept out of the
								// delete, archive and log statements and are updated below
								// instead.
								if (postings.Tables[0].Columns.Contains("EntryID") && !Convert.IsDBNull(row["EntryID"]) && Convert.ToInt32(row["EntryID"]) > 0)
									keptEntryIDs.Add(Convert.ToString(row["EntryID"]));
							}

							if (keptEntryIDs.Count > 0)
							{
								string entryIdList = StringExtensions.ToCommaSeperatedList(keptEntryIDs.ToArray());
								sql += " AND [EntryID] NOT IN (" + entryIdList + ") ";
								archiveRejectedSql += " AND T.[EntryID] NOT IN (" + entryIdList + ") ";
								archiveDeletedSql += " AND T.[EntryID] NOT IN (" + entryIdList + ") ";
								logRejectedSql += " AND T.[EntryID] NOT IN (" + entryIdList + ") ";
								logDeletedSql += " AND T.[EntryID] NOT IN (" + entryIdList + ") ";
							}

							// Archive and log statements run before the delete in the same batch,
							// so they still see the rows being removed; without postings only the
							// plain delete runs.
							sql = archiveRejectedSql + archiveDeletedSql + logRejectedSql + logDeletedSql + sql;
						}
					}

					trans.ExecuteSQLStatement(sql, ref errors);
					if (errors)
						return false;

					if (postings != null)
					{
						DataTable postingsTable = postings.Tables[0];
						string sourceText = LiveTransaction.GetSourceText(source);
						// addDocument and deleteDocument live outside the loop, so a value set by
						// one row carries over to later rows that do not set it; once addDocument
						// differs from "Add Document", deleteDocument becomes "Delete Document".
						string addDocument = "Add Document";
						string deleteDocument = "";

						foreach (DataRow row in postingsTable.Rows)
						{
							decimal vatAmount = 0;
							string vatCode = "";
							decimal quantity = 0;
							decimal itemPrice = 0;
							string category = "";
							decimal costPrice = 0;
							decimal charge = 0;
							int documentId = 0;
							bool isBase = false;
							int band = 0;
							int entryId = 0;

							if (thisTpCompany.GetConfigItem<bool>("EX_STA", false))
							{
								if (source == LiveTransaction.TransSourceEnum.NewExpenseClaim && postingsTable.Columns.Contains("EntryID") && !Convert.IsDBNull(row["EntryID"]))
									entryId = Convert.ToInt32(row["EntryID"]);
							}

							// With source All, each row's own Source column supplies its source
							// text.
							if (source == LiveTransaction.TransSourceEnum.All)
								sourceText = row["Source"].ToString();

							// Journal timesheet rows also carry the base flag, charge and band,
							// written to the journal's extra columns.
							if (source == LiveTransaction.TransSourceEnum.Timesheet && journal > -1)
							{
								if (postingsTable.Columns.Contains("IsBase") && !Convert.IsDBNull(row["IsBase"]))
									isBase = Convert.ToBoolean(row["IsBase"]);

								if (postingsTable.Columns.Contains("Charge") && !Convert.IsDBNull(row["Charge"]))
									charge = Convert.ToDecimal(row["Charge"]);

								if (postingsTable.Columns.Contains("tBand") && !Convert.IsDBNull(row["tBand"]))
									band = Convert.ToInt32(row["tBand"]);
							}

							if (source == LiveTransaction.TransSourceEnum.ExpenseClaim || source == LiveTransaction.TransSourceEnum.NewExpenseClaim)
							{
								if (postingsTable.Columns.Contains("tVatAmount") && !Convert.IsDBNull(row["tVatAmount"]))
									vatAmount = Convert.ToDecimal(row["tVatAmount"]);

								if (postingsTable.Columns.Contains("tVatCode"))
									vatCode = row["tVatCode"].ToString();

								if (postingsTable.Columns.Contains("tItemPrice") && !Convert.IsDBNull(row["tItemPrice"]))
									itemPrice = Convert.ToDecimal(row["tItemPrice"]);

								// Quantity comes from ItemQty when that column holds a value, else
								// from Hours.
								if (postingsTable.Columns.Contains("ItemQty") && !Convert.IsDBNull(row["ItemQty"]))
									quantity = Convert.ToDecimal(row["ItemQty"]);
								else if (postingsTable.Columns.Contains("Hours") && !Convert.IsDBNull(row["Hours"]))
									quantity = Convert.ToDecimal(row["Hours"]);

								if (postingsTable.Columns.Contains("Category"))
									category = row["Category"].ToString();

								if (postingsTable.Columns.Contains("tCostPrice") && !Convert.IsDBNull(row["tCostPrice"]))
									costPrice = Convert.ToDecimal(row["tCostPrice"]);

								if (postingsTable.Columns.Contains("DocumentID") && !Convert.IsDBNull(row["DocumentID"]))
									documentId = Convert.ToInt32(row["DocumentID"]);

								if (postingsTable.Columns.Contains("AddDocument") && !string.IsNullOrEmpty(row["AddDocument"].ToString()))
									addDocument = row["AddDocument"].ToString();

								if (!addDocument.Equals("Add Document", StringComparison.OrdinalIgnoreCase))
									deleteDocument = "Delete Document";
							}

							// Kept rows are updated by EntryID; the rest are inserted with the
							// next ID for this employee in the target table.
							if (entryId > 0)
							{
								string documentUpdate = ", [DocumentID] = " + CslData.MakeNum(documentId) + ", [AddDocument] = " + CslData.MakeStr(addDocument) + ", [DeleteDocument] = " + CslData.MakeStr(deleteDocument);

								sql = "UPDATE " + tableName + " SET [tDate] = " + CslData.MakeDateTime(row["tDate"]) + ", [MainCode] = " + CslData.MakeStr(row["MainCode"]) + ", [WorkType] = " + CslData.MakeStr(row["WorkType"]) +
									  ", [SubCode] = " + CslData.MakeStr(row["SubCode"]) + ", [Memo] = " + CslData.MakeStr(row["Memo"]) + ", [tValue] = " + CslData.MakeNum(row["tValue"]) +
									  ", [tVATAmount] = " + CslData.MakeNum(vatAmount) + ", [tVATCode] = " + CslData.MakeStr(vatCode) + ", [tItemPrice] = " + CslData.MakeNum(itemPrice) +
									  ", [Hours] = " + CslData.MakeNum(quantity) + ", [Category] = " + CslData.MakeStr(category) + ", [tCostPrice] = " + CslData.MakeNum(costPrice) + documentUpdate + " " +
									  string.Format("WHERE [csl_Company] = {0} AND [EntryID] = {1} ", dc.CompanyNumber, entryId);
							}
							else
							{
								sql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM " + tableName + " WHERE csl_Company = " + dc.CompanyNumber + " AND EmployeeOrUser = " + Number + " ORDER BY ID DESC), 0) + 1; " +
									  "INSERT INTO " + tableName + " (csl_Company, EmployeeOrUser, ID, UserPosting, Source, tDate, MainCode, WorkType, SubCode, [Memo], tValue, tVATAmount, tVATCode, tItemPrice, Hours, Category, tCostPrice" + extraColumns + entryIdColumn + ") " +
									  "VALUES (" + dc.CompanyNumber + ", " + Number + ", @Id, " + dc.UserNumber + ", " + CslData.MakeStr(sourceText) + ", " + Convert.ToString(CslData.MakeDateTime(row["tDate"])) + ", " +
									  CslData.MakeStr(row["MainCode"]) + ", " + CslData.MakeStr(row["WorkType"]) + ", " + CslData.MakeStr(row["SubCode"]) + ", " + CslData.MakeStr(row["Memo"]) + ", " +
									  CslData.MakeNum(row["tValue"]) + ", " + CslData.MakeNum(vatAmount) + ", " + CslData.MakeStr(vatCode) + ", " + CslData.MakeNum(itemPrice) + ", " +
									  CslData.MakeNum(quantity) + ", " + CslData.MakeStr(category) + ", " + CslData.MakeNum(costPrice);

								// Temp rows add the document columns; journal rows add the journal
								// ID, the base flag as 'True' or 'False' text, the charge and the
								// band.
								if (journal == -1)
									sql = sql + ", " + CslData.MakeNum(documentId) + ", " + CslData.MakeStr(addDocument) + ", " + CslData.MakeStr(deleteDocument);
								else
									sql += string.Format(", {0}, '{1}', {2}, {3}", journal, isBase, charge, band);

								sql += entryIdValue;
								sql += ")";
							}

							trans.ExecuteSQLStatement(sql, ref errors);
							if (errors)
								return false;
						}
					}

					trans.Commit(ref errors);
					return !errors;
				default:
					return false;
			}
		}

		/// <summary>
		/// Checks adhoc drafts of one source in TransactionsTemp, or TransactionsJournal when
		/// journal is set: rows must exist, one must have a non-zero value, and none with a value
		/// may lack a main code or date. New expense claims get their own wording, using Job or
		/// Client with a -EX suffix under EXCT, and unless EXXT is on must have no EX rows without
		/// a category. Success returns true with validationErrors null.
		/// </summary>
		public bool ValidateMoveToAdhocReview(LiveTransaction.TransSourceEnum source, ref cslErrorCollection validationErrors, ref bool errors, bool journal = false)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					string validationErrorsXml = "";
					bool result = TpWs.ValidateMoveToAdhocReview(ToXml(), (byte)source, ref validationErrorsXml, ref errors, journal);
					if (!string.IsNullOrEmpty(validationErrorsXml))
						validationErrors = new cslErrorCollection(validationErrorsXml);
					return result;

				case cslEnum.CallOriginEnum.Server:
					validationErrors = new cslErrorCollection();
					TpCompany thisTpCompany = null;
					string tableName = journal ? "TransactionsJournal" : "TransactionsTemp";

					string sql = "SELECT TOP 1 * FROM " + tableName + " WHERE csl_Company = " + dc.CompanyNumber + " AND Source = '" + LiveTransaction.GetSourceText(source) + "' AND EmployeeOrUser = " + Number;
					bool exists = dc.GetExists(sql, ref errors);
					if (errors)
						return false;

					if (!exists)
					{
						validationErrors.Add("{Errors_Post_NoPosts}");
					}
					else
					{
						sql = "SELECT TOP 1 * FROM " + tableName + " WHERE csl_Company = " + dc.CompanyNumber + " AND EmployeeOrUser = " + Number + " AND ABS(ISNULL(tValue, 0)) > 0";
						exists = dc.GetExists(sql, ref errors);
						if (errors)
							return false;

						if (!exists)
						{
							validationErrors.Add("{Err_Post_NoPostVal}");
						}
						else
						{
							sql = "SELECT TOP 1 * FROM " + tableName + " WHERE csl_Company = " + dc.CompanyNumber + " AND EmployeeOrUser = " + Number + " " +
								  "AND (ISNULL(MainCode, '') = '' OR tDate IS NULL) AND ABS(ISNULL(tValue, 0)) > 0 AND Source = '" + LiveTransaction.GetSourceText(source) + "' ";
							exists = dc.GetExists(sql, ref errors);
							if (errors)
								return false;

							if (exists)
							{
								thisTpCompany = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
								if (!thisTpCompany.GetData())
									return false;

								if (source == LiveTransaction.TransSourceEnum.NewExpenseClaim)
								{
									string mainCodeType = thisTpCompany.CostingType == TpCompany.CostingTypes.Commercial ? "Job" : "Client";
									string expenseSuffix = thisTpCompany.GetConfigItem<bool>("EXCT", false) ? "-EX" : "";
									validationErrors.Add("There are some postings with either no date, or no {" + mainCodeType + expenseSuffix + "} specified. Please amend these before submitting.");
								}
								else
								{
									validationErrors.Add("{Err_Post_SomeNoMainDte_" + (byte)thisTpCompany.CostingType + "}");
								}
							}
						}
					}

					if (source == LiveTransaction.TransSourceEnum.NewExpenseClaim)
					{
						// The company is loaded at most once, reusing the instance from the check
						// above.
						if (thisTpCompany == null)
						{
							thisTpCompany = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
							if (!thisTpCompany.GetData())
								return false;
						}

						if (!thisTpCompany.GetConfigItem<bool>("EXXT", false))
						{
							sql = "SELECT TOP 1 * FROM TransactionsTemp WHERE csl_Company = " + dc.CompanyNumber + " AND EmployeeOrUser = " + Number + " AND Category = '' AND Source = 'EX'";
							exists = dc.GetExists(sql, ref errors);
							if (errors)
								return false;

							if (exists)
								validationErrors.Add("No Expense Types selected.");
						}
					}

					if (validationErrors.Count > 0)
						return false;

					validationErrors = null;
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// True when at least one draft of the given source text has a date, a job and a value.
		/// </summary>
		public bool HasAdHocPostingsData(string source)
		{
			if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Live)
				return TpWs.HasAdHocPostingsData(ToXml(), source);

			string sql = "SELECT COUNT(*) FROM TransTemp_V WHERE csl_Company = " + dc.CompanyNumber + " AND EmployeeOrUser = " + Number + " AND Source = " + CslData.MakeStr(source) + " " +
						 "AND HasDate = " + CslData.MakeBool(true) + " AND HasJob = " + CslData.MakeBool(true) + " AND HasValue = " + CslData.MakeBool(true);

			return Convert.ToInt32(dc.GetScalarValue(sql)) > 0;
		}

		/// <summary>
		/// Submits this employee's draft adhoc postings of one source, or the session user's
		/// journal rows, on the same route as weekly submission: read rows, reload the employee,
		/// build and price LiveTransactions, validate, then refer for approval or post and notify.
		/// Journals skip the posting-rights check, the lock-down date and the positive-hours check.
		/// Under EX_STA, entryIDs limits new expense claims to the chosen entries.
		/// </summary>
		public bool SubmitAdhocPostings(LiveTransaction.TransSourceEnum source, bool referToPostingAuthority, short postingManagerUserNumber, ref cslErrorCollection validationErrors, ref cslErrorCollection postingErrors, bool journal = false, string[] entryIDs = null)
		{
			if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Live)
			{
				string validationErrorsXml = "";
				string postingErrorsXml = "";

				bool result = TpWs.SubmitAdhocPostings(ToXml(), (byte)source, referToPostingAuthority, postingManagerUserNumber, ref validationErrorsXml, ref postingErrorsXml, journal, entryIDs);

				if (!string.IsNullOrEmpty(validationErrorsXml))
					validationErrors = new cslErrorCollection(validationErrorsXml);

				if (!string.IsNullOrEmpty(postingErrorsXml))
					postingErrors = new cslErrorCollection(postingErrorsXml);

				return result;
			}

			// Entry IDs are reduced to integer text before being concatenated into SQL lists.
			entryIDs = ToNumericEntryIDs(entryIDs);

			if (!journal)
				CheckIfCurrentUserCanPostForThisEmployee(source == LiveTransaction.TransSourceEnum.Timesheet);

			bool errors = false;

			TpCompany thisTpCompany = new TpCompany(dc);
			DateTime lockDownDate = new DateTime(2000, 1, 1);

			thisTpCompany.Number = short.Parse(dc.CompanyNumber);
			if (!thisTpCompany.GetData())
				return false;

			string tableSuffix = "Temp";
			string extraColumns;
			if (journal)
			{
				tableSuffix = "Journal";
				extraColumns = ", t.JournalID, t.PeriodNumber, t.PYear, t.Charge, t.IsBase, t.tBand, t.PeriodIsLocked, t.Period";
			}
			else
			{
				extraColumns = ", t.DocumentID";
				if (thisTpCompany.GetConfigItem<bool>("EX_STA", false))
					extraColumns += ", t.EntryID";
			}

			string entryIdFilter = "";
			// The entry filter applies only to new expense claims under EX_STA with at least one
			// ID.
			if (thisTpCompany.GetConfigItem<bool>("EX_STA", false) && source == LiveTransaction.TransSourceEnum.NewExpenseClaim && entryIDs != null && entryIDs.Count() > 0)
				entryIdFilter = entryIdFilter + " AND t.[EntryID] IN (" + StringExtensions.ToCommaSeperatedList(entryIDs) + ") ";

			// Journal rows are those posted by the session user; other drafts match on employee
			// alone.
			string userFilter = journal ? "AND t.UserPosting = " + dc.UserNumber : "";
			string sourceFilter = "AND t.Source = '" + LiveTransaction.GetSourceText(source) + "' AND t.HasDate = " + CslData.MakeBool(true) + " AND t.HasJob = " + CslData.MakeBool(true) + " AND t.HasValue = " + CslData.MakeBool(true) + " ";

			string sql;
			// With the advanced calculator the rows come from a view that also supplies
			// CalculatedRate, used as the charge rate for banded timesheet postings.
			if (thisTpCompany.AdvancedEmployeeRateCalculator)
			{
				sql = "SELECT t.CalculatedRate, t.ID, t.tDate, t.MainCode, t.WorkType, t.SubCode, t.Memo, t.tValue, t.ApportionmentC, t.ApportionmentS, t.tVATAmount, t.tVATCode, t.tItemPrice, t.Hours, t.Category, t.tCostPrice" + extraColumns + " " +
					  "FROM [Trans" + tableSuffix + "_QUARIZO_AERC_V] t WHERE t.csl_Company = " + dc.CompanyNumber + " AND t.EmployeeOrUser = " + Number + " " + userFilter + sourceFilter + entryIdFilter + "ORDER BY t.ID";
			}
			else
			{
				sql = "SELECT t.ID, t.tDate, t.MainCode, t.WorkType, t.SubCode, t.Memo, t.tValue, t.ApportionmentC, t.ApportionmentS, t.tVATAmount, t.tVATCode, t.tItemPrice, t.Hours, t.Category, t.tCostPrice" + extraColumns + " " +
					  "FROM Trans" + tableSuffix + "_V t WHERE t.csl_Company = " + dc.CompanyNumber + " AND t.EmployeeOrUser = " + Number + " " + userFilter + sourceFilter + entryIdFilter + "ORDER BY t.ID";
			}

			DataTable postingsData = dc.GetDataTable(sql, ref errors);
			if (errors)
			{
				postingErrors = cslErrorCollection.GetGeneralErrorCollection();
				return false;
			}

			if (postingsData == null || postingsData.Rows.Count <= 0)
			{
				validationErrors = new cslErrorCollection();
				validationErrors.Add("{Errors_Post_NoPosts}");
				return false;
			}

			// Journal submissions are not held to the lock-down date.
			if (DateHelper.IsDate(thisTpCompany.LockDownDate) && !journal)
				lockDownDate = Convert.ToDateTime(thisTpCompany.LockDownDate);

			if (!GetData())
				return false;

			string apportionmentMainCodes = "";
			// Apportionment main codes are only allowed in weekly timesheets; any found here fail
			// the submission and are listed in the message.
			if (TpApp.HasApportionmentMainCodes(postingsData, thisTpCompany.CostingType, ref apportionmentMainCodes))
			{
				validationErrors = new cslErrorCollection();
				if (thisTpCompany.CostingType == TpCompany.CostingTypes.Commercial)
					validationErrors.Add("One or more {Job_P} have been marked for apportionment, and can only be used in weekly timesheets." + Environment.NewLine + apportionmentMainCodes);
				else
					validationErrors.Add("One or more {Client_P} have been marked for apportionment, and can only be used in weekly timesheets." + Environment.NewLine + apportionmentMainCodes);
				return false;
			}

			LiveTransaction[] postings = null;
			int postingCount = 0;

			foreach (DataRow row in postingsData.Rows)
			{
				Array.Resize(ref postings, postingCount + 1);

				LiveTransaction posting = new LiveTransaction(dc)
				{
					EmployeePosting = this,
					UserPosting = short.Parse(dc.UserNumber),
					TransactionDate = DateTime.Parse(Convert.ToString(row["tDate"])),
					Source = source,
					MainCode = Convert.ToString(row["MainCode"]),
					Memo = Convert.ToString(CslGeneral.NotNull(row["Memo"])),
					WorkType = Convert.ToString(CslGeneral.NotNull(row["WorkType"]))
				};

				// Hire and leave dates are checked per posting here only for timesheets.
				if (thisTpCompany.PostingValidateEmployeeDates && source == LiveTransaction.TransSourceEnum.Timesheet)
				{
					if (LeaveDate.HasValue && LeaveDate.Value < posting.TransactionDate)
					{
						validationErrors = new cslErrorCollection();
						validationErrors.Add("You cannot post time beyond your 'Leave Date' of: " + LeaveDate?.ToString("dd/MM/yyyy"));
						return false;
					}

					if (HireDate.HasValue && HireDate.Value > posting.TransactionDate)
					{
						validationErrors = new cslErrorCollection();
						validationErrors.Add("You cannot post time before your 'Hire Date' of: " + HireDate?.ToString("dd/MM/yyyy"));
						return false;
					}
				}

				if (!PostingValidateJobDates(ref validationErrors, ref thisTpCompany, ref posting))
					return false;

				bool isBase = false;
				if (journal)
				{
					// A journal aimed at a locked period fails the whole submission, naming that
					// period.
					if (Convert.ToBoolean(CslGeneral.NotNull(row["PeriodIsLocked"])))
					{
						string period = Convert.ToString(CslGeneral.NotNull(row["Period"]));
						validationErrors = new cslErrorCollection();
						validationErrors.Add("The target period '" + period + "' is locked. You must unlock this period in order to submit these journal entries.");
						return false;
					}

					// Journal postings go into their own period and year instead of the current
					// ones.
					posting.Journal = Convert.ToInt32(CslGeneral.NotNull(row["JournalID"]));
					posting.PeriodOverride = Convert.ToByte(CslGeneral.NotNull(row["PeriodNumber"]));
					posting.YearOverride = Convert.ToByte(CslGeneral.NotNull(row["PYear"]));
					isBase = Convert.ToBoolean(CslGeneral.NotNull(row["IsBase"]));
				}

				if (thisTpCompany.GetConfigItem<bool>("EX_STA", false) && source == LiveTransaction.TransSourceEnum.NewExpenseClaim)
					posting.EntryID = Convert.ToInt32(CslGeneral.NotNull(row["EntryID"]));

				if (source == LiveTransaction.TransSourceEnum.NewExpenseClaim || source == LiveTransaction.TransSourceEnum.ExpenseClaim)
				{
					if (!CslGeneral.IsNull(row["tVATAmount"]))
						posting.VatAmount = Convert.ToDecimal(row["tVATAmount"]);

					posting.VatCode = Convert.ToString(CslGeneral.NotNull(row["tVATCode"]));

					if (!CslGeneral.IsNull(row["Hours"]))
						posting.Hours = Convert.ToDecimal(row["Hours"]);

					if (!CslGeneral.IsNull(row["tItemPrice"]))
						posting.TItemPrice = Convert.ToDecimal(row["tItemPrice"]);

					if (!CslGeneral.IsNull(row["Category"]))
						posting.Category = Convert.ToString(row["Category"]);

					if (!CslGeneral.IsNull(row["DocumentID"]))
						posting.DocumentId = Convert.ToInt32(row["DocumentID"]);
				}

				// New expense claims post tCostPrice minus tVATAmount as cost: 120 with 20 VAT
				// gives 100.
				if (source == LiveTransaction.TransSourceEnum.NewExpenseClaim)
					posting.TCostPrice = row["tCostPrice"].CNullDecimal() - row["tVATAmount"].CNullDecimal();
				else if (!CslGeneral.IsNull(row["tCostPrice"]))
					posting.TCostPrice = Convert.ToDecimal(row["tCostPrice"]);

				if (source == LiveTransaction.TransSourceEnum.Timesheet)
				{
					if (!ValidateAllowNonChargeable(posting.WorkType, posting.MainCode, thisTpCompany, ref validationErrors))
						return false;

					if (!ValidateAllowChargeable(posting.WorkType, posting.MainCode, thisTpCompany, ref validationErrors))
						return false;
				}

				posting.SubCode = thisTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.WorkTypesUsed ? posting.WorkType : Convert.ToString(CslGeneral.NotNull(row["SubCode"]));

				if (source == LiveTransaction.TransSourceEnum.Timesheet)
				{
					posting.TimesheetType = LiveTransaction.TimesheetPostingTypes.Adhoc;
					posting.Hours = decimal.Parse(Convert.ToString(row["tValue"]));

					// Hours.minutes conversion truncated to whole hundredths: 7.20 gives 7 +
					// Fix(20 / 60 × 100) / 100 = 7.33.
					if (EmployeeTimePostingUnits == TpCompany.TimePostingUnitsEnum.AsHoursAndMinutes)
						posting.Hours = Conversion.Fix(posting.Hours) + Conversion.Fix(posting.Hours * 100M % 100M / 60M * 100M) / 100M;

					if (!journal && posting.Hours <= 0)
					{
						validationErrors = new cslErrorCollection();
						validationErrors.Add("Hours must not be less than or equal to 0");
						return false;
					}

					decimal chargeRate = 0;
					bool hasSpecificRate = false;

					// A base journal row keeps its stored charge and band instead of being
					// repriced.
					if (journal & isBase)
					{
						posting.Charge = Convert.ToDecimal(row["Charge"]);
						posting.Band = CslGeneral.GetByte(row["tBand"]);
					}
					else
					{
						// Adhoc pricing uses the job-only rate lookup, without the weekly path's
						// work-type chargeable check, then the work-type rate, then the band.
						if (thisTpCompany.AllowSpecificRates)
							hasSpecificRate = GetSpecificChargeRate(posting.MainCode, ref chargeRate);

						if (!hasSpecificRate && thisTpCompany.AllowWorkTypeRates)
							hasSpecificRate = GetWorkTypeChargeRate(posting.WorkType, ref chargeRate);

						if (hasSpecificRate)
						{
							posting.Charge = posting.Hours * chargeRate;
							// A non-zero stored cost price replaces the hourly cost.
							if (posting.TCostPrice == 0)
								posting.CostPrice = posting.Hours * CostRate;
							else
								posting.CostPrice = posting.TCostPrice;
						}
						else
						{
							if (thisTpCompany.UseWorkTypes || thisTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.WorkTypesUsed)
							{
								if (!string.IsNullOrEmpty(posting.WorkType))
								{
									WorkType workType = new WorkType(dc) { Code = posting.WorkType };
									if (!workType.GetData())
										return false;

									posting.Band = workType.Chargeable ? workType.Band : (byte)0;
								}
							}
							else if (thisTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.DefaultCodesUsed || thisTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.SpecificCodesUsed)
							{
								if (!string.IsNullOrEmpty(posting.SubCode))
								{
									CostCodeBase costCode;
									if (thisTpCompany.SubCodeUsage == TpCompany.SubCodesUsageEnum.DefaultCodesUsed)
									{
										CostDefault costDefault = new CostDefault(dc) { Code = posting.SubCode };
										if (!costDefault.GetData())
											return false;

										costCode = costDefault;
									}
									else
									{
										CostSpecific costSpecific = new CostSpecific(dc) { MainCode = posting.MainCode, Code = posting.SubCode };
										if (!costSpecific.GetData())
											return false;

										costCode = costSpecific;
									}

									posting.Band = costCode.Chargeable ? costCode.Band : (byte)0;
								}
							}
							else
							{
								posting.Band = 1;
							}

							if (posting.Band > 0)
							{
								if (thisTpCompany.AdvancedEmployeeRateCalculator)
									posting.Charge = posting.Hours * Convert.ToDecimal(row["CalculatedRate"]);
								else
									posting.Charge = posting.Hours * Rates[posting.Band - 1];

								posting.CostPrice = posting.Hours * CostRate;
							}
							else
							{
								posting.Charge = 0;
								if (posting.TCostPrice == 0)
									posting.CostPrice = posting.Hours * CostRate;
								else
									posting.CostPrice = posting.TCostPrice;
							}
						}
					}
				}
				else
				{
					// Non-timesheet postings charge their value as entered; the cost is the value
					// too unless a separate cost price was stored.
					posting.Charge = decimal.Parse(Convert.ToString(row["tValue"]));
					posting.CostPrice = posting.TCostPrice == 0 ? Convert.ToDecimal(row["tValue"]) : posting.TCostPrice;
				}

				postings[postingCount] = posting;
				postingCount++;
			}

			validationErrors = ValidateAdhocPostings(thisTpCompany, postings, lockDownDate, ref errors);
			if (errors)
			{
				postingErrors = cslErrorCollection.GetGeneralErrorCollection();
				return false;
			}

			if (validationErrors != null)
				return false;

			LiveTransaction.EmployeePostingTypes postingType = LiveTransaction.GetAdhocEmployeePostingType(source);

			if (referToPostingAuthority)
			{
				if (!AlertPostingManagerOnSubmissionForApproval(postingType, postingManagerUserNumber, postings, thisTpCompany.ShowPostingsInApprovalEmail, thisTpCompany.TimesheetEmailDisplayOverride, entryIDs, thisTpCompany.GetConfigItem<bool>("EX_STA", false)))
					return false;
			}
			else
			{
				int batchNumber = 0;
				if (!new LiveTransaction(dc).PostLiveTransactions(thisTpCompany, source, postings, false, batchNumber))
				{
					postingErrors = cslErrorCollection.GetGeneralErrorCollection();
					return false;
				}

				short currentUserNumber = short.Parse(dc.UserNumber);

				// Reported as approved at once when the session user is the employee's posting or
				// expense authority but not the employee's own user; the approval alert then lists
				// the postings.
				if ((PostingAuthority == currentUserNumber || ExpenseAuthority == currentUserNumber) && UserNumber != currentUserNumber)
				{
					AlertOnPostingManagerApprovalOrRejection(postingType, false, "", batchNumber, thisTpCompany.YearNumber, thisTpCompany.PeriodNumber, thisTpCompany.TimesheetEmailDisplayOverride,
						postings, source == LiveTransaction.TransSourceEnum.NewExpenseClaim, entryIDs, thisTpCompany.GetConfigItem<bool>("EX_STA", false));
				}
				else
				{
					try
					{
						AddPostingsAction(currentUserNumber, "Submitted: Adhoc Timesheet", false, "Z", thisTpCompany.YearNumber + ";" + thisTpCompany.PeriodNumber + ";" + batchNumber, Number);

						if (!AppConfigHelper.BypassSendingEmails)
						{
							string emailText = "submitted";
							string emailSubject = GetPostingTypeDescription(LiveTransaction.EmployeePostingTypes.WeeklyTimesheet).ToLower() + " " + emailText;
							string emailBody = GetPostingTypeDescription(postingType) + " " + emailText + " by " + FullName + ".";

							if (!string.IsNullOrEmpty(TimesheetSubmissionNotificationEmails) &&
								!SendPostingsEmail(0, emailSubject, emailBody, EmailsAsArrayList(TimesheetSubmissionNotificationEmails, ";"), null, thisTpCompany.TimesheetEmailDisplayOverride, true))
								return false;
						}
					}
					catch (Exception ex)
					{
						FileActions.AppendLineToFile("C:\\Temp\\TPLog.txt", ex?.ToString() + Environment.NewLine);
					}
				}
			}

			return true;
		}

		/// <summary>
		/// Returns null when all postings pass. Postings on or before the lock-down date fail
		/// unless the batch holds a new expense claim and the EXBL setting is on. Otherwise each
		/// posting's ValidateNew messages are merged; there is no minimum-hours check here.
		/// </summary>
		private static cslErrorCollection ValidateAdhocPostings(TpCompany thisCompany, LiveTransaction[] postings, DateTime lockDownDate, ref bool errors)
		{
			cslErrorCollection validationErrors = null;

			if (postings.Any(t => t.TransactionDate <= lockDownDate))
			{
				if (!postings.Any(t => t.Source == LiveTransaction.TransSourceEnum.NewExpenseClaim) || !thisCompany.GetConfigItem<bool>("EXBL", false))
				{
					validationErrors = new cslErrorCollection();
					validationErrors.Add("You cannot submit a posting that is earlier than or equal to the current lock down date.");
					return validationErrors;
				}
			}

			foreach (LiveTransaction posting in postings)
			{
				cslErrorCollection postingValidationErrors = posting.ValidateNew(thisCompany, ref errors);
				if (errors)
					return null;

				if (postingValidationErrors != null)
				{
					if (validationErrors == null)
						validationErrors = new cslErrorCollection();

					validationErrors.Add(postingValidationErrors);
				}
			}

			return validationErrors;
		}

		/// <summary>
		/// Sends adhoc postings back with reason; under EX_STA the chosen expense entries are
		/// logged with the rejected status and listed in the email.
		/// </summary>
		public bool RejectAdhocPostings(LiveTransaction.TransSourceEnum source, string reason, string[] entryIDs = null)
		{
			if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Live)
				return TpWs.RejectAdhocPostings(ToXml(), (byte)source, reason, entryIDs);

			entryIDs = ToNumericEntryIDs(entryIDs);

			CheckIfCurrentUserCanPostForThisEmployee(source == LiveTransaction.TransSourceEnum.Timesheet);

			TpCompany thisTpCompany = new TpCompany(dc);
			string emailDisplayOverride = "";

			thisTpCompany.Number = short.Parse(dc.CompanyNumber);
			if (thisTpCompany.GetData())
				emailDisplayOverride = thisTpCompany.TimesheetEmailDisplayOverride;

			return AlertOnPostingManagerApprovalOrRejection(LiveTransaction.GetAdhocEmployeePostingType(source), true, reason, 0, 0, 0, emailDisplayOverride, null, false, entryIDs, thisTpCompany.GetConfigItem<bool>("EX_STA", false));
		}

		/// <summary>
		/// Maps each ID to its integer text, anything non-numeric becoming "0": {"12", "x"} gives
		/// {"12", "0"}; null stays null.
		/// </summary>
		private static string[] ToNumericEntryIDs(string[] entryIDs)
		{
			if (entryIDs == null)
				return null;

			return entryIDs.Select(id => int.TryParse(id, out int value) ? value.ToString() : "0").ToArray();
		}

		#endregion


		#region Stopwatch methods

		/// <summary>
		/// Resets the stopwatch for a new day. Unless bypassValidation is set, an employee with
		/// stopwatch postings and a stopwatch date is left alone and true returned. Otherwise all
		/// stopwatch rows are deleted and, if the stored date is not today, the date is set to now,
		/// both in one transaction batch. The Live branch reloads the employee after success.
		/// </summary>
		public bool CheckStopwatchDate(bool bypassValidation = false)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					if (TpWs.CheckStopwatchDate(ToXml()))
					{
						GetData();
						return true;
					}

					return false;

				case cslEnum.CallOriginEnum.Server:
					CheckIfCurrentUserCanPostForThisEmployee();

					// GetData refreshes HasStopwatchPostings and StopwatchDate before they are
					// tested.
					GetData();

					if (!bypassValidation && HasStopwatchPostings && !string.IsNullOrEmpty(StopwatchDateString))
						return true;

					string[] statements = new string[1];
					bool errors = false;

					statements[0] = "DELETE FROM Stopwatch WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number;

					// The date is rewritten only when it is not today, so repeated resets on one
					// day only clear entries.
					if (StopwatchDate.Date != DateTime.Now.Date)
					{
						Array.Resize(ref statements, 2);
						statements[1] = "UPDATE Employees SET StopwatchDate = " + Convert.ToString(CslData.MakeDateTime(DateTime.Now)) + " WHERE csl_Company = " + dc.CompanyNumber + " AND Number = " + Number;
					}

					dc.ExecuteTransactionBatch(statements, ref errors);
					return !errors;
				default:
					return false;
			}
		}

		public cslErrorCollection ValidateStopwatchStart()
		{
			bool errorFlag = false;
			return ValidateStopwatchStart(ref errorFlag);
		}

		/// <summary>
		/// Collects reasons not to start: an entry still running, a stopwatch date other than
		/// today, or today outside the week of TimesheetStart. Returns null when there are none;
		/// StopwatchDate and TimesheetStart must already be loaded.
		/// </summary>
		public cslErrorCollection ValidateStopwatchStart(ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return cslErrorCollection.FromXml(TpWs.ValidateStopwatchStart(ToXml(), ref errors));

				case cslEnum.CallOriginEnum.Server:
					cslErrorCollection validationErrors = null;

					bool isRunning = HasRunningStopwatchEntry(ref errors);
					if (errors)
						return null;

					if (isRunning)
						cslErrorCollection.AddToCollection(ref validationErrors, "{Errors_Stp_IsRun}");

					if (StopwatchDate.Date != DateTime.Now.Date)
						cslErrorCollection.AddToCollection(ref validationErrors, "{Errors_Stp_Dte}");

					if (!CslGeneral.IsInSameWeek(DateTime.Now, TimesheetStart))
						cslErrorCollection.AddToCollection(ref validationErrors, "{Errors_Stp_CurrWkPost}");

					return validationErrors;
				default:
					return null;
			}
		}

		/// <summary>
		/// COUNT cast to bit gives 1 when any entry of this employee has no end time.
		/// </summary>
		private bool HasRunningStopwatchEntry(ref bool errors)
		{
			string sql = "SELECT TOP 1 CAST(COUNT(*) AS bit) FROM Stopwatch WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " AND EndTime IS NULL";

			object result = dc.GetScalarValue(sql, ref errors);
			if (errors)
				return false;

			return CslGeneral.GetBoolean(result);
		}

		/// <summary>
		/// Opens a stopwatch entry for now unless one is running, in which case it returns true
		/// without adding a row. The next ID is taken across the whole company's Stopwatch table.
		/// </summary>
		public bool StartNewStopwatch()
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.StartNewStopwatch(ToXml());

				case cslEnum.CallOriginEnum.Server:
					CheckIfCurrentUserCanPostForThisEmployee();

					bool errors = false;

					bool isRunning = HasRunningStopwatchEntry(ref errors);
					if (errors)
						return false;

					if (isRunning)
						return true;

					// Only the time of day is kept, on a fixed base date, the same one
					// StopStopwatch uses, so DATEDIFF compares times within one day.
					DateTime startTime = new DateTime(2000, 1, 1, DateTime.Now.Hour, DateTime.Now.Minute, DateTime.Now.Second);

					string sql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM Stopwatch WHERE csl_Company = " + dc.CompanyNumber + " ORDER BY ID DESC), 0) + 1; " +
								 "INSERT INTO Stopwatch (csl_Company, ID, Employee, UserPosting, StartTime) " +
								 "VALUES (" + dc.CompanyNumber + ", @Id, " + Number + ", " + dc.UserNumber + ", " + Convert.ToString(CslData.MakeDateTime(startTime, CslData.DateTimeConversions.DateAndTime)) + ")";

					dc.ExecuteSQLStatement(sql, ref errors);
					return !errors;
				default:
					return false;
			}
		}

		/// <summary>
		/// Collects reasons not to stop: no running entry, a stopwatch date other than today, or
		/// today outside the week of TimesheetStart; null when there are none.
		/// </summary>
		public cslErrorCollection ValidateStopwatchStop(ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return cslErrorCollection.FromXml(TpWs.ValidateStopwatchStop(ToXml(), ref errors));

				case cslEnum.CallOriginEnum.Server:
					cslErrorCollection validationErrors = null;

					string sql = "SELECT TOP 1 CAST(COUNT(*) AS bit) FROM Stopwatch WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " AND EndTime IS NULL";
					bool isRunning = Convert.ToBoolean(dc.GetScalarValue(sql, ref errors));
					if (errors)
						return null;

					if (!isRunning)
						cslErrorCollection.AddToCollection(ref validationErrors, "{Errors_Stpwtch_NotRun}");

					if (StopwatchDate.Date != DateTime.Now.Date)
						cslErrorCollection.AddToCollection(ref validationErrors, "{Errors_Stp_Dte}");

					if (!CslGeneral.IsInSameWeek(DateTime.Now, TimesheetStart))
						cslErrorCollection.AddToCollection(ref validationErrors, "{Errors_Stp_CurrWk}");

					return validationErrors;
				default:
					return null;
			}
		}

		/// <summary>
		/// Closes every open entry at the current time of day and computes Hours from whole
		/// minutes: a start at 09:10 and an end at 10:55 give 105 / 60 = 1.75. Seconds are ignored;
		/// the running check lives in ValidateStopwatchStop.
		/// </summary>
		public bool StopStopwatch()
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.StopStopwatch(ToXml());

				case cslEnum.CallOriginEnum.Server:
					CheckIfCurrentUserCanPostForThisEmployee();

					bool errors = false;

					string endTime = Convert.ToString(CslData.MakeDateTime(new DateTime(2000, 1, 1, DateTime.Now.Hour, DateTime.Now.Minute, DateTime.Now.Second), CslData.DateTimeConversions.DateAndTime));

					string sql = "UPDATE Stopwatch SET EndTime = " + endTime + ", Hours = CAST((DATEDIFF(mi, StartTime, " + endTime + ") / 60.00) AS decimal(18, 2)) " +
								 "WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " AND EndTime IS NULL";

					dc.ExecuteSQLStatement(sql, ref errors);
					return !errors;
				default:
					return false;
			}
		}

		/// <summary>
		/// Overload without a caller transaction.
		/// </summary>
		public bool UpdateStopwatchDate(DateTime newStopwatchDate)
		{
			cslDataTransaction existingTrans = null;
			return UpdateStopwatchDate(newStopwatchDate, ref existingTrans);
		}

		/// <summary>
		/// Sets the stopwatch date, inside trans when given; the Live origin returns false without
		/// any call.
		/// </summary>
		private bool UpdateStopwatchDate(DateTime newStopwatchDate, ref cslDataTransaction trans)
		{
			if (cslAppVars.CalledFrom == cslEnum.CallOriginEnum.Live)
				return false;

			CheckIfCurrentUserCanPostForThisEmployee();

			bool errors = false;

			string sql = "UPDATE Employees SET StopwatchDate = " + Convert.ToString(CslData.MakeDateTime(newStopwatchDate, CslData.DateTimeConversions.DateAndTime)) + " WHERE csl_Company = " + dc.CompanyNumber + " AND Number = " + Number;

			if (trans == null)
				dc.ExecuteSQLStatement(sql, ref errors);
			else
				trans.ExecuteSQLStatement(sql, ref errors);

			return !errors;
		}

		/// <summary>
		/// Saves stopwatch entries through the service on Live or directly on Server.
		/// </summary>
		public bool SaveStopwatch(DataSet entries)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.SaveStopwatch(ToXml(), entries);

				case cslEnum.CallOriginEnum.Server:
					return SaveStopwatch_Server(entries);

				default:
					return false;
			}
		}

		public bool SaveStopwatch_Server(DataSet entries)
		{
			cslDataTransaction existingTrans = null;
			return SaveStopwatch_Server(entries, ref existingTrans);
		}

		/// <summary>
		/// A null DataSet saves an empty table, which clears all of this employee's entries.
		/// </summary>
		private bool SaveStopwatch_Server(DataSet entries, ref cslDataTransaction trans)
		{
			CheckIfCurrentUserCanPostForThisEmployee();

			if (entries != null)
				return SaveStopwatch_Server(entries.Tables[0], ref trans);

			return SaveStopwatch_Server(new DataTable(), ref trans);
		}

		public bool SaveStopwatch_Server(DataTable entries)
		{
			cslDataTransaction existingTrans = null;
			return SaveStopwatch_Server(entries, ref existingTrans);
		}

		/// <summary>
		/// Replaces all stopwatch entries of this employee with the given rows. isBaseTransaction
		/// is true when the caller supplied trans, leaving the commit to the caller; otherwise the
		/// method starts and commits its own. Rows need StartTime, EndTime, MainCode, WorkType,
		/// SubCode, Memo and Hours.
		/// </summary>
		private bool SaveStopwatch_Server(DataTable entries, ref cslDataTransaction trans)
		{
			bool errors = false;
			bool isBaseTransaction = true;

			if (trans == null)
			{
				isBaseTransaction = false;

				trans = new cslDataTransaction(dc);
				trans.Start(ref errors);
				if (errors)
					return false;
			}

			string sql = "DELETE FROM Stopwatch WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number;
			trans.ExecuteSQLStatement(sql, ref errors);
			if (errors)
				return false;

			if (entries != null && entries.Rows.Count > 0)
			{
				foreach (DataRow entry in entries.Rows)
				{
					// ID is company-wide, the highest existing ID plus one, computed in the same
					// batch.
					sql = "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM Stopwatch WHERE csl_Company = " + dc.CompanyNumber + " ORDER BY ID DESC), 0) + 1; " +
						  "INSERT INTO Stopwatch (csl_Company, ID, Employee, UserPosting, StartTime, EndTime, MainCode, WorkType, SubCode, [Memo], Hours) " +
						  "VALUES (" + dc.CompanyNumber + ", @Id, " + Number + ", " + dc.UserNumber + ", " +
						  Convert.ToString(CslData.MakeDateTime(entry["StartTime"], CslData.DateTimeConversions.DateAndTime)) + ", " +
						  Convert.ToString(CslData.MakeDateTime(entry["EndTime"], CslData.DateTimeConversions.DateAndTime)) + ", " +
						  CslData.MakeStr(entry["MainCode"]) + ", " + CslData.MakeStr(entry["WorkType"]) + ", " + CslData.MakeStr(entry["SubCode"]) + ", " +
						  CslData.MakeStr(entry["Memo"]) + ", " + CslData.MakeNum(entry["Hours"], 2) + ")";

					trans.ExecuteSQLStatement(sql, ref errors);
					if (errors)
						return false;
				}
			}

			if (!isBaseTransaction)
			{
				trans.Commit(ref errors);
				return !errors;
			}

			return true;
		}

		/// <summary>
		/// Checks before moving stopwatch time to the weekly sheet: there must be stopwatch
		/// postings, none may still be running, and the stopwatch date must fall in the week of
		/// TimesheetStart. GetData runs first, and a load failure sets errors.
		/// </summary>
		public cslErrorCollection ValidatePostStopwatchToTimesheet(ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return cslErrorCollection.FromXml(TpWs.ValidatePostStopwatchToTimesheet(ToXml(), ref errors));

				case cslEnum.CallOriginEnum.Server:
					errors = !GetData();
					if (errors)
						return null;

					cslErrorCollection validationErrors = null;

					if (!HasStopwatchPostings)
					{
						cslErrorCollection.AddToCollection(ref validationErrors, "{Errors_Stp_NullPost}");
					}
					else
					{
						string sql = "SELECT TOP 1 CAST(COUNT(*) AS bit) FROM Stopwatch WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " AND EndTime IS NULL";
						bool isRunning = Convert.ToBoolean(dc.GetScalarValue(sql, ref errors));
						if (errors)
							return null;

						if (isRunning)
							cslErrorCollection.AddToCollection(ref validationErrors, "{Errors_Stp_IsRunPost}");
					}

					if (!CslGeneral.IsInSameWeek(StopwatchDate, TimesheetStart))
						cslErrorCollection.AddToCollection(ref validationErrors, "{Errors_Stp_CurrWkPost}");

					return validationErrors;
				default:
					return null;
			}
		}

		/// <summary>
		/// Moves stopwatch totals to the weekly draft: hours are summed per main code, work type,
		/// sub code and memo, each sum becomes a new weekly row with hours only on the stopwatch
		/// date's weekday, then the stopwatch is reset to today.
		/// </summary>
		public bool PostStopwatchToTimesheet()
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.PostStopwatchToTimesheet(ToXml());

				case cslEnum.CallOriginEnum.Server:
					CheckIfCurrentUserCanPostForThisEmployee();

					bool errors = false;

					string sql = "SELECT MainCode, WorkType, SubCode, Memo, SUM(Hours) AS Hours FROM Stopwatch WHERE csl_Company = " + dc.CompanyNumber + " AND Employee = " + Number + " " +
								 "GROUP BY MainCode, WorkType, SubCode, Memo";
					object[,] data = dc.GetArrayOfData(sql, ref errors);
					if (errors)
						return false;

					// Monday is 1, so a Wednesday stopwatch date puts the hours in slot 2, column
					// Hours3.
					int weekDay = DateAndTime.Weekday(StopwatchDate, FirstDayOfWeek.Monday);

					cslDataTransaction trans = new cslDataTransaction(dc);
					trans.Start(ref errors);
					if (errors)
						return false;

					for (int r = 0; r <= data.GetUpperBound(1); r++)
					{
						object[] hours = new object[7];
						hours[weekDay - 1] = data[4, r];

						if (!AddWeeklyPosting(ref trans, Convert.ToString(CslGeneral.NotNull(data[0, r])), Convert.ToString(CslGeneral.NotNull(data[1, r])), Convert.ToString(CslGeneral.NotNull(data[2, r])), Convert.ToString(CslGeneral.NotNull(data[3, r])), hours))
							return false;
					}

					trans.Commit(ref errors);
					if (errors)
						return false;

					// Runs after the commit; false here means the rows were added but the
					// stopwatch was not reset.
					return SetStopwatchToToday();
				default:
					return false;
			}
		}

		/// <summary>
		/// Clears the stopwatch and dates it today by forcing CheckStopwatchDate past its early
		/// return, then reloads the employee.
		/// </summary>
		public bool SetStopwatchToToday()
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					bool result = TpWs.SetStopwatchToToday(ToXml());
					if (result)
						GetData();
					return result;

				case cslEnum.CallOriginEnum.Server:
					CheckIfCurrentUserCanPostForThisEmployee();

					if (!CheckStopwatchDate(true))
						return false;

					GetData();
					return true;
				default:
					return false;
			}
		}

		#endregion


		#region Posting methods

		/// <summary>
		/// Refers a submission to postingManagerUserNumber. If that user is not already the expense
		/// authority (new expense claims) or posting authority (other types), the employee row and
		/// this object are updated to name them. A to-do action goes to that manager, tracked
		/// expense entries are logged with status 2, and unless emails are bypassed the manager is
		/// emailed with the further-authority addresses. Any failed step returns false.
		/// </summary>
		private bool AlertPostingManagerOnSubmissionForApproval(LiveTransaction.EmployeePostingTypes postingType, Int16 postingManagerUserNumber, LiveTransaction[] postings = null, bool showPostingsInEmail = false, string emailDisplayOverride = "", string[] entryIDs = null, bool trackStatus = false)
		{
			bool errFlag = false;

			string sql;
			string typeDesc = GetPostingTypeDescription(postingType);

			if (postingType == LiveTransaction.EmployeePostingTypes.NewExpenseClaim)
			{
				if (this.ExpenseAuthority != postingManagerUserNumber)
				{
					this.ExpenseAuthority = postingManagerUserNumber;

					sql = "UPDATE Employees SET ExpenseAuthority = " + postingManagerUserNumber + " WHERE csl_Company = " + dc.CompanyNumber + " AND Number = " + Number;
					dc.ExecuteSQLStatement(sql, ref errFlag);
					if (errFlag)
						return false;
				}
			}
			else
			{
				if (this.PostingAuthority != postingManagerUserNumber)
				{
					PostingAuthority = postingManagerUserNumber;

					sql = "UPDATE Employees SET PostingAuthority = " + postingManagerUserNumber + " WHERE csl_Company = " + dc.CompanyNumber + " AND Number = " + Number;
					dc.ExecuteSQLStatement(sql, ref errFlag);
					if (errFlag)
						return false;
				}
			}

			short userNumber = postingType == LiveTransaction.EmployeePostingTypes.NewExpenseClaim ? ExpenseAuthority : PostingAuthority;

			string action = "Review and Submit: " + this.FullName;

			// Weekly submissions carry the week start in yyyy-MM-dd form as the action's query
			// data.
			string customQueryData = postingType == LiveTransaction.EmployeePostingTypes.WeeklyTimesheet ? this.TimesheetStart.ToString("yyyy-MM-dd") : "";
			if (!AddPostingsAction(userNumber, action, true, "X", customQueryData, this.Number))
				return false;

			//link each expense claim ID to an approval activity ID - used when advising the submitter to approve/reject
			if (trackStatus && postingType == LiveTransaction.EmployeePostingTypes.NewExpenseClaim && entryIDs != null && entryIDs.Count() > 0)
			{
				List<string> queryBatch = new List<string>();

				foreach (var item in entryIDs)
				{
					// One status row per entry, all written in a single transaction batch.
					queryBatch.Add("INSERT INTO [dbo].[TransactionsStatusChangeLog] ([csl_Company], [EntryID], [StatusID], [UserNumber]) VALUES (" + dc.CompanyNumber + ", " + item + ", 2, " + dc.UserNumber + ")");
				}

				dc.ExecuteTransactionBatch(queryBatch.ToArray(), ref errFlag);
				if (errFlag)
					return false;
			}

			if (!AppConfigHelper.BypassSendingEmails)
			{
				string emailText = "submitted for approval";

				string emailSubject = (typeDesc + " " + emailText);
				string emailBody = (typeDesc + " " + emailText + " by " + this.FullName + ".\r\n\r\n");


				if (trackStatus && postingType == LiveTransaction.EmployeePostingTypes.NewExpenseClaim)
				{
					emailBody = "The following expense entries have been submitted for approval by " + this.FullName + ". ";
					showPostingsInEmail = true;
				}

				// The display name falls back from the company-specific programName setting to the
				// general one, then to a built-in default.
				string displayName = System.Configuration.ConfigurationManager.AppSettings["programName." + dc.CompanyNumber];
				if (string.IsNullOrWhiteSpace(displayName))
				{
					displayName = System.Configuration.ConfigurationManager.AppSettings["programName"];

					if (string.IsNullOrWhiteSpace(displayName))
					{
						displayName = "TallyPro";
					}
				}

				emailBody = emailBody + "Please log in to " + displayName + " to review the postings.";

				// Postings are listed only when requested; with entry IDs they are read from the
				// database, otherwise taken from the postings in memory.
				if ((postings != null) & showPostingsInEmail)
				{
					string msg = Environment.NewLine + Environment.NewLine;
					if (postingType != LiveTransaction.EmployeePostingTypes.NewExpenseClaim)
					{
						msg = Environment.NewLine + Environment.NewLine + "If you do not have access to TallyPro, but are required to authorise this person's timesheet, please check the submission details below. You should then reply to all recipients on this email, indicating your approval or rejection of this timesheet.";
					}

					if (entryIDs == null || entryIDs.Length == 0)
						msg = msg + Environment.NewLine + Environment.NewLine + GetEmailPostingsDisplayText(postings);
					else
						msg = msg + Environment.NewLine + Environment.NewLine + GetEmailSubmitRejectDisplayText(entryIDs);

					emailBody += msg;
				}

				if (!SendPostingsEmail(userNumber, emailSubject, emailBody, EmailsAsArrayList(this.PostingAuthorityFurtherEmails, ";"), null, emailDisplayOverride))
					return false;
			}

			return true;
		}

		/// <summary>
		/// Builds one plain-text block per posting for emails: the client title (professional
		/// costing) or job description, or the claim ID for new expense claims, then the date, the
		/// amount or hours, and the memo, each block ending with a blank line. Expense amounts are
		/// cost price plus VAT. Brace tokens are translated through cslServerApp after it loads its
		/// UI strings.
		/// </summary>
		private string GetEmailPostingsDisplayText(LiveTransaction[] postings)
		{
			string returnValue = "";

			cslServerApp cslApp = new cslServerApp();
			cslApp.UpdateUiStrings();

			TpCompany thisTpCompany = new TpCompany(this.dc) { Number = Int16.Parse(this.dc.CompanyNumber) };
			if (!thisTpCompany.GetData())
			{
				cslLogger.cslDatabase.LogError("Error in 'GetEmailPostingsDisplayText' - failed to create instance of TpCompany");
			}

			foreach (LiveTransaction post in postings)
			{
				if (post.Source != LiveTransaction.TransSourceEnum.NewExpenseClaim)
				{
					if (thisTpCompany.CostingType == TpCompany.CostingTypes.Professional)
					{
						Client thisClient = new Client(this.dc) { Code = post.MainCode };
						if (thisClient.GetData())
						{
							returnValue += cslApp.TranslateText("{Client}: " + thisClient.Title + Environment.NewLine);
						}
					}
					else
					{
						Job thisJob = new Job(this.dc) { Code = post.MainCode };
						if (thisJob.GetData())
						{
							returnValue += cslApp.TranslateText("{Job}: " + thisJob.Description + Environment.NewLine);
						}
					}
				}
				else
				{
					if (post.EntryID > 0)
					{
						returnValue += string.Format("Claim ID: {0}\r\n", post.EntryID);
					}
				}

				returnValue = returnValue + "Date: " + post.TransactionDate.ToString("dd/MM/yyyy") + Environment.NewLine;
				if (post.Source == LiveTransaction.TransSourceEnum.NewExpenseClaim)
				{
					returnValue += string.Format("Claim Amount: {0}\r\n", post.TCostPrice + post.VatAmount);
				}
				else
				{
					returnValue = returnValue + "Hours: " + post.Hours + Environment.NewLine;
				}

				if (!string.IsNullOrEmpty(post.Memo))
				{
					returnValue = returnValue + "Memo: " + post.Memo + Environment.NewLine;
				}
				returnValue += Environment.NewLine;
			}

			return returnValue;
		}

		/// <summary>
		/// Same layout as GetEmailPostingsDisplayText but read by entry ID from TransTemp_V, or
		/// from TransLive_V once posted, where tValue is aliased to gross minus VAT so tValue + VAT
		/// gives the gross again. Rows of source EX show their claim ID and amount; other rows show
		/// the client title and hours. Labels take a -EX suffix under the EXCT setting.
		/// </summary>
		private string GetEmailSubmitRejectDisplayText(string[] entryIDs, bool fromTransLive = false)
		{
			string returnValue = "";
			bool queryError = false;

			cslServerApp cslApp = new cslServerApp();
			cslApp.UpdateUiStrings();
			cslApp.UpdateSpecificUiStrings(this.dc);

			string sqlQuery = "";

			if (fromTransLive)
			{
				sqlQuery = @"SELECT EntryID, [Date] AS [tDate], MainCode, JobTitle, SubCode, SubCodeDescription, WorkType, [Hours], GrossAmount - VAT AS [tValue], GrossAmount AS [tCostPrice], VAT AS [tVATAmount], Memo, Source
                    FROM TransLive_V
                    WHERE csl_Company = " + this.dc.CompanyNumber + " AND EntryID in (" + StringExtensions.ToCommaSeperatedList(entryIDs) + ")";
			}
			else
			{
				sqlQuery = @"SELECT EntryID, tDate, MainCode, JobTitle, SubCode, SubCodeDescription, WorkType, [Hours], tValue, tCostPrice, tVATAmount, Memo, Source
                    FROM TransTemp_V
                    WHERE csl_Company = " + this.dc.CompanyNumber + " AND EntryID in (" + StringExtensions.ToCommaSeperatedList(entryIDs) + ")";
			}


			DataTable data = this.dc.GetDataTable(sqlQuery, ref queryError);

			// Nothing is listed when the query fails or finds no rows, and the caller receives an
			// empty string.
			if (data?.Rows?.Count > 0)
			{
				string expCodeTypeSuffix = "";
				TpCompany companyData = new TpCompany(this.dc) { Number = short.Parse(this.dc.CompanyNumber)};
				if (!companyData.GetData())
				{
					cslLogger.cslDatabase.LogError("Error in 'GetEmailSubmitRejectDisplayText' - failed to create instance of TpCompany");
				}
				else if (companyData.GetConfigItem<bool>("EXCT", false))
				{
					expCodeTypeSuffix = "-EX";
				}

				foreach (DataRow row in data.Rows)
				{
					if (row.ColNullSafe<string>("Source") != "EX")
					{
						Client thisClient = new Client(this.dc) { Code = row.ColNullSafe<string>("MainCode") };
						if (thisClient.GetData())
						{
							returnValue += cslApp.TranslateText("{Client}: " + thisClient.Title + Environment.NewLine);
						}
					}
					else
					{
						returnValue += string.Format("Claim ID: {0}\r\n", row.ColNullSafe<int>("EntryID"));
					}

					returnValue = returnValue + "Date: " + row.ColNullSafe<DateTime>("tDate").ToString("dd/MM/yyyy") + Environment.NewLine;
					if (row.ColNullSafe<string>("Source") == "EX")
					{
						returnValue += string.Format("Claim Amount: GBP {0}\r\n", row.ColNullSafe<decimal>("tValue") + row.ColNullSafe<decimal>("tVATAmount"));
					}
					else
					{
						returnValue = returnValue + "Hours: " + row.ColNullSafe<decimal>("Hours") + Environment.NewLine;
					}

					if (!string.IsNullOrEmpty(row.ColNullSafe("JobTitle")))
					{
						string jobDisplayText = cslApp.TranslateText("{Job" + expCodeTypeSuffix + "}");
						returnValue = returnValue + jobDisplayText + ": " + row.ColNullSafe<string>("JobTitle") + Environment.NewLine;
					}

					if (!string.IsNullOrEmpty(row.ColNullSafe("SubCodeDescription")))
					{
						string expTypeDisplayText = cslApp.TranslateText("{SubCode" + expCodeTypeSuffix + "}");
						returnValue = returnValue + expTypeDisplayText + ": " + row.ColNullSafe<string>("SubCodeDescription") + Environment.NewLine;
					}

					if (!string.IsNullOrEmpty(row.ColNullSafe("Memo")))
					{
						returnValue = returnValue + "Memo: " + row.ColNullSafe<string>("Memo") + Environment.NewLine;
					}

					returnValue += Environment.NewLine;
				}
			}

			return returnValue;
		}

		/// <summary>
		/// Splits on the separator with its spaces removed and drops empty pieces: "first;;second;"
		/// gives two entries. Spaces around the addresses themselves are kept.
		/// </summary>
		private ArrayList EmailsAsArrayList(string emails, string seperator)
		{
			string[] emailArray = Strings.Split(emails, seperator.Replace(" ", ""), -1, CompareMethod.Binary);
			ArrayList returnValue = new ArrayList();

			foreach (var item in emailArray)
			{
				if (!string.IsNullOrEmpty(item))
				{
					returnValue.Add(item);
				}
			}

			return returnValue;
		}



		/// <summary>
		/// Reports approval or rejection to the employee. A linked employee user gets an action: a
		/// rejection is a to-do for that user (source Y, with the week start for weekly sheets), an
		/// approval a done item for the session user (source Z, with year;period;batch). Tracked
		/// expense entries are logged as 3 or 4. The email goes to the employee's user; approvals
		/// copy the notification and further-authority lists.
		/// </summary>
		private bool AlertOnPostingManagerApprovalOrRejection(LiveTransaction.EmployeePostingTypes postingType, bool isRejected, string rejectionReason, Int32 newBatchNumberIfPosted = 0, int currentYear = 0, int currentPeriod = 0, string emailDisplayOverride = "",
			LiveTransaction[] postings = null, bool showPostingsInEmail = false, string[] entryIDs = null, bool trackStatus = false)
		{
			bool errFlag = false;

			// The expense authority signs new expense claims; the posting authority signs every
			// other type.
			string postingManagerDetails = postingType == LiveTransaction.EmployeePostingTypes.NewExpenseClaim ? GetPostingManagerDetails(this.ExpenseAuthority, ref errFlag) : GetPostingManagerDetails(this.PostingAuthority, ref errFlag);
			if (errFlag) return false;

			string typeDesc = GetPostingTypeDescription(postingType);

			// Employees without a linked user get no action, but the status log and email steps
			// still run.
			if (UserNumber != 0)
			{
				string action = (isRejected ? "Rejected" : "Approved and Submitted") + ": " + typeDesc;

				short userNumber;

				string customQueryData = "";
				string source;

				if (isRejected)
				{
					if (postingType == LiveTransaction.EmployeePostingTypes.WeeklyTimesheet)
					{
						customQueryData = this.TimesheetStart.ToString("yyyy-MM-dd");
					}
					source = "Y";
					userNumber = this.UserNumber;
				}
				else
				{
					customQueryData = currentYear + ";" + currentPeriod + ";" + newBatchNumberIfPosted;
					source = "Z";
					userNumber = short.Parse(this.dc.UserNumber);
				}

				if (!AddPostingsAction(userNumber, action, isRejected, source, customQueryData, this.Number)) return false;
			}

			//change status of all expense entries to corresponding status "approved and submitted" (4 in client) or "rejected" (3 in client)
			if (trackStatus && postingType == LiveTransaction.EmployeePostingTypes.NewExpenseClaim && entryIDs != null && entryIDs.Count() > 0)
			{
				List<string> queryBatch = new List<string>();

				foreach (var item in entryIDs)
				{
					queryBatch.Add("INSERT INTO [dbo].[TransactionsStatusChangeLog] ([csl_Company], [EntryID], [StatusID], [UserNumber]) VALUES (" + dc.CompanyNumber + ", " + item + ", " + (isRejected ? "3" : "4") + ", " + dc.UserNumber + ")");
				}

				dc.ExecuteTransactionBatch(queryBatch.ToArray(), ref errFlag);
				if (errFlag)
					return false;
			}

			if (!AppConfigHelper.BypassSendingEmails)
			{
				string emailText = isRejected ? "rejected" : "approved and submitted";

				string emailSubject = (typeDesc + " " + emailText);
				string emailBody = ("Your " + typeDesc.ToLower() + " has been " + emailText + " by " + postingManagerDetails + ".");

				if (isRejected)
				{
					emailBody = emailBody + " Please log in to TallyPro to amend your postings and re-submit.";

					// For new expense claims the body is replaced by the claims heading, so the
					// log-in sentence is dropped.
					if (postingType == LiveTransaction.EmployeePostingTypes.NewExpenseClaim)
					{
						emailBody = "The following expense claims have been rejected by " + postingManagerDetails;
						showPostingsInEmail = true;
					}

					if (!string.IsNullOrEmpty(rejectionReason))
						emailBody = emailBody + Environment.NewLine + Environment.NewLine + "Rejection reason: " + rejectionReason;

					if (showPostingsInEmail)
					{
						string postingsMsg = Environment.NewLine + Environment.NewLine + GetEmailSubmitRejectDisplayText(entryIDs);

						// postingsMsg holds only newlines when no entries were found, which counts
						// as whitespace, so the bare IDs are listed instead.
						if (!string.IsNullOrWhiteSpace(postingsMsg))
						{
							emailBody += postingsMsg;
						}
						else
						{
							emailBody = emailBody + "Claims: " + StringExtensions.ToCommaSeperatedList(entryIDs);
						}
					}

					if (!SendPostingsEmail(UserNumber, emailSubject, emailBody, null, null, emailDisplayOverride))
						return false;
				}
				else
				{
					if (postingType == LiveTransaction.EmployeePostingTypes.NewExpenseClaim)
					{
						emailBody = "The following expense claims have been approved by " + postingManagerDetails;
						showPostingsInEmail = true;
					}

					string msg = "";
					if ((postings != null) & showPostingsInEmail)
					{
						if (entryIDs == null || entryIDs.Length == 0)
							msg = msg + Environment.NewLine + Environment.NewLine + GetEmailPostingsDisplayText(postings);
						else
							msg = msg + Environment.NewLine + Environment.NewLine + GetEmailSubmitRejectDisplayText(entryIDs, true);
						emailBody += msg;
					}

					if (!SendPostingsEmail(UserNumber, emailSubject, emailBody, null, EmailsAsArrayList(this.TimesheetSubmissionNotificationEmails + ";" + this.PostingAuthorityFurtherEmails, ";"), emailDisplayOverride))
						return false;
				}
			}

			return true;
		}

		private bool AddPostingsAction(short userNumber, string action, bool toDo, string appObject, string customQueryData, int employeeNumber)
		{
			TpCompany tpCompany = new TpCompany(dc) { Number = short.Parse(dc.CompanyNumber) };
			return tpCompany.AddCustomQueryAction(userNumber, DateTime.Now, action, appObject, customQueryData, toDo, employeeNumber);
		}

		/// <summary>
		/// Sends a plain-text email. Normally it looks up recipientUserNumber's address and fails
		/// when it is empty; with ignoreRecipientUserNumber the extra To list is required and the
		/// lookup is skipped. The session user's address is copied, the sender comes from
		/// configuration with a built-in fallback, and the display name is displayOverride or a
		/// default. Returns the send result; an exception is logged.
		/// </summary>
		private bool SendPostingsEmail(short recipientUserNumber, string subject, string message, ArrayList extraToAddresses = null, ArrayList extraCcAddresses = null, string displayOverride = "", bool ignoreRecipientUserNumber = false)
		{
			bool errFlag = false;
			Exception ex = null;

			if (ignoreRecipientUserNumber && extraToAddresses == null)
			{
				return false;
			}

			string recipientEmail = "";
			if (!ignoreRecipientUserNumber)
			{
				recipientEmail = GetUserEmail(recipientUserNumber, ref errFlag);
				if (string.IsNullOrEmpty(recipientEmail))
				{
					dc.LogGeneralError(ex, string.Format("Could not send postings email as recipient user ID '{0}' has no email address.", recipientUserNumber));

					return false;
				}
			}

			if (errFlag) return false;

			string ccEmail = GetCurrentUserEmail(ref errFlag);
			if (errFlag) return false;

			if (extraToAddresses == null)
			{
				extraToAddresses = new ArrayList();
			}
			// The recipient goes last in the To list, after any extra addresses.
			extraToAddresses.Add(recipientEmail);

			string MailFrom = AppConfigHelper.EmailFromAddress;
			if (MailFrom == null || string.IsNullOrEmpty(MailFrom))
			{
				MailFrom = "noreply@timesheets.example";
			}

			if (extraCcAddresses != null && extraCcAddresses.Count == 0)
				extraCcAddresses = null;

			cslErrorCollection errCollection = null;
			cslData cslDc = null;

			// Mail is handed to an SMTP host on the local machine, in text format.
			var result = cslGeneral.SendEmail(MailFrom, Convert.ToString(displayOverride == null || string.IsNullOrEmpty(displayOverride) ? "TallyPro" : displayOverride), extraToAddresses, extraCcAddresses, null, subject, message, MailPriority.Normal, null,
				"127.0.0.1", cslEnum.MailFormat.Text, ref errCollection, ref ex, ref cslDc, ccEmail);

			if (ex != null)
			{
				dc.LogGeneralError(ex.ToString());
			}

			return result;
		}

		/// <summary>
		/// ISNULL turns a missing address into an empty string.
		/// </summary>
		private string GetUserEmail(Int16 userNumber, ref bool errors)
		{
			string sql = "SELECT TOP 1 ISNULL(Email, '') FROM csl_Users " +
						 "WHERE csl_Company = " + dc.CompanyNumber + " AND Number = " + userNumber;

			return Convert.ToString(dc.GetScalarValue(sql, ref errors));
		}

		private string GetCurrentUserEmail(ref bool errors)
		{
			string sql = "SELECT TOP 1 ISNULL(Email, '') FROM csl_Users " +
						 "WHERE csl_Company = " + dc.CompanyNumber + " AND Number = " + dc.UserNumber;

			return Convert.ToString(dc.GetScalarValue(sql, ref errors));
		}

		/// <summary>
		/// Returns the manager as "First Last &lt;email&gt;", the signer named in approval and
		/// rejection emails.
		/// </summary>
		private string GetPostingManagerDetails(Int16 postingManagerUserNumber, ref bool errors)
		{
			string sql = "SELECT TOP 1 FirstName + ' ' + LastName + ' <' + Email + '>' " +
						 "FROM csl_Users " +
						 "WHERE csl_Company = " + dc.CompanyNumber + " " +
						 "AND Number = " + postingManagerUserNumber;
			return Convert.ToString(dc.GetScalarValue(sql, ref errors));
		}

		/// <summary>
		/// Only the four employee posting types are supported; any other value throws
		/// ArgumentException.
		/// </summary>
		private string GetPostingTypeDescription(LiveTransaction.EmployeePostingTypes postingsType)
		{
			switch (postingsType)
			{
				case LiveTransaction.EmployeePostingTypes.WeeklyTimesheet:
					return "Weekly Timesheet";

				case LiveTransaction.EmployeePostingTypes.AdhocTimesheet:
					return "Adhoc Timesheet";

				case LiveTransaction.EmployeePostingTypes.ExpenseClaim:
					return "Expense Claim";

				case LiveTransaction.EmployeePostingTypes.NewExpenseClaim:
					return "New Expense Claim";

				default:
					throw new ArgumentException("Unsupported posting type", "postingsType");
			}
		}

		/// <summary>
		/// Finds the ChargeRates rate for this job, preferring an employee-specific row: ORDER BY
		/// EmployeeNo DESC places the NULL general row last in SQL Server. Returns false when there
		/// is no row or the rate does not convert, leaving chargeRate untouched.
		/// </summary>
		private bool GetSpecificChargeRate(string jobCode, ref decimal chargeRate)
		{
			string sql = "SELECT TOP 1 [Rate] FROM [ChargeRates] WHERE [csl_Company] = " + dc.CompanyNumber +
						 " AND ([EmployeeNo] = " + Number + " OR [EmployeeNo] IS NULL) AND [CostCode] = " + CslData.MakeStr(jobCode) + " ORDER BY [EmployeeNo] DESC ";
			DataTable result = dc.GetDataTable(sql);

			bool ok;
			if (result.Rows.Count == 1)
			{
				try
				{
					chargeRate = Convert.ToDecimal(result.Rows[0][0]);
					ok = true;
				}
				catch (Exception)
				{
					ok = false;
				}
			}
			else
			{
				return false;
			}

			return ok;
		}

		/// <summary>
		/// Like the job-only overload, but a work type whose Chargeable value reads false returns
		/// true with a rate of 0, so the posting is priced as non-chargeable specific time.
		/// </summary>
		private bool GetSpecificChargeRate(string jobCode, string workTypeCode, ref decimal chargeRate)
		{
			string sql;
			if (!string.IsNullOrEmpty(workTypeCode))
			{
				sql = "SELECT Chargeable FROM WorkTypes WHERE csl_Company = " + dc.CompanyNumber + " AND Code = " + CslData.MakeStr(workTypeCode);

				if (!dc.GetScalarValue(sql).CNullBool())
				{
					chargeRate = 0;
					return true;
				}
			}

			sql = "SELECT TOP 1 [Rate] FROM [ChargeRates] WHERE [csl_Company] = " + dc.CompanyNumber +
						 " AND ([EmployeeNo] = " + Number + " OR [EmployeeNo] IS NULL) AND [CostCode] = " + CslData.MakeStr(jobCode) + " ORDER BY [EmployeeNo] DESC ";
			DataTable result = dc.GetDataTable(sql);

			bool ok;
			if (result.Rows.Count == 1)
			{
				try
				{
					chargeRate = Convert.ToDecimal(result.Rows[0][0]);
					ok = true;
				}
				catch (Exception)
				{
					ok = false;
				}
			}
			else
			{
				return false;
			}

			return ok;
		}

		/// <summary>
		/// Reads the work type's ChargeRate; no row, or a rate that does not convert such as a
		/// null, returns false so pricing falls back to bands.
		/// </summary>
		private bool GetWorkTypeChargeRate(string workTypeCode, ref decimal chargeRate)
		{
			string sql = "SELECT ChargeRate FROM WorkTypes WHERE csl_Company = " + dc.CompanyNumber + " AND Code = " + CslData.MakeStr(workTypeCode);

			DataTable result = dc.GetDataTable(sql);

			bool ok;
			if (result.Rows.Count == 1)
			{
				try
				{
					chargeRate = Convert.ToDecimal(result.Rows[0][0]);
					ok = true;
				}
				catch (Exception)
				{
					ok = false;
				}
			}
			else
			{
				return false;
			}

			return ok;
		}

		/// <summary>
		/// Lists users flagged as line managers plus the employee's current posting authority, so
		/// the present choice always appears; UNION removes the duplicate when both match. Returns
		/// null on error.
		/// </summary>
		public DataSet GetPostingManagers(ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.GetPostingManagers(ToXml(), ref errors);

				case cslEnum.CallOriginEnum.Server:
					string sql = "SELECT [Number], [FullName] FROM [dbo].[csl_Users_V] WHERE [csl_Company] = " + dc.CompanyNumber + " AND [LineManager] = 'True' AND [Number] <> " + Number + " UNION " +
						"SELECT [Number], [FullName] FROM [dbo].[csl_Users_V] WHERE [csl_Company] = " + dc.CompanyNumber + " AND [Number] = " + PostingAuthority + " ORDER BY [FullName]";
					DataSet returnValue = dc.GetDataSet(sql, ref errors);

					return errors ? null : returnValue;

				default:
					return null;
			}
		}
		/// <summary>
		/// Same as GetPostingManagers for expense approvers, using the ExpensesPostingManager flag
		/// and the current ExpenseAuthority.
		/// </summary>
		public DataSet GetExpensePostingManagers(ref bool errors)
		{
			switch (cslAppVars.CalledFrom)
			{
				case cslEnum.CallOriginEnum.Live:
					return TpWs.GetExpensePostingManagers(ToXml(), ref errors);

				case cslEnum.CallOriginEnum.Server:
					string sql = "SELECT [Number], [FullName] FROM [dbo].[csl_Users_V] WHERE [csl_Company] = " + dc.CompanyNumber + " AND [ExpensesPostingManager] = 'True' AND [Number] <> " + Number + " UNION " +
						"SELECT [Number], [FullName] FROM [dbo].[csl_Users_V] WHERE [csl_Company] = " + dc.CompanyNumber + " AND [Number] = " + ExpenseAuthority + " ORDER BY [FullName]";
					DataSet returnValue = dc.GetDataSet(sql, ref errors);

					return errors ? null : returnValue;

				default:
					return null;
			}
		}

		/// <summary>
		/// Collects the distinct main codes whose HasApportionment is 1, each passed through
		/// MakeStr and followed by a comma, and counts them: rows A, A and B flagged give two
		/// codes, count 2, and a trailing comma that ApplyApportionment trims.
		/// </summary>
		private bool HasApportionments(DataTable data, ref string apportList, ref int apportCount)
		{
			var retVal = false;
			List<string> mainCodeList = new List<string>();
			for (int r = 0; r < data.Rows.Count; r++)
			{
				if (Convert.ToInt32(data.Rows[r]["HasApportionment"]) == 1 && !mainCodeList.Contains(Convert.ToString(data.Rows[r]["MainCode"])))
				{
					retVal = true;
					apportList += CslData.MakeStr(Convert.ToString(data.Rows[r]["MainCode"])) + ",";
					mainCodeList.Add(Convert.ToString(data.Rows[r]["MainCode"]));
					apportCount++;
				}
			}

			return retVal;
		}

		/// <summary>
		/// For commercial costing with PostingValidateJobDates on, refuses a posting dated after
		/// the job's completion date or before its start date, worded for time or expenses. A job
		/// that fails to load replaces any earlier errors with one message; date failures add to
		/// the existing collection. Other costing types always pass.
		/// </summary>
		private bool PostingValidateJobDates(ref cslErrorCollection validationErrors, ref TpCompany company, ref LiveTransaction transaction)
		{
			if (company.CostingType == TpCompany.CostingTypes.Commercial && company.PostingValidateJobDates)
			{
				Job thisJob = new Job(dc) { Code = transaction.MainCode };
				if (!thisJob.GetData())
				{
					validationErrors = new cslErrorCollection();
					validationErrors.Add("An error occurred whilst checking the {Job} start and completion dates");
					return false;
				}

				string postingDesc = "time";
				string jobDisplayText = "Job";
				if (transaction.Source == LiveTransaction.TransSourceEnum.ExpenseClaim || transaction.Source == LiveTransaction.TransSourceEnum.NewExpenseClaim)
				{
					postingDesc = "expenses";
					jobDisplayText = "Job-EX";
				}

				if (thisJob.DateCompleted.HasValue && transaction.TransactionDate > thisJob.DateCompleted.Value)
				{
					if (validationErrors == null)
						validationErrors = new cslErrorCollection();

					validationErrors.Add("You cannot post " + postingDesc + " beyond the completion date for {" + jobDisplayText + "}: " + thisJob.Description + " - Completion Date: " + thisJob.DateCompleted?.ToString("dd/MM/yyyy"));
					return false;
				}

				if (thisJob.DateBegan.HasValue && transaction.TransactionDate < thisJob.DateBegan.Value)
				{
					if (validationErrors == null)
						validationErrors = new cslErrorCollection();

					validationErrors.Add("You cannot post " + postingDesc + " before the start date for {" + jobDisplayText + "}: " + thisJob.Description + " - Start Date: " + thisJob.DateBegan?.ToString("dd/MM/yyyy"));
					return false;
				}
			}

			return true;
		}
		#endregion

		/// <summary>
		/// Updates the department through cslWsHelper for the running application's current
		/// company, not dc, and returns that call's success flag.
		/// </summary>
		public bool UpdateEmployeeDeparmtment(string depCode)
		{
			string sql = "UPDATE Employees SET Department = " + CslData.MakeStr(depCode) + " WHERE csl_Company = " + AppVars.ThisTpApp.CurrentTpCompany.Number + " AND Number = " + this.Number;
			return cslWsHelper.ExecuteSqlStatement(sql);
		}
	}
}
