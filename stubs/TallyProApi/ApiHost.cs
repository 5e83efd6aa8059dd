// Stands in for the TallyPro REST API that fenmeVex's WebApiServiceBase and TallyProCommon's WebApiService call:
// auth/Authenticate and auth/RefreshToken (a plain sign-in: the user's credentials checked against csl_Users, bearer and
// refresh tokens issued), and the client and employee calls, whose work is done
// by TallyProCore's ClientService and EmployeeService on the stand-in database, for the signed-in user's company.
using System;
using System.Collections.Concurrent;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using fenmeVex;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using SqlServer;
using TallyProCore.Services;
using Tools.CslCore.Models.Authentication;
using Tools.DataIO.Sql;

namespace TallyProApi
{
    public sealed class ApiHost : MarshalByRefObject
    {
        private sealed class Grant { public int Company, User; public DateTime Expires; }

        /// <summary>How long a bearer token lives; a refresh token lives until it is used.</summary>
        public static TimeSpan BearerLifetime = TimeSpan.FromMinutes(20);

        private readonly ConcurrentDictionary<string, Grant> _Bearers = new ConcurrentDictionary<string, Grant>(StringComparer.Ordinal);
        private readonly ConcurrentDictionary<string, Grant> _Refreshes = new ConcurrentDictionary<string, Grant>(StringComparer.Ordinal);
        private HttpListener _Listener;
        private SqlDataConnection _Connection;

        public string BaseUrl { get; private set; }

        /// <summary>Serves http://127.0.0.1:port/tallyproapi/ on the database file (created from the schema and seed when missing).</summary>
        public void Start(int port, string databasePath)
        {
            SqlServerFactory.Register();
            if (string.IsNullOrEmpty(databasePath))
                databasePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TallyPro", "TallyPro.db");
            databasePath = Path.GetFullPath(databasePath);
            if (!File.Exists(databasePath))
            {
                Directory.CreateDirectory(Path.GetDirectoryName(databasePath));
                string scripts = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database");
                SqlServerFactory.CreateDatabase(databasePath, File.ReadAllText(Path.Combine(scripts, "Schema.sql")), File.ReadAllText(Path.Combine(scripts, "Seed.sql")));
            }
            _Connection = new SqlDataConnection(SqlServerFactory.InvariantName, "Data Source=" + databasePath);
            BaseUrl = "http://127.0.0.1:" + port + "/tallyproapi/";
            _Listener = new HttpListener();
            _Listener.Prefixes.Add(BaseUrl);
            _Listener.Start();
            new Thread(Listen) { IsBackground = true }.Start();
        }

        public void Stop()
        {
            _Listener?.Close();
        }

        public override object InitializeLifetimeService() { return null; }

        private void Listen()
        {
            while (true)
            {
                HttpListenerContext context;
                try { context = _Listener.GetContext(); }
                catch (Exception) { return; }
                ThreadPool.QueueUserWorkItem(_ => Answer(context));
            }
        }

        private void Answer(HttpListenerContext context)
        {
            int status = 200;
            string text;
            try
            {
                string body = new StreamReader(context.Request.InputStream, Encoding.UTF8).ReadToEnd();
                string[] route = context.Request.Url.AbsolutePath.Trim('/').Split('/');
                string call = route.Length < 2 ? "" : (route[route.Length - 2] + "/" + route[route.Length - 1]).ToLowerInvariant();
                text = Dispatch(call, body, context.Request.Headers["Authorization"], ref status);
            }
            catch (ArgumentException ex) { status = 400; text = ex.Message; }
            catch (Exception ex) { status = 500; text = ex.Message; }
            byte[] bytes = Encoding.UTF8.GetBytes(text ?? "");
            context.Response.StatusCode = status;
            context.Response.ContentType = "application/json; charset=utf-8";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }

