/*
 * Builds business objects for the signed-in user from the app's current user and company numbers,
 * loading each one through its own GetData call. The lookups return null when GetData reports
 * failure, and the company lookup also raises a caller-supplied error flag. UpdateEmployee reloads
 * the shared current employee in place.
 */
using fenmeVex;
using TallyProCommon.Classes;
using Tools;

namespace TallyProCommon.ClientApp
{
    public static class BusinessObjects
    {
        public static TpUser GetCurrentTpUser()
        {
            // short.Parse throws if UserNumber is not a whole number in the short range; only
            // Number is set here and nothing is loaded.
            return new TpUser { Number = short.Parse(cslAppVars.ThisApp.CurrentUser.UserNumber) };
        }

        public static Employee GetEmployee(short employeeNumber)
        {
            var emp = new Employee { Number = employeeNumber };
            if (emp.GetData(Employee.DataRetrievalFields.EmployeeNumber))
            {
                return emp;
            }

            return null;
        }

        public static Employee GetEmployeeForCurrentUser()
        {
            var emp = new Employee { UserNumber = short.Parse(cslAppVars.ThisApp.CurrentUser.UserNumber) };
            if (emp.GetData(Employee.DataRetrievalFields.UserNumber))
            {
                return emp;
            }

            return null;
        }

        public static void UpdateEmployee()
        {
            if (AppVars.ThisTpApp.CurrentEmployee == null)
                return;

            // Reloads by employee number into the shared object that other code reads through
            // AppVars.ThisTpApp.
            AppVars.ThisTpApp.CurrentEmployee.GetData(Employee.DataRetrievalFields.EmployeeNumber);
        }
        public static TpCompany GetCurrentTpCompany(ref bool errors)
        {
            var com = new TpCompany { Number = (short)System.Convert.ToInt32(cslAppVars.ThisApp.CurrentUser.CompanyNumber) };

            if (com.GetData())
            {
                return com;
            }

            // errors is only ever set to true here and never cleared, so the caller must
            // initialise it before the call.
            errors = true;
            return null;
        }
    }
}
