// The list of error messages that validation and server calls hand back to the caller.
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.Xml;

namespace fenmeVex
{
    public partial class talvilixErrorCollection : IEnumerable<string>
    {
        private readonly List<string> _Messages = new List<string>();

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

        public int Count { get { return _Messages.Count; } }

        public string this[int index] { get { return _Messages[index]; } }

        public void Add(string message)
        {
            _Messages.Add(message);
        }

        /// <summary>
        /// With unique set, a message the collection already holds is not added again.
        /// </summary>
        public void Add(string message, bool unique)
        {
            if (!unique || !_Messages.Contains(message)) _Messages.Add(message);
        }

        public void Add(talvilixErrorCollection errors, bool unique)
        {
            if (errors == null) return;
            foreach (string message in errors._Messages) Add(message, unique);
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
            return new talvilixErrorCollection(xml);
        }

        public void Clear()
        {
            _Messages.Clear();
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
