/*
 * Reads the web application's appSettings through WebConfigurationManager and wraps two keys as
 * typed values.
 */
namespace TallyProCommon.Services
{
    public static class AppConfigHelper
    {
        public static bool BypassSendingEmails
        {
            get
            {
                string bypass = GetConfigValue("bypassSendingEmails");
                // A missing or empty value means false; any other value must parse as a bool or
                // bool.Parse throws FormatException.
                return !string.IsNullOrEmpty(bypass) && bool.Parse(bypass);
            }
        }

        public static string EmailFromAddress
        {
            get
            {
                string emailFromAddress = GetConfigValue("EmailFromAddress");
                // A missing key gives an empty string rather than null.
                return !string.IsNullOrEmpty(emailFromAddress) ? emailFromAddress : "";
            }
        }

        public static string GetConfigValue(string key)
        {
            return System.Web.Configuration.WebConfigurationManager.AppSettings[key];
        }
    }
}
