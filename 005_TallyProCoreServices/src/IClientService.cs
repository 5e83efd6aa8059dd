/*
 * Declares the client lookup by company and code, and the jobs check.
 */
using TallyProCore.DataObjects;

namespace TallyProCore.Services
{
    public interface IClientService
    {
        ClientObject GetClient(int companyNumber, string code);
        bool HasJobs(int companyNumber, string clientCode, out bool errors);
    }
}
