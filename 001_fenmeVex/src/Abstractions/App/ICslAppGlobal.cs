/*
 * Contract for the client-wide application object: its SOAP service, current company and user,
 * their loaders, and an app-specific hook that SetGlobalVars calls last.
 */
using System.Web.Services.Protocols;
using Tools.CslCore.Abstractions.Interfaces;

namespace fenmeVex.Abstractions.App
{
    public interface ICslAppGlobal
    {
        SoapHttpClientProtocol AppServiceBase { get; }

        ICslAppCompanyObject CurrentAppCompanyBase { get; set; }

        ICslAppUser CurrentAppUserBase { get; set; }

        ICslAppCompany CurrentAppCompanyServiceBase { get; set; }

        ICslAppUser GetCurrentAppUser();

        ICslAppCompanyObject GetCurrentAppCompany(out ICslAppCompany appCompany, out bool errors);

        void SetAppSpecific();
    }
}
