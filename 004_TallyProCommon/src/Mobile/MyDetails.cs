/*
 * Fills a mobile summary for one employee: hours on live timesheets for the current week and the
 * two before it, the company name, and the user's name and last login. It works only when called
 * from WinApp and uses the inherited dc connection for every lookup. It returns false when the
 * employee or the company number can't be resolved, or when anything throws.
 */
using System;
using fenmeVex;
using fenmeVex.Services;
using Tools;

namespace TallyProCommon.Mobile
{
    public class MyDetails : cslBoBase
    {
        public MyDetails()
        {
        }

        public MyDetails(cslData dc) : base(dc)
        {
        }

        public string UserFirstName { get; set; }
        public string UserLastName { get; set; }
        public string CompanyName { get; set; }
        public DateTime LastLogin { get; set; }

        public decimal HoursThisWeek { get; set; }
        public decimal HoursLastWeek { get; set; }
        public decimal HoursWeekBefore { get; set; }

        public bool GetData(short employeeNumber)
        {
            switch (cslAppVars.CalledFrom)
            {
                case cslEnum.CallOriginEnum.WinApp:
                    try
                    {
                        var employee = new Employee(dc) { Number = employeeNumber };
                        if (employee.GetData(Employee.DataRetrievalFields.EmployeeNumber))
                        {
                            // The weeks count back from employee.TimesheetStart in 7-day steps, so
                            // the three totals cover three consecutive weeks.
                            HoursThisWeek = employee.GetHoursForWeek(employee.TimesheetStart, LiveTransaction.TimesheetPostingTypes.Live);
                            HoursLastWeek = employee.GetHoursForWeek(employee.TimesheetStart.AddDays(-7), LiveTransaction.TimesheetPostingTypes.Live);
                            HoursWeekBefore = employee.GetHoursForWeek(employee.TimesheetStart.AddDays(-14), LiveTransaction.TimesheetPostingTypes.Live);
                        }
                        else
                        {
                            return false;
                        }

                        // A failed parse leaves 0, which the next check rejects.
                        short.TryParse(dc.CompanyNumber, out var companyNumber);
                        if (companyNumber == 0)
                        {
                            return false;
                        }

                        var company = new cslCompany(companyNumber.ToString());
                        // A failed company load leaves CompanyName unset but does not stop the
                        // method.
                        if (company.GetData(dc))
                            CompanyName = company.Name;

                        // This is set before the user lookup, so missing user details still count
                        // as success and the name and LastLogin fields keep their defaults.
                        RecordFound = true;

                        // An unparsable UserNumber becomes 0.
                        short.TryParse(dc.UserNumber, out var userNumber);
                        var user = new cslUser(companyNumber, userNumber, dc) { IsMultiCompany = true };
                        if (!user.GetData(true))
                        {
                            return true;
                        }
                        LastLogin = user.LastLogin;
                        UserFirstName = user.FirstName;
                        UserLastName = user.LastName;
                        return true;
                    }
                    catch (Exception)
                    {
                        return false;
                    }
                default:
                    return false;
            }
        }
    }
}
