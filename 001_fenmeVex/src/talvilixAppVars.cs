// Global state of the running program: the application object and where calls come from.
using System.Reflection;
using fenmeVex.Abstractions.App;
using fenmeVex.Abstractions.Services;

namespace fenmeVex
{
    public class talvilixAppVars
    {
        protected talvilixAppVars() { }

        public static talvilixApplication ThisApp { get; set; }

        // The signed-in user, as TallyProWin's import screens read it.
        public static talvilixUser CurrentUser => ThisApp?.CurrentUser;

        public static talvilixEnum.CallOriginEnum CalledFrom { get; set; } = talvilixEnum.CallOriginEnum.FromClient;

        public static Assembly EntryAssembly { get; set; }

        public static ICslAppGlobal ThisProductApp { get; set; }

        public static ICslWebServiceProxy WebServiceHelperBase { get; set; }

        public static string TargetWinAssemblyPath { get; set; }

        public static string TargetWinAssembly { get; set; }

        public static string TargetAppName { get; set; }

        public static bool AppInvokedByMediaUpdateManager { get; set; }

        public static bool UseWebApi { get; set; }
    }
}
