// Stands in for the TallyPro side of the application server (the operations of TallyProCommon.TpServer.cslAppServices).
// The operations it shares with the framework service (the data channel, KeepAlive, CloseAuthenticatedSession, ...)
// are served by the same handlers.
namespace TpServer
{
    public class TallyProService : FrameworkService
    {
    }
}
