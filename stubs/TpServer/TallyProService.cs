// Stands in for the TallyPro side of the application server (the operations of TallyProCommon.TpServer.cslAppServices).
// The operations it shares with the framework service (the data channel, KeepAlive, CloseAuthenticatedSession, ...)
// are served by the same handlers; the business operations are in TallyProService.Objects.cs.
using System;
using System.Threading;
using fenmeVex;

namespace TpServer
{
    public partial class TallyProService : FrameworkService
    {
        /// <summary>Starts a business call as the origin the object's own switch sends to its SQL on dc (see BusinessCall).</summary>
        protected static BusinessCall As(cslEnum.CallOriginEnum origin) { return new BusinessCall(origin, SoapCallContext.Current?.Session); }

        internal static BusinessCall As(cslEnum.CallOriginEnum origin, Session session) { return new BusinessCall(origin, session); }
    }

    /// <summary>
    /// One served business call: talvilixAppVars.CalledFrom (one value for the whole domain) set to the server origin for
    /// the call's length, one call at a time, and a talvilixData for the session's company and user.
    /// </summary>
    public sealed partial class BusinessCall : IDisposable
    {
        private static readonly object Gate = new object();
        private readonly cslEnum.CallOriginEnum _Previous;

        public Session Session { get; private set; }
        public talvilixData Dc { get; private set; }

        internal BusinessCall(cslEnum.CallOriginEnum origin, Session session)
        {
            Monitor.Enter(Gate);
            _Previous = talvilixAppVars.CalledFrom;
            talvilixAppVars.CalledFrom = origin;
            Session = session;
            Dc = ServerDatabase.Data(session);
        }

        /// <summary>The object the client sent (its ToXml), with this call's dc.</summary>
        public T Bo<T>(string inst) where T : talvilixBoBase
        {
            T bo = (T)Tools.CslXml.DeSerialiseFromXml(inst, typeof(T));
            if (bo == null) throw new ArgumentException("No " + typeof(T).Name + " was sent.");
            bo.dc = Dc;
            return bo;
        }

        /// <summary>A new object with this call's dc.</summary>
        public T Bo<T>() where T : talvilixBoBase, new() { return new T { dc = Dc }; }

        public void Dispose()
        {
            talvilixAppVars.CalledFrom = _Previous;
            Monitor.Exit(Gate);
        }
    }
}
