/*
 * Base for configuration-driven UI objects that each wrap one XmlNode. Subclasses parse that node
 * in GetData, reporting success and whether to skip the object, and they read child values through
 * GetValue.
 */
using System;
using System.Security.Cryptography;
using System.Xml;
using fenmeVex.Abstractions.UI;

namespace fenmeVex.Classes.UI
{
    public abstract class AppStructureObject : cslCloneableObject, IAppStructureObject
    {

        public XmlNode XmlNode { get; set; }
        public string Position { get; set; }

        public abstract bool GetData(out bool skip);

        public string GetValue(string key)
        {
            string value = null;
            if (this.XmlNode.HasChildNodes)
            {
                // The key is an XPath evaluated relative to XmlNode. A node without children, or
                // no match, gives null.
                value = this.XmlNode.SelectSingleNode(key)?.InnerText;
            }
            return value;
        }

        public T GetValue<T>(string key)
        {
            object value = GetValue(key);
            if (value == null)
            {
                return default(T);
            }
            // For example, the text "5" read as int becomes 5. Text that cannot be converted makes
            // ChangeType throw.
            return (T)Convert.ChangeType(value, typeof(T));
        }

        public void SetData(XmlNode ChildNode)
        {
            if (ChildNode.Name == "Position")
            {
                this.Position = ChildNode.InnerText;
            }
        }
    }
}
