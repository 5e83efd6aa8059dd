/*
 * Holds one toolbar definition read from an XML node. The constructor only stores the node, and
 * GetData fills the fields from child elements that pass AllowNode, loading the buttons through
 * talvilixToolbarItemCollection. CompareTo puts main toolbars before the others and then orders by
 * ID, while Equals compares the ID alone. PresetType is kept as a raw byte and exposed through the
 * PresetTypes enum.
 */
using System;
using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// Holder of Toolbar info
    /// </summary>
    public class talvilixToolbar : IEquatable<talvilixToolbar>, IComparable<talvilixToolbar>
    {
        private XmlNode _Xml;
        private string _ID;
        private bool _IsMainToolbar;
        private bool _NotClientType;
        private byte _AccessLevel;   // 0 or less is none else the access level of the user must be higher
        private string _Dependancy;
        private byte _PresetType;
        private string[] _Roles;
        private talvilixToolbarItemCollection _ToolbarItems;

        /// <summary>
        /// The byte values match what GetData parses from the PresetType element. The alias names
        /// reuse existing values, so FormActions equals DataExport (6) and Print equals
        /// ReportViewList (5); a stored 6 compares equal to both names.
        /// </summary>
        public enum PresetTypes : byte
        {
            None = 0,
            DataForm = 1,
            DataGrid = 2,
            ReportList = 3,
            Configuration = 4,
            ReportViewList = 5,
            DataExport = 6,
            Help = 7,
            // names briteZo uses
            FormActions = DataExport, Print = ReportViewList, ReportParamForm = 8, TagGridDetail = 9, InfoToolbar = 10
        }

        public string ID
        {
            get { return _ID; }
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
        public PresetTypes PresetType
        {
            // The cast does no range check, so a parsed byte with no named member, such as 11,
            // comes back as PresetTypes value 11.
            get { return (PresetTypes)_PresetType; }
        }
        public bool IsMainToolbar
        {
            get { return _IsMainToolbar; }
        }
        public talvilixToolbarItemCollection ToolbarItems
        {
            get { return _ToolbarItems; }
        }

        /// <summary>
        /// Stores the node only, so GetData must run before any property holds data.
        /// </summary>
        public talvilixToolbar(XmlNode Xml)
        {
            _Xml = Xml;
        }

        #region IEquatable and IComparable Members

        public bool Equals(talvilixToolbar other)
        {
            // Only the ID counts; items, roles and preset are ignored.
            return ID.Equals(other.ID);
        }

        public int CompareTo(talvilixToolbar other)
        {
            // Main toolbars sort first, and two main toolbars count as equal whatever their IDs.
            // For example, a main toolbar "Z" sorts before a non-main toolbar "A".
            if (IsMainToolbar && other.IsMainToolbar) return 0;
            if (IsMainToolbar) return -1;
            if (other.IsMainToolbar) return 1;

            // The string CompareTo used here is a culture-sensitive comparison of the IDs.
            return ID.CompareTo(other.ID);
        }

        #endregion

        /// <summary>
        /// Returns false if parsing throws or the item collection fails to load; otherwise it
        /// returns true.
        /// </summary>
        public bool GetData()
        {
            try
            {
                foreach (XmlNode ChildNode in _Xml.ChildNodes)
                {
                    if (talvilixUIGeneral.AllowNode(ChildNode))
                    {
                        switch (ChildNode.Name)
                        {
                            case "ID":
                                _ID = ChildNode.InnerText;
                                break;
                            case "IsMainToolbar":
                                // The element text is converted with talvilixGeneral.GetBoolean.
                                _IsMainToolbar = talvilixGeneral.GetBoolean(ChildNode.InnerText);
                                break;
                            case "RestrictClients":
                                _NotClientType = talvilixUIGeneral.TestClientType(ChildNode.InnerText);
                                break;
                            case "AccessLevel":
                                if (!string.IsNullOrEmpty(ChildNode.InnerText))
                                    _AccessLevel = byte.Parse(ChildNode.InnerText);
                                break;
                            case "PresetType":
                                // Unlike AccessLevel, there is no empty check here, so empty or
                                // non-numeric text throws and GetData returns false.
                                _PresetType = byte.Parse(ChildNode.InnerText);
                                break;
                            case "ToolbarItems":
                                _ToolbarItems = new talvilixToolbarItemCollection(ChildNode);
                                // Unlike the navigation group's Views and Links, an empty item
                                // collection is kept rather than replaced by null.
                                if (!_ToolbarItems.GetData()) return false;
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
                return false;
            }

            return true;
        }
    }
}
