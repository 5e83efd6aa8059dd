using Tools.CslCore;
using fenmeVex;
using fenmeVex.cslQUARIZO;
using fenmeVex.cslLogger;
using fenmeVex.cslLogger.cslLoggerMessage;

namespace TallyProCommon.Classes
{
    /// <summary>
    /// Process-wide static state; every caller shares these values.
    /// </summary>
    public static class AppVars
    {
        public static fenmeVex.cslApplication ThisApp;
        public static fenmeVex.cslServer.cslAppServices TpServerWs;

        public static TpApp ThisTpApp { get; set; }
    }
}
