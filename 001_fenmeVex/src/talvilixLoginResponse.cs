// The server's answer to AuthenticateWithLogging2, sent as the XML of this class (ToXml / FromXml).
using System.IO;
using System.Xml.Serialization;

namespace fenmeVex
{
    /// <summary>
    /// XmlSerializer writes an enum by member name, so the XML carries "FirstLogin" rather than 1.
    /// </summary>
    public enum ForcePasswordReset : byte { None = 0, FirstLogin = 1, AdminReset = 2 }

    /// <summary>
    /// Every property is public with get and set, and the class has the implicit parameterless
    /// constructor, which XmlSerializer needs to write and read each of them.
    /// </summary>
    public class talvilixLoginResponse
    {
        public bool Success { get; set; }
        /// <summary>True when the server could not decide (a failure, not a refusal).</summary>
        public bool Errors { get; set; }
        public bool LockedOut { get; set; }
        public bool CompanyNotRegistered { get; set; }
        public bool CompanyRegistrationExceededUserLimit { get; set; }
        public bool CompanyRegistrationExpired { get; set; }
        public bool CompanyRegistrationCheckError { get; set; }
        public string Token { get; set; }
        public string CompanyNumber { get; set; }
        public string UserNumber { get; set; }
        public int KeepAliveInterval { get; set; }
        public ForcePasswordReset ForcePasswordReset { get; set; }
        public string OnlineWebServiceUrlOverride { get; set; }
        public string ProgramName { get; set; }
        public string UseLightTextOnLoginFormBackgroundOverride { get; set; }
        public string ColourSchemePrimaryBackgroundOverride { get; set; }
        public string LoginFormBackgroundColourOverride { get; set; }

        /// <summary>
        /// A null argument makes the StringReader constructor throw ArgumentNullException; XML
        /// whose root is not this class's element makes Deserialize throw
        /// InvalidOperationException.
        /// </summary>
        public static talvilixLoginResponse FromXml(string xml)
        {
            using (StringReader reader = new StringReader(xml))
                return (talvilixLoginResponse)new XmlSerializer(typeof(talvilixLoginResponse)).Deserialize(reader);
        }

        /// <summary>
        /// StringWriter reports UTF-16, so the XML declaration says encoding="utf-16"; FromXml
        /// still reads it back because it parses a string, not bytes.
        /// </summary>
        public string ToXml()
        {
            using (StringWriter writer = new StringWriter())
            {
                new XmlSerializer(typeof(talvilixLoginResponse)).Serialize(writer, this);
                return writer.ToString();
            }
        }
    }
}
