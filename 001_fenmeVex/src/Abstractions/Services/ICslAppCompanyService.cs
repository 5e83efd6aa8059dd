/*
 * Contract for fetching a typed company object by number through a given web service proxy.
 */
using System.Web.Services.Protocols;
using Tools.CslCore.Abstractions.Interfaces;

namespace fenmeVex.Abstractions.Services
{
    public interface ICslAppCompanyService
    {
        T GetAppCompany<T>(int companyNumber, ICslWebServiceProxy webServiceProxy) where T : ICslAppCompanyObject, new();
    }
}
