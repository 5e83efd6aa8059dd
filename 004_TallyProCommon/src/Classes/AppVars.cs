/*
 * Static slots shared across the program for application, server-service and TpApp references;
 * nothing here assigns them.
 */
using Tools.CslCore;
using fenmeVex;
using fenmeVex.cslLogger;

namespace TallyProCommon.Classes
{
    public static class AppVars
    {
        public static cslApplication ThisApp;
        public static TpServer.cslAppServices TpServerWs;

        public static TpApp ThisTpApp { get; set; }
    }
}
