/*
 * Calls the TallyPro web API's client and employee controllers over HTTP, posting a JSON body and
 * the current user's token store through SendRequest from WebApiServiceBase. Each call blocks
 * until the response body is read and reports failure through an errors out flag. Exceptions go to
 * HandleError, and when it answers LoginThenRetry the same call is repeated with the same
 * arguments. baseUrl is read from config again on every access.
 */
using fenmeVex;
using fenmeVex.Services;
using Newtonsoft.Json;
using System;
using System.Net.Http;
using System.Text;
using System.Threading.Tasks;
using TallyProCore.DataObjects;
using Tools;
using static fenmeVex.talvilixApplication;

namespace TallyProCommon.Services
{
    public class WebApiService : WebApiServiceBase
    {
        private const string clientController = "client";
        private const string employeeController = "employee";
        // The API's address is the "TallyProApiUrl" setting, e.g. http://127.0.0.1:8091/tallyproapi.
        private static string baseUrl => AppConfigHelper.GetConfigValue("TallyProApiUrl");

        public WebApiService() : base(baseUrl) { }

        public bool IsLinkedUserValid(int employeeNumber, int userNumber, out string message, out bool errors)
        {
            errors = false;
            message = string.Empty;
            try
            {
                var parameters = new
                {
                    EmployeeNumber = employeeNumber,
                    UserNumber = userNumber
                };
                var json = JsonConvert.SerializeObject(parameters);
                var content = new StringContent(json, Encoding.UTF8, "application/json");

                // TokenStore is passed as null when there is no current user, because of the ?.
                // operator.
                var response = SendRequest(HttpMethod.Post, baseUrl, employeeController, "IsLinkedUserValid", cslAppVars.ThisApp.CurrentUser?.TokenStore, content);

                // A non-success status throws HttpRequestException, so it goes through HandleError
                // like any other failure.
                response.EnsureSuccessStatusCode();
                // Task.Run runs the read on a pool thread, and .Result blocks until it completes.
                message = Task.Run(async () => await response.Content.ReadAsStringAsync()).Result;
                // An empty or whitespace body means the link is valid; any other text is returned
                // in message.
                return string.IsNullOrWhiteSpace(message);

            }
            catch (Exception ex)
            {
                var action = HandleError(ex);

                if (action == WebServiceErrorNextAction.LoginThenRetry)
                {
                    // On a retry, message and errors come from the repeated call.
                    return IsLinkedUserValid(employeeNumber, userNumber, out message, out errors);
                }
                errors = true;
            }

            return false;
        }

        public ClientObject GetClient(string code, out bool errors)
        {
            errors = false;
            try
            {
                // The code is sent as a bare JSON string, not wrapped in an object.
                var json = JsonConvert.SerializeObject(code);
                var content = new StringContent(json, Encoding.UTF8, "application/json");

                var response = SendRequest(HttpMethod.Post, baseUrl, clientController, "GetClient", cslAppVars.ThisApp.CurrentUser?.TokenStore, content);

                response.EnsureSuccessStatusCode();

                // A body of "null" deserializes to null, which is returned with errors still
                // false.
                var client = JsonConvert.DeserializeObject<ClientObject>(Task.Run(async () => await response.Content.ReadAsStringAsync()).Result);

                return client;

            }
            catch (Exception ex)
            {
                var action = HandleError(ex);

                if (action == WebServiceErrorNextAction.LoginThenRetry)
                {
                    return GetClient(code, out errors);
                }
                errors = true;
            }

            return null;
        }

        public bool GetIfClientHasJobs(string clientCode, out bool errors)
        {
            errors = false;
            try
            {
                var json = JsonConvert.SerializeObject(clientCode);
                var content = new StringContent(json, Encoding.UTF8, "application/json");

                var response = SendRequest(HttpMethod.Post, baseUrl, clientController, "GetIfClientHasJobs", cslAppVars.ThisApp.CurrentUser?.TokenStore, content);

                response.EnsureSuccessStatusCode();

                var hasJobs = CslGeneral.CNullBoolean(Task.Run(async () => await response.Content.ReadAsStringAsync()).Result);

                return hasJobs;

            }
            catch (Exception ex)
            {
                var action = HandleError(ex);

                if (action == WebServiceErrorNextAction.LoginThenRetry)
                {
                    return GetIfClientHasJobs(clientCode, out errors);
                }
                errors = true;
            }

            // false comes back both when the client has no jobs and on failure, so callers must
            // check errors to tell them apart.
            return false;
        }
    }
}
