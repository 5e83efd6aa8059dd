// Stand-in for the Tools library's HTTP helper (Tools.WebIO).
using System.Net.Http;
using System.Net.Http.Headers;
using System.Threading.Tasks;

namespace Tools
{
    public static partial class WebIO
    {
        private static readonly HttpClient _client = new HttpClient();

        /// <summary>Sends content to {baseUrl}/{controller}/{action} with the bearer token, if any.</summary>
        public static async Task<HttpResponseMessage> SendRequestAsync(HttpMethod httpMethod, string baseUrl, string controller, string action, string bearerToken, HttpContent content)
        {
            var request = new HttpRequestMessage(httpMethod, baseUrl.TrimEnd('/') + "/" + controller + "/" + action) { Content = content };
            if (!string.IsNullOrWhiteSpace(bearerToken))
                request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", bearerToken);
            return await _client.SendAsync(request).ConfigureAwait(false);
        }
    }
}
