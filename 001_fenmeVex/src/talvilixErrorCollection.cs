// The list of error messages that validation and server calls hand back to the caller.
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Xml;

namespace fenmeVex
{
    public partial class talvilixErrorCollection : IEnumerable<string>
    {
        /// <summary>The messages, one row each in its Text column; clearing the table clears the collection.</summary>
        public DataTable DataTable { get; } = new DataTable("Errors") { Columns = { "Text" } };

        private IEnumerable<string> _Messages { get { return DataTable.Rows.Cast<DataRow>().Select(r => r[0] as string); } }

        public List<cslErrorMsg> ErrorMsgs { get { return _Messages.Select(m => new cslErrorMsg(m)).ToList(); } }

        public talvilixErrorCollection() { }

        /// <summary>
        /// Reads the Errors XML that ToXml writes; any other text is taken as one message.
        /// </summary>
        public talvilixErrorCollection(string xmlOrMessage)
        {
            if (string.IsNullOrEmpty(xmlOrMessage)) return;
            try
            {
                XmlDocument doc = new XmlDocument();
                doc.LoadXml(xmlOrMessage);
                if (doc.DocumentElement.Name == "Errors")
                {
                    foreach (XmlNode node in doc.DocumentElement.ChildNodes)
                        Add(node.InnerText);
                    return;
                }
            }
            catch (XmlException) { }
            Add(xmlOrMessage);
        }

        public int Count { get { return DataTable.Rows.Count; } }

        public string this[int index] { get { return DataTable.Rows[index][0] as string; } }

        public void Add(string message)
        {
            DataTable.Rows.Add(message);
        }

        /// <summary>
        /// With unique set, a message the collection already holds is not added again.
        /// </summary>
        public void Add(string message, bool unique)
        {
            if (!unique || !_Messages.Contains(message)) DataTable.Rows.Add(message);
        }

        public void Add(talvilixErrorCollection errors, bool unique)
        {
            if (errors == null) return;
            foreach (string message in errors._Messages.ToList()) Add(message, unique);
        }

        /// <summary>
        /// Adds the message, first making the collection when there is none.
        /// </summary>
        public static void AddToCollection(ref talvilixErrorCollection errors, string message)
        {
            if (errors == null) errors = new talvilixErrorCollection();
            errors.Add(message);
        }

        /// <summary>
        /// A collection holding the one message for a failure whose details went to the error log.
        /// </summary>
        public static talvilixErrorCollection GetGeneralErrorCollection()
        {
            talvilixErrorCollection errors = new talvilixErrorCollection();
            errors.Add(talvilixErrorMsg.GeneralSystem(string.Empty));
            return errors;
        }

        public static talvilixErrorCollection FromXml(string xml)
        {
            return string.IsNullOrEmpty(xml) ? null : new talvilixErrorCollection(xml);
        }

        public void Clear()
        {
            DataTable.Clear();
        }

        public string ToXml()
        {
            XmlDocument doc = new XmlDocument();
            XmlElement root = doc.CreateElement("Errors");
            doc.AppendChild(root);
            foreach (string message in _Messages)
                root.AppendChild(doc.CreateElement("Error")).InnerText = message;
            return doc.OuterXml;
        }

        /// <summary>
        /// One message a line, for the error box.
        /// </summary>
        public override string ToString()
        {
            StringBuilder text = new StringBuilder();
            foreach (string message in _Messages)
            {
                if (text.Length > 0) text.AppendLine();
                text.Append(message);
            }
            return text.ToString();
        }

        public IEnumerator<string> GetEnumerator() { return _Messages.GetEnumerator(); }

        IEnumerator IEnumerable.GetEnumerator() { return _Messages.GetEnumerator(); }
    }
}
