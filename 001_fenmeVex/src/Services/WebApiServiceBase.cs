/*
 * Synchronous client for the web API at one base URL, covering a connection test, login, token
 * refresh and session extras. Each public call blocks on an async send and deserializes the JSON
 * body on success. On an exception it asks HandleError whether to try again, which repeats the
 * whole call. Requests carrying a TokenStore go through SendRequest, which on a 401 refreshes the
 * tokens, writes them back into that same TokenStore object and resends once. Login and refresh
 * post form-encoded fields, with a new HttpClient for each request.
 */
using System;
using System.Threading.Tasks;
using System.Net.Http.Headers;
using fenmeVex;
using Newtonsoft.Json;
using Tools.CslCore.Models;
using Tools.CslCore.Models.Authentication;
using System.Net.Http;
using System.Collections.Generic;

namespace fenmeVex.Services
{
    public class WebApiServiceBase
    {
        private const string authController = "auth";
        private const string sessionController = "session";

        private readonly string _baseUrl;

        public WebApiServiceBase(string baseUrl)
        {
            _baseUrl = baseUrl;
        }

        #region Test Connection
        /// <summary>
        /// Test the web API connection
        /// </summary>
        public string TestConnection()
        {
            // Uses the current user's TokenStore, so a refresh triggered by a 401 here updates the
            // user's stored tokens.
            HttpResponseMessage response = SendRequest(HttpMethod.Get, _baseUrl, "test", "connect",
                cslAppVars.ThisApp.CurrentUser.TokenStore);
            // The body is returned as text whatever the status code, since no success check is
            // made here.
            string responseBody = Task.Run(async () => await response.Content.ReadAsStringAsync()).Result;

            return responseBody;
        }
        #endregion

        #region Authentication and Token Management
        /// <summary>
        /// Authenticate Synchronously
        /// </summary>
        public AuthResult Authenticate(AuthRequest authRequest, out bool errors)
        {
            errors = false;
            try
            {
                using (HttpResponseMessage response = SendAuthRequest(HttpMethod.Post, _baseUrl, authController, "Authenticate", authRequest))
                {
                    // A non-success status throws HttpRequestException, whose message includes the
                    // status code, for example "401 (Unauthorized)". HandleError matches on that
                    // text.
                    response.EnsureSuccessStatusCode();
                    string responseBody = Task.Run(async () => await response.Content.ReadAsStringAsync()).Result;

                    return JsonConvert.DeserializeObject<AuthResult>(responseBody);
                }
            }
            catch (Exception ex)
            {
                // When the override asks to repeat, the call recurses and passes out that call's
                // errors value. Otherwise errors becomes true and null is returned.
                if (HandleError(ex) == cslApplication.WebServiceErrorNextAction.Repeat)
                {
                    return this.Authenticate(authRequest, out errors);
                }
                errors = true;
            }
            return null;
        }

        /// <summary>
        /// Refreshes the token synchronously
        /// </summary>
        public AuthResult RefreshToken(string refreshToken, out bool errors)
        {
            errors = false;
            try
            {
                // The refresh token is posted as a form field, not sent as a bearer header.
                // Failures follow the same repeat-or-null rule as Authenticate.
                using (HttpResponseMessage response = SendReAuthRequest(HttpMethod.Post, _baseUrl, authController, "RefreshToken", refreshToken))
                {
                    response.EnsureSuccessStatusCode();
                    string responseBody = Task.Run(async () => await response.Content.ReadAsStringAsync()).Result;

                    return JsonConvert.DeserializeObject<AuthResult>(responseBody);
                }
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == cslApplication.WebServiceErrorNextAction.Repeat)
                {
                    return this.RefreshToken(refreshToken, out errors);
                }
                errors = true;
            }
            return null;
        }
        #endregion

