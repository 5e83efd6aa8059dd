// What the main window's status bar reads from the signed-in user.
namespace fenmeVex
{
    public interface IUser
    {
        string FullName { get; }
        string LogCode { get; }
        string UserNumber { get; }
        string RolesAsString { get; }
        byte AccessLevel { get; }
        string CompanyCode { get; }
        string CompanyNumber { get; }
    }
}
