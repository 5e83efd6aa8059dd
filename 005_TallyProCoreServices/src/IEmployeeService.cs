/*
 * Declares the linked-user check, returning a message and error flag.
 */
namespace TallyProCore.Services
{
    public interface IEmployeeService
    {
        bool IsLinkedUserValid(int companyNumber, int employeeNumber, int userNumber, out string message, out bool errors);
    }
}
