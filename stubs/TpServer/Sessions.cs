// Stands in for the application server's session store: tokens handed out at login, keyed to a company and a user,
// with a sliding expiry that KeepAlive and every call renew.
using System;
using System.Collections.Concurrent;
using System.Linq;
using System.Security.Cryptography;

namespace TpServer
{
    public sealed class Session
    {
        public string Token { get; internal set; }
        public short CompanyNumber { get; internal set; }
        public short UserNumber { get; internal set; }
        public DateTime Expires { get; internal set; }
    }

    public static class Sessions
    {
        private static readonly ConcurrentDictionary<string, Session> _Sessions = new ConcurrentDictionary<string, Session>(StringComparer.Ordinal);

        /// <summary>How long a session lives without a call.</summary>
        public static TimeSpan Lifetime = TimeSpan.FromMinutes(30);

        internal static Session Open(short companyNumber, short userNumber)
        {
            byte[] bytes = new byte[32];
            using (RandomNumberGenerator random = RandomNumberGenerator.Create()) random.GetBytes(bytes);
            Session session = new Session
            {
                Token = Convert.ToBase64String(bytes),
                CompanyNumber = companyNumber,
                UserNumber = userNumber,
                Expires = DateTime.UtcNow + Lifetime
            };
            _Sessions[session.Token] = session;
            return session;
        }

        /// <summary>
        /// Opens a session for a user without a login, for the tests that begin behind the licence check.
        /// In process only: no operation of the served services reaches it.
        /// </summary>
        public static string OpenForTest(short companyNumber, short userNumber)
        {
            return Open(companyNumber, userNumber).Token;
        }

        /// <summary>The live session the header's token names, for the header's company and user; renewed. Null when none.</summary>
        internal static Session Find(SoapHeaderValues header)
        {
            Session session;
            if (string.IsNullOrEmpty(header?.AuthenticationToken) || !_Sessions.TryGetValue(header.AuthenticationToken, out session)) return null;
            if (session.Expires < DateTime.UtcNow)
            {
                _Sessions.TryRemove(session.Token, out session);
                return null;
            }
            if (header.CompanyNumber != session.CompanyNumber.ToString() || header.UserNumber != session.UserNumber.ToString()) return null;
            session.Expires = DateTime.UtcNow + Lifetime;
            return session;
        }

        internal static void Close(Session session)
        {
            Session removed;
            if (session != null) _Sessions.TryRemove(session.Token, out removed);
        }

        internal static bool HasOpenSession(short companyNumber, short userNumber)
        {
            DateTime now = DateTime.UtcNow;
            return _Sessions.Values.Any(s => s.CompanyNumber == companyNumber && s.UserNumber == userNumber && s.Expires >= now);
        }
    }
}
