/*
 * Sets up the client-wide application state and gives typed access to its SOAP service.
 * SetGlobalVars first marks the call origin as client and stores the application. Unless the
 * request turns data loading off, it then creates the global object if needed and publishes it and
 * the application in cslAppVars. After that it fills the company, then the user, then the
 * app-specific data. Subclasses supply the service, the company and user loaders, and an optional
 * SetAppSpecific hook.
 */
using System.Net;
using System.Web.Services.Protocols;
using fenmeVex.Rules;
using Tools.CslCore.Abstractions.Interfaces;

namespace fenmeVex.Abstractions.App
{
    public abstract class CslAppGlobal : ICslAppGlobal
    {
        public class SetGlobalVarsRequest
        {
            public IApplication CslAppInstance { get; set; }
            /// <summary>
            /// Defaults to true. When false, SetGlobalVars only records the origin and the
            /// application, and leaves the global object and cslAppVars.ThisProductApp untouched.
            /// </summary>
            public bool GetData = true;
        }
        
        public abstract SoapHttpClientProtocol AppServiceBase { get; }

        public abstract ICslAppCompanyObject CurrentAppCompanyBase { get; set; }

        public abstract ICslAppUser CurrentAppUserBase { get; set; }

        public abstract ICslAppCompany CurrentAppCompanyServiceBase { get; set; }

        public abstract ICslAppUser GetCurrentAppUser();

        public abstract ICslAppCompanyObject GetCurrentAppCompany(out ICslAppCompany appCompany, out bool errors);

        public T GetAppService<T>() where T : SoapHttpClientProtocol, new()
        {
            // When URL changes are off, the stored service is returned as it is. Otherwise
            // SetCslServerWs(true) runs first, on every call. The as-cast gives null when the
            // stored service is not a T.
            if (cslAppVars.ThisApp != null && !cslAppVars.ThisApp.AllowOnlineWebServiceUrlChange)
            {
                return cslAppVars.ThisProductApp.AppServiceBase as T;
            }

            if (cslAppVars.ThisApp != null)
            {
                cslAppVars.ThisApp.SetCslServerWs(true);
            }
            
            return cslAppVars.ThisProductApp?.AppServiceBase as T;
        }

        public static void SetGlobalVars<T>(SetGlobalVarsRequest request, ref IApplication app, ref ICslAppGlobal appGlobal) where T : CslAppGlobal, new()
        {
            // Set before any loading, because CslAppCompany.GetData throws NotSupportedException
            // when the origin is the server.
            cslAppVars.CalledFrom = cslEnum.CallOriginEnum.FromClient;
            app = request.CslAppInstance;
            if (!request.GetData)
            {
                return;
            }
            if (appGlobal == null)
            {
                appGlobal = new T();
            }
            cslAppVars.ThisProductApp = appGlobal;
            cslAppVars.ThisApp = app as talvilixApplication;
            SetAppCompany(ref appGlobal);
            SetAppUser(ref appGlobal);
            appGlobal.SetAppSpecific();
        }

        public static void SetAppUser(ref ICslAppGlobal appGlobal)
        {
            // Cleared first, so a loader that throws leaves null rather than the previous user.
            appGlobal.CurrentAppUserBase = null;
            appGlobal.CurrentAppUserBase = appGlobal.GetCurrentAppUser();
        }

        public static void SetAppCompany(ref ICslAppGlobal appGlobal)
        {
            // Cleared first, as in SetAppUser. The company service object comes back through the
            // out parameter.
            appGlobal.CurrentAppCompanyBase = null;
            ICslAppCompany appCompany;
            bool errors;
            appGlobal.CurrentAppCompanyBase = appGlobal.GetCurrentAppCompany(out appCompany, out errors);
            appGlobal.CurrentAppCompanyServiceBase = appCompany;
        }

        public virtual void SetAppSpecific()
        {

        }

        public class SetWebServiceRequest
        {
            public string CompanyNumber { get; set; }

            public string UserNumber { get; set; }

            public string Token { get; set; }

            public string Url { get; set; }

            public IWebProxy Proxy { get; set; }
        }
    }
}