        private string Dispatch(string call, string body, string authorization, ref int status)
        {
            if (call == "auth/authenticate")
            {
                Grant user = SignIn(Field(body, "CompanyCode"), Field(body, "UserCode"), Field(body, "Password"));
                return user != null ? Issue(user) : Refuse(ref status);
            }
            if (call == "auth/refreshtoken")
                return _Refreshes.TryRemove(Field(body, "token") ?? "", out Grant grant) ? Issue(grant) : Refuse(ref status);

            string bearer = authorization != null && authorization.StartsWith("Bearer ") ? authorization.Substring(7) : "";
            if (!_Bearers.TryGetValue(bearer, out Grant session) || session.Expires < DateTime.UtcNow) return Refuse(ref status);
            bool errors = false;
            string answer;
            switch (call)
            {
                case "client/getclient":
                    return JsonConvert.SerializeObject(new ClientService(_Connection).GetClient(session.Company, JsonConvert.DeserializeObject<string>(body)));
                case "client/getifclienthasjobs":
                    answer = JsonConvert.SerializeObject(new ClientService(_Connection).HasJobs(session.Company, JsonConvert.DeserializeObject<string>(body), out errors));
                    break;
                case "employee/islinkeduservalid":
                    JObject link = JObject.Parse(body);
                    new EmployeeService(_Connection).IsLinkedUserValid(session.Company, (int)link["EmployeeNumber"], (int)link["UserNumber"], out answer, out errors);
                    break;
                default:
                    status = 404;
                    return "";
            }
            if (errors) throw new InvalidOperationException("The database call failed.");
            return answer;
        }

        /// <summary>A field of a form-encoded body (System.Web's parser is not used: it switches the domain to web configuration).</summary>
        private static string Field(string form, string name)
        {
            return form.Split('&').Select(pair => pair.Split(new[] { '=' }, 2)).Where(pair => WebUtility.UrlDecode(pair[0]) == name)
                .Select(pair => pair.Length > 1 ? WebUtility.UrlDecode(pair[1]) : "").FirstOrDefault();
        }

        private static string Refuse(ref int status)
        {
            status = 401;
            return "";
        }

        private string Issue(Grant user)
        {
            TokenStore tokens = new TokenStore { BearerToken = NewToken(), RefreshToken = NewToken() };
            _Bearers[tokens.BearerToken] = new Grant { Company = user.Company, User = user.User, Expires = DateTime.UtcNow + BearerLifetime };
            _Refreshes[tokens.RefreshToken] = user;
            return JsonConvert.SerializeObject(new AuthResult { TokenStore = tokens });
        }

        private static string NewToken()
        {
            byte[] bytes = new byte[32];
            using (RandomNumberGenerator random = RandomNumberGenerator.Create()) random.GetBytes(bytes);
            return Convert.ToBase64String(bytes);
        }

        /// <summary>The company and user whose codes and password match a user who is not locked out; null otherwise.</summary>
        private Grant SignIn(string companyCode, string userCode, string password)
        {
            using (DbConnection connection = _Connection.GetConnection())
            {
                connection.Open();
                DbCommand command = connection.CreateCommand();
                command.CommandText = "SELECT u.csl_Company, u.Number, u.Password, u.PasswordHashed FROM csl_Users u INNER JOIN csl_Companies c ON c.csl_Company = u.csl_Company "
                    + "WHERE UPPER(c.Code) = UPPER(@company) AND UPPER(u.LogCode) = UPPER(@user) AND ISNULL(u.LockedOut, 0) = 0";
                foreach (var value in new[] { new[] { "@company", companyCode }, new[] { "@user", userCode } })
                {
                    DbParameter parameter = command.CreateParameter();
                    parameter.ParameterName = value[0];
                    parameter.Value = value[1] ?? "";
                    command.Parameters.Add(parameter);
                }
                using (DbDataReader row = command.ExecuteReader())
                {
                    if (!row.Read()) return null;
                    string stored = Convert.ToString(row["Password"]);
                    bool hashed = !(row["PasswordHashed"] is DBNull) && Convert.ToBoolean(row["PasswordHashed"]);
                    bool matches = hashed ? new talvilixPasswordHash().ValidatePassword(password ?? "", stored) : stored == (password ?? "");
                    return matches ? new Grant { Company = Convert.ToInt32(row["csl_Company"]), User = Convert.ToInt32(row["Number"]) } : null;
                }
            }
        }
    }
}
