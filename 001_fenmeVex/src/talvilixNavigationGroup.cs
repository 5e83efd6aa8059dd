/*
 * Holds one navigation group read from an XML node. The constructor only stores the node, and
 * GetData must be called afterwards to fill the fields from the node's child elements. Each child
 * that passes talvilixUIGeneral.AllowNode is matched by element name, and unknown names are
 * ignored. Nested Views and Links are built as talvilixNavigationLinkCollection objects and loaded
 * by their own GetData. Equality compares the ID plus the Config table flattened to a string.
 */
using System;
using System.Collections;
using System.Xml;

namespace fenmeVex
{
    public class talvilixNavigationGroup : IEquatable<talvilixNavigationGroup>
    {
        /// <summary>
        /// The source node. It is read only by GetData, which walks its direct children.
        /// </summary>
        private XmlNode _Xml;
        private string _Id;
        private string _Text;
        private string _Dependancy;
        private bool _NotClientType;
        private byte _AccessLevel;   // 0 or less is none else the access level of the user must be higher
        private string _Image;
        private string[] _Roles;
        private talvilixNavigationLinkCollection _Views;
        private talvilixNavigationLinkCollection _Links;
        private Hashtable _Config;
        private string _Companies;

        public string ID
        {
            get { return _Id; }
        }
        public bool NotForCurrentClientType
        {
            get { return _NotClientType; }
        }
        public byte AccessLevel
        {
            get { return _AccessLevel; }
            set { _AccessLevel = value; }
        }
        public string[] Roles
        {
            get { return _Roles; }
            set { _Roles = value; }
        }
        public Hashtable Config
        {
            get { return _Config; }
        }
        public string Companies
        {
            get { return _Companies; }
        }
        public string Dependancy
        {
            get { return _Dependancy; }
        }
        /// <summary>
        /// Returns an absolute path or the text for an embedded image e.g. Image(PowerOffTaskbar,16).
        /// </summary>
        public string Image
        {
            get { return _Image; }
        }
        /// <summary>
        /// The text to be displayed. If not specified then it tries the ID
        /// </summary>
        public string Text
        {
            get { return _Text; }
        }
        /// <summary>
        /// A convenience method to get either the text (normally defined for Custom Reports) or the ID (normally defined for system reports).
        /// </summary>
        public string TextOrId
        {
            // Falls back to ID when Text is null or empty; for example, Text "" and ID "Sales"
            // gives "Sales".
            get { return string.IsNullOrEmpty(Text) ? ID : Text; }
        }

        public talvilixNavigationLinkCollection Views
        {
            get { return _Views; }
        }

        public talvilixNavigationLinkCollection Links
        {
            get { return _Links; }
        }

        /// <summary>
        /// Stores the node and nothing else, so every property keeps its default (null, false or 0)
        /// until GetData runs.
        /// </summary>
        public talvilixNavigationGroup(XmlNode Xml)
        {
            _Xml = Xml;
        }

        #region IEquatable Members

        public bool Equals(talvilixNavigationGroup other)
        {
            // Two groups are equal when their IDs match and both Config tables flatten to the same
            // string through GetStringFromHashtable, using the separators "|" and "=".
            if (ID.Equals(other.ID) && talvilixGeneral.GetStringFromHashtable(Config, "|", "=").Equals(talvilixGeneral.GetStringFromHashtable(other.Config, "|", "=")))
                return true;
            else return false;
        }

        #endregion

        /// <summary>
        /// Returns false if a step throws or a nested collection fails to load, and fields set
        /// before the failure keep their values. Returns true otherwise, including when no child
        /// element matches.
        /// </summary>
        public bool GetData()
        {
            try
            {
                foreach (XmlNode ChildNode in _Xml.ChildNodes)
                {
                    // Nodes that AllowNode rejects are skipped entirely, so their values never
                    // reach the fields.
                    if (talvilixUIGeneral.AllowNode(ChildNode))
                    {
                        switch (ChildNode.Name)
                        {
                            case "ID":
                                // Each case plain-assigns, so a later element with the same name
                                // overwrites an earlier one.
                                _Id = ChildNode.InnerText;
                                break;
                            case "Text":
                                // The text is stored already translated, so Text and TextOrId both
                                // return the translated string.
                                _Text = talvilixAppVars.ThisApp.TranslateText(ChildNode.InnerText);
                                break;
                            case "Dependancy":
                                _Dependancy = ChildNode.InnerText;
                                break;
                            case "RestrictClients":
                                // The result of TestClientType on the element text is what
                                // NotForCurrentClientType reports.
                                _NotClientType = talvilixUIGeneral.TestClientType(ChildNode.InnerText);
                                break;
                            case "AccessLevel":
                                // An empty element leaves the level at 0. Non-numeric text or a
                                // value outside 0–255 makes byte.Parse throw, and the catch turns
                                // that into a false return.
                                if (!string.IsNullOrEmpty(ChildNode.InnerText))
                                    _AccessLevel = byte.Parse(ChildNode.InnerText);
                                break;
                            case "Image":
                                _Image = ChildNode.InnerText;
                                break;
                            case "Views":
                                _Views = new talvilixNavigationLinkCollection(ChildNode);
                                // A failed nested load aborts the whole GetData with false. An
                                // empty collection is replaced by null, so callers see null rather
                                // than an empty collection.
                                if (!_Views.GetData()) return false;
                                else if (_Views.Count == 0) _Views = null;
                                break;
                            case "Links":
                                _Links = new talvilixNavigationLinkCollection(ChildNode);
                                if (!_Links.GetData()) return false;
                                else if (_Links.Count == 0) _Links = null;
                                break;
                            case "Config":
                                // The parsed table is also what Equals flattens and compares.
                                _Config = talvilixUIGeneral.GetConfig(ChildNode.InnerText);
                                break;
                            case "Companies":
                                _Companies = ChildNode.InnerText;
                                break;
                            case "Roles":
                                if (!string.IsNullOrEmpty(ChildNode.InnerText))
                                    _Roles = ChildNode.InnerText.Replace(" ", "").Split(new char[] { ',' });
                                break;
                        }
                    }
                }
            }
            catch (Exception)
            {
                // Any exception from parsing or nested loading is swallowed here and reported only
                // as false.
                return false;
            }

            return true;
        }
    }
}
