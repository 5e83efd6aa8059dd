/*
 * Decides whether a user may be linked to an employee by running the IsLinkedUserValid stored
 * procedure and reading its single returned value as a message. Any non-blank message means the
 * link is not valid, and the message is handed back to the caller.
 */
using Tools.TalvilixCore.Abstractions.Services;
using Tools.DataIO.Sql;

namespace TallyProCore.Services
{
    /// <summary>
    /// Encapsulates logic not covered by any of the individual specialised services
    /// across the whole contacts module.
    /// </summary>
    public class EmployeeService : DataAccessService, IEmployeeService
    {
        public EmployeeService(ISqlDataConnection connection)
            : base(connection) { }

        /// <summary>
        /// All three numbers must be at least 1, or an ArgumentException is thrown before any SQL
        /// runs.
        /// </summary>
        public bool IsLinkedUserValid(int companyNumber, int employeeNumber, int userNumber, out string message, out bool errors)
        {
            if (companyNumber < 1)
                throw new System.ArgumentException("Must be greater than zero", nameof(companyNumber));
            if (employeeNumber < 1)
                throw new System.ArgumentException("Must be greater than zero", nameof(employeeNumber));
            if (userNumber < 1)
                throw new System.ArgumentException("Must be greater than zero", nameof(userNumber));

            // The three integers are inlined into the EXEC text in the order company, employee,
            // user, and the scalar result goes through CNullString before being stored.
            message = Tools.TalvilixGeneral.CNullString(ExecuteScalar($"EXEC [dbo].[IsLinkedUserValid] {companyNumber}, {employeeNumber}, {userNumber}", out errors));
            // A failed query returns false whatever the message holds.
            if (errors)
                return false;
            // Valid only when the message is blank. For example, a returned reason text gives
            // false with that text in message.
            return string.IsNullOrWhiteSpace(message);
        }
    }
}
