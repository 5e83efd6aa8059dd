/*
 * Returns the web service proxy currently stored in cslAppVars.WebServiceHelperBase.
 */
using fenmeVex.Abstractions.Services;

namespace fenmeVex.Helpers
{
    public static class cslServiceProvider
    {
        public static ICslWebServiceProxy GetWebServiceProxy()
        {
            return cslAppVars.WebServiceHelperBase;
        }
    }
}
