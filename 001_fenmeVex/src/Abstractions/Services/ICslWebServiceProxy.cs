/*
 * Contract for fetching the serialised company, reporting failure through the ref flag.
 */
namespace fenmeVex.Abstractions.Services
{
    public interface ICslWebServiceProxy
    {
        string GetCompany(ref bool errors);
    }
}
