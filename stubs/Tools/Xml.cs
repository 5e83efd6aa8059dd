// Stand-in for the Tools library's XML (de)serialisation helpers (Tools.CslXml, also reached as Tools.TalvilixXml).
using System;
using System.IO;
using System.Xml.Serialization;

namespace Tools
{
    public partial class CslXml
    {
        protected CslXml() { }

        /// <summary>The object as XML text (XmlSerializer).</summary>
        public static string SerialiseToXml(object value)
        {
            if (value == null) return null;
            using (var writer = new StringWriter())
            {
                new XmlSerializer(value.GetType()).Serialize(writer, value);
                return writer.ToString();
            }
        }

        /// <summary>XML text read back into an object of the given type (XmlSerializer); blank text gives null.</summary>
        public static object DeSerialiseFromXml(string xml, Type type)
        {
            if (string.IsNullOrWhiteSpace(xml)) return null;
            using (var reader = new StringReader(xml))
                return new XmlSerializer(type).Deserialize(reader);
        }
    }

    public partial class TalvilixXml : CslXml { }
}