        #region Session Methods
        /// <summary>
        /// Synchronously fetch session extras (GetSessionExtras)
        /// </summary>
        public SessionExtras GetSessionExtras(TokenStore tokenStore, out bool errors)
        {
            errors = false;

            try
            {
                // Sent with no body. SendRequest adds the bearer token and may refresh the passed
                // TokenStore in place on a 401.
                using (HttpResponseMessage response = SendRequest(HttpMethod.Post, _baseUrl, sessionController, "GetSessionExtras", tokenStore,null))
                {
                    response.EnsureSuccessStatusCode();
                    string responseBody = Task.Run(async () => await response.Content.ReadAsStringAsync()).Result;

                    return JsonConvert.DeserializeObject<SessionExtras>(responseBody);
                }
            }
            catch (Exception ex)
            {
                if (HandleError(ex) == cslApplication.WebServiceErrorNextAction.Repeat)
                {
                    return this.GetSessionExtras(tokenStore, out errors);
                }
                errors = true;
            }
            return null;
        }
        #endregion

        #region Refactored and more Generic Methods work in progress
        /// <summary> 
        /// Sends the message to the web api
        /// </summary>
        protected HttpResponseMessage SendRequest(
            HttpMethod httpMethod,
            string baseUrl,
            string controller,
            string action,
            TokenStore tokenStore,
            HttpContent content = null)
        {
            // tokenStore must not be null. Its bearer token is read here and is overwritten after
            // a successful refresh.
            string token = tokenStore.BearerToken;
            HttpResponseMessage response = Task.Run(() => Tools.WebIO.SendRequestAsync(httpMethod, baseUrl, controller, action, token, content)).Result;

            if (response.StatusCode == System.Net.HttpStatusCode.Unauthorized)
            {
                // The refresh outcome flag is discarded. A failed or empty refresh leaves the
                // original 401 response to be returned.
                AuthResult authResult = this.RefreshToken(tokenStore.RefreshToken, out bool _);

                if (!string.IsNullOrWhiteSpace(authResult?.TokenStore?.BearerToken ?? ""))
                {
                    // Both tokens are copied into the caller's TokenStore object, so every holder
                    // of that object sees the new pair. The request is then sent once more with
                    // the new bearer token.
                    tokenStore.BearerToken = authResult.TokenStore.BearerToken;
                    tokenStore.RefreshToken = authResult.TokenStore.RefreshToken;

                    token = tokenStore.BearerToken;
                    response = Task.Run(() => Tools.WebIO.SendRequestAsync(httpMethod, baseUrl, controller, action, token, content)).Result;
                }
            }
            // A second 401 after the retry is returned as it is, with no further refresh.
            return response;
        }


        /// <summary> 
        /// Sends the message to the web api
        /// </summary>
        protected HttpResponseMessage SendAuthRequest(
            HttpMethod httpMethod,
            string baseUrl,
            string controller,
            string action,
            AuthRequest content)
        {
            // Blocks the caller on Result while the async work runs on a pool thread through
            // Task.Run. Its awaits therefore do not need the caller's synchronization context
            // while the caller waits.
            return Task.Run(() => SendAuthRequestAsync(httpMethod, baseUrl, controller, action, content)).Result;
        }
        public async Task<HttpResponseMessage> SendAuthRequestAsync(
            HttpMethod httpMethod,
            string baseUrl,
            string controller,
            string action,
            AuthRequest content)
        {
            return await GetAuthResponseAsync(httpMethod, baseUrl, controller, action, content);
        }

