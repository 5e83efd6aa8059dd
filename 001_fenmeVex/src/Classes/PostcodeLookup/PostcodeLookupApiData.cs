/*
 * Carries the API key and base URL settings as plain strings.
 */
namespace fenmeVex.Classes.PostcodeLookup
{
    public class PostcodeLookupApiData
    {
        public string ApiKey { get; set; }
        public string BaseUrl { get; set; }
    }
}