        /// <summary>
        /// Sends a Post Request to the server
        /// </summary>
        private async Task<HttpResponseMessage> GetAuthResponseAsync(
            HttpMethod httpMethod,
            string baseUrl,
            string controller,
            string action,
            AuthRequest content)
        {
            // The URL is the base URL, controller and action joined with slashes. For example,
            // base "B" with "auth" and "Authenticate" gives "B/auth/Authenticate".
            using (HttpRequestMessage request = new HttpRequestMessage(httpMethod, baseUrl + "/" + controller + "/" + action))
            {
                // The twelve login fields go in the form body as text. The field name programCode
                // is written with a lower-case first letter, as in the refresh request.
                IEnumerable<KeyValuePair<string, string>> pairs = new List<KeyValuePair<string, string>>
                {
                    new KeyValuePair<string, string>("CompanyCode", content.CompanyCode),
                    new KeyValuePair<string, string>("UserCode", content.UserCode),
                    new KeyValuePair<string, string>("Password", content.Password),
                    new KeyValuePair<string, string>("programCode", content.ProgramCode),
                    new KeyValuePair<string, string>("Platform", content.Platform),
                    new KeyValuePair<string, string>("DotNetFrameworkVersion", content.DotNetFrameworkVersion),
                    new KeyValuePair<string, string>("ClientUniqueID", content.ClientUniqueID),
                    new KeyValuePair<string, string>("ClientUserProfile", content.ClientUserProfile),
                    new KeyValuePair<string, string>("AppVersion", content.AppVersion),
                    new KeyValuePair<string, string>("WebApiUrl", content.WebApiUrl),
                    new KeyValuePair<string, string>("IgnoreMultipleSessionCheck", content.IgnoreMultipleSessionCheck.ToString()),
                    new KeyValuePair<string, string>("LoginSource", content.LoginSource.ToString())
                };

                request.Content = new FormUrlEncodedContent(pairs);

                // A new HttpClient is created and disposed for each request. The response goes
                // back to the caller, which disposes it in Authenticate.
                using (var client = new HttpClient())
                {
                    return await client.SendAsync(request);
                }
            }
        }


        /// <summary> 
        /// Sends the message to the web api
        /// </summary>
        protected HttpResponseMessage SendReAuthRequest(
            HttpMethod httpMethod,
            string baseUrl,
            string controller,
            string action,
            string token)
        {
            return Task.Run(() => SendReAuthRequestAsync(httpMethod, baseUrl, controller, action, token)).Result;
        }

        public async Task<HttpResponseMessage> SendReAuthRequestAsync(
            HttpMethod httpMethod,
            string baseUrl,
            string controller,
            string action,
            string token)
        {
            return await GetReAuthResponseAsync(httpMethod, baseUrl, controller, action, token);
        }

        /// <summary>
        /// Sends a Post Request to the server
        /// </summary>
        private async Task<HttpResponseMessage> GetReAuthResponseAsync(
            HttpMethod httpMethod,
            string baseUrl,
            string controller,
            string action,
            string token)
        {
            using (HttpRequestMessage request = new HttpRequestMessage(httpMethod, baseUrl + "/" + controller + "/" + action))
            {
                // The refresh form sends only the refresh token and the application's program
                // code.
                IEnumerable<KeyValuePair<string, string>> pairs = new List<KeyValuePair<string, string>>
                {
                    new KeyValuePair<string, string>("token", token),
                    new KeyValuePair<string, string>("programCode", cslAppVars.ThisApp.ProgramCode)
                };

                request.Content = new FormUrlEncodedContent(pairs);

                using (var client = new HttpClient())
                {
                    return await client.SendAsync(request);
                }
            }
        }


        protected cslApplication.WebServiceErrorNextAction HandleError(Exception e)
        {
            // Matching is on the lower-cased exception message. A message containing "401" or
            // "unauthorized" lets OnAuthenticationError choose the next action, and "503" or
            // "service unavailable" lets OnWebServiceUnavailable choose it.
            if (e.Message.ToLower().Contains("401") || e.Message.ToLower().Contains("unauthorized"))
            {
                return cslAppVars.ThisApp.Override.OnAuthenticationError();
            }
            else if (e.Message.ToLower().Contains("503") || e.Message.ToLower().Contains("service unavailable"))
            {
                return cslAppVars.ThisApp.Override.OnWebServiceUnavailable();
            }
            else
            {
                // Any other error is not retried, so the calling method sets errors and returns
                // null.
                return cslApplication.WebServiceErrorNextAction.NoRepeat;
            }
        }
        #endregion
    }
}
