/*
 * Loads tab definitions from an XML node and keeps the tabs that pass talvilixUIGeneral's role,
 * access-level, Config and Companies tests. talvilixTabCollection.GetData builds each talvilixTab
 * and lets it read its own elements. It then filters the tab, appends it if it passes, and names
 * any tab that has no ID. Each talvilixTab reads scalar settings directly and hands its
 * GridConstraints and DataFormStaticValues sections to helper methods, which build Hashtables
 * filtered entry by entry on Companies. Any exception while reading, such as a bad number or a
 * duplicate key, becomes a false result.
 */
using System.Xml;
using Tools.General;
using System.Collections;
using System;

namespace fenmeVex
{
	public class talvilixTabCollection
	{
		#region Private
		private XmlNode _Xml;
		private talvilixTab[] _Tabs;
        /// <summary>
        /// Counter for generated tab IDs. It belongs to the collection, so it is not reset between
        /// GetData calls.
        /// </summary>
        private int _NoIdCount;
        #endregion
        #region Properties
        public talvilixTab[] Items { get => _Tabs; }
        /// <summary>
        /// The first tab whose ID matches wins, with null and empty IDs treated alike.
        /// </summary>
        public talvilixTab this[string ID]
        {
            get
            {
                foreach (talvilixTab tab in _Tabs)
                {
                    if ((tab.ID ?? "") == (ID ?? ""))
                        return tab;
                }
                return null;
            }
        }
        public short Count
        {
            get
            {
                if (_Tabs == null)
                    return 0;
                // Convert.ToInt16 throws OverflowException above 32767 tabs.
                return System.Convert.ToInt16(_Tabs.GetLength(0));
            }
        }
        #endregion
        #region Constructors
        public talvilixTabCollection(XmlNode Xml)
		{
			_Xml = Xml;
		}
        #endregion
        #region Functions
        public bool GetData()
        {
            talvilixTab tab = null;
            try
            {
                // With no child nodes the call succeeds and _Tabs stays null, so Count reports 0.
                if (!_Xml.HasChildNodes)
                    return true;
                foreach (XmlNode node in _Xml.ChildNodes)
                {
                    if (talvilixUIGeneral.AllowNode(node))
                    {
                        tab = new talvilixTab(node);
                        if (!tab.GetData())
                            return false;
                        // A tab that fails any of the three tests is dropped without notice; only
                        // a load failure ends the scan with false.
                        if (talvilixUIGeneral.TestRolesAndAccessLevels(tab.Roles, tab.AccessLevel) && talvilixUIGeneral.TestConfig(tab.Config) && talvilixUIGeneral.TestCompanies(tab.Companies))
                        {
                            // Only accepted tabs draw a number. If the second and third accepted
                            // tabs have no ID, they become tab_0 and tab_1, whatever tabs were
                            // dropped in between.
                            if (string.IsNullOrEmpty(tab.ID))
                            {
                                tab.ID = "tab_" + _NoIdCount.ToString();
                                _NoIdCount += 1;
                            }
                            // The array grows by one for each accepted tab and is copied each
                            // time, so it holds exactly the accepted tabs in XML order.
                            if (_Tabs == null)
                                _Tabs = new talvilixTab[1];
                            else
                                Array.Resize(ref _Tabs, _Tabs.GetLength(0) + 1);
                            _Tabs[_Tabs.GetUpperBound(0)] = tab;
                        }
                    }
                }
            }
            catch (Exception err)
            {
                return false;
            }
            return true;
        }
        #endregion
    }
    public class talvilixTab : System.IEquatable<talvilixTab>
	{
        #region Private
        private XmlNode _Xml;
        private string _ID;
        private string _Title;
        private byte _AccessLevel;
        private talvilixChildForm.FormContentTypes _ContentType;
        private string _ContentId;
        private string _ModuleDependancy;
        private bool _ShowOnAddNew;
        private Hashtable _Config;
        private string _Companies;
        private string[] _Roles;
        private Hashtable _GridConstraints;
        private Hashtable _DataFormStaticValues;
        #endregion
        #region Properties
        public string ID { get => _ID; set => _ID = value; }
        public string Title { get => _Title; }
        public byte AccessLevel { get => _AccessLevel; set => _AccessLevel = value; }
        public string[] Roles { get => _Roles; set => _Roles = value; }
        public talvilixChildForm.FormContentTypes ContentType { get => _ContentType; }
        public string ContentId { get => _ContentId; }
        public string ModuleDependancy { get => _ModuleDependancy; }
        public Hashtable GridConstraints { get => _GridConstraints; }
        public Hashtable DataFormStaticValues { get => _DataFormStaticValues; }
        public Hashtable Config { get => _Config; }
        public string Companies { get => _Companies; }
        public bool ShowOnAddNew { get => _ShowOnAddNew; }
        /// <summary>
        /// Falls back to ID when Title is null or empty. For a tab the collection accepted, the ID
        /// is never empty, because a missing one has been generated.
        /// </summary>
        public string TitleOrId
        {
            get
            {
                if (!string.IsNullOrEmpty(Title))
                    return Title;
                return ID;
            }
        }
        #endregion
        #region Constructors
        public talvilixTab(XmlNode Xml)
		{
			_Xml = Xml;
		}
        #endregion
        #region Functions
        /// <summary>
        /// Two tabs are equal when their IDs match and their Config tables render to the same
        /// string through GetStringFromHashtable with "|" and "=". Title, roles and content
        /// settings play no part.
        /// </summary>
        public bool Equals(talvilixTab other)
        {
            if (ID.Equals(other.ID) && talvilixGeneral.GetStringFromHashtable(Config, "|", "=").Equals(talvilixGeneral.GetStringFromHashtable(other.Config, "|", "=")))
                return true;
            return false;
        }
        public bool GetData()
        {
            try
            {
                foreach (XmlNode node in _Xml.ChildNodes)
                {
                    if (talvilixUIGeneral.AllowNode(node))
                    {
                        // Elements are handled in document order, which matters for
                        // GridConstraints below. Unknown names are ignored and repeated ones
                        // overwrite.
                        switch (node.Name)
                        {
                            case "ID":
                                _ID = node.InnerText;
                                break;
                            case "Title":
                                // Title is stored already translated through TranslateText, not as
                                // the raw XML text.
                                _Title = talvilixAppVars.ThisApp.TranslateText(node.InnerText);
                                break;
                            case "ContentType":
                                _ContentType = (talvilixChildForm.FormContentTypes)System.Convert.ToInt32(node.InnerText);
                                break;
                            case "ContentID":
                                _ContentId = node.InnerText;
                                break;
                            case "AccessLevel":
                                // byte.Parse accepts 0 to 255; text such as 300, or an empty
                                // element, throws and GetData returns false.
                                _AccessLevel = byte.Parse(node.InnerText);
                                break;
                            case "Dependancy":
                                _ModuleDependancy = node.InnerText;
                                break;
                            case "ShowOnAddNew":
                                _ShowOnAddNew = talvilixGeneral.GetBoolean(node.InnerText);
                                break;
                            case "Config":
                                _Config = talvilixUIGeneral.GetConfig(node.InnerText);
                                break;
                            case "GridConstraints":
                                // The continue here skips to the next XML node, which has the same
                                // effect as break for this case.
                                if (!node.HasChildNodes)
                                    continue;
                                // Constraints are read only if an earlier element has already set
                                // ContentType to Grid (1). If ContentType comes later in the XML
                                // or is missing, _ContentType is still 0 and the section is
                                // ignored.
                                if (_ContentType != talvilixChildForm.FormContentTypes.Grid)
                                    continue;
                                SetGridConstraints(node);
                                break;
                            case "DataFormStaticValues":
                                if (!node.HasChildNodes)
                                    continue;
                                SetStaticValues(node);
                                break;
                            case "Companies":
                                _Companies = node.InnerText;
                                break;
                            case "Roles":
                                if (!string.IsNullOrEmpty(node.InnerText))
                                {
                                    // Spaces are removed before splitting on commas, so "Admin,
                                    // Sales" gives Admin and Sales. An empty element leaves _Roles
                                    // unchanged.
                                    _Roles = node.InnerText.Replace(" ", "").Split(',');
                                }
                                break;
                        }
                    }
                }
            }
            catch (Exception err)
            {
                return false;
            }
            return true;
        }
        
        /// <summary>
        /// Each detail node under GridConstraints becomes one entry that maps its ID to its
        /// Constraint text. The values are reset for each detail, so nothing carries over from one
        /// detail to the next.
        /// </summary>
        void SetGridConstraints(XmlNode Xml)
        {
            string id = "";
            string constraint = "";
            string companies = "";
            int noIdCnt = 0;
            foreach (XmlNode detailNode in Xml.ChildNodes)
            {
                if (talvilixUIGeneral.AllowNode(detailNode))
                {
                    id = "";
                    constraint = "";
                    companies = "";
                    foreach (XmlNode node in detailNode.ChildNodes)
                    {
                        if (talvilixUIGeneral.AllowNode(node))
                        {
                            switch (node.Name)
                            {
                                case "ID":
                                    id = node.InnerText;
                                    break;
                                case "Constraint":
                                    constraint = node.InnerText;
                                    break;
                                case "Companies":
                                    companies = node.InnerText;
                                    break;
                            }
                        }
                    }
                    // A detail that fails the company test is skipped. Any details after it are
                    // still read.
                    if (!talvilixUIGeneral.TestCompanies(companies))
                        continue;
                    if (string.IsNullOrEmpty(id))
                    {
                        // Generated IDs count only accepted details within this call, so the first
                        // two accepted details without an ID become NoID_Detail_0 and
                        // NoID_Detail_1.
                        id = "NoID_Detail_" + noIdCnt;
                        noIdCnt += 1;
                    }
                    if (_GridConstraints == null)
                        _GridConstraints = new Hashtable();
                    // Hashtable.Add throws ArgumentException on a repeated ID. The exception
                    // reaches GetData's catch and makes it return false.
                    _GridConstraints.Add(id, constraint);
                }
            }
        }
        /// <summary>
        /// Builds _DataFormStaticValues as a field-to-value table, with one entry per detail node
        /// taken from its Field and Value elements; a missing element stays an empty string.
        /// </summary>
        void SetStaticValues(XmlNode Xml)
        {
            string field = "";
            string value ="";
            string companies = "";
            foreach (XmlNode detailNode in Xml.ChildNodes)
            {
                if (talvilixUIGeneral.AllowNode(detailNode))
                {
                    field = "";
                    value = "";
                    companies = "";
                    foreach (XmlNode node in detailNode.ChildNodes)
                    {
                        if (talvilixUIGeneral.AllowNode(node))
                        {
                            switch (node.Name)
                            {
                                case "Field":
                                    field = node.InnerText;
                                    break;
                                case "Value":
                                    value = node.InnerText;
                                    break;
                                case "Companies":
                                    companies = node.InnerText;
                                    break;
                            }
                        }
                    }
                    // As in SetGridConstraints, a failing detail skips only that entry, not the
                    // whole loop.
                    if (!talvilixUIGeneral.TestCompanies(companies))
                        continue;
                    if (_DataFormStaticValues == null)
                        _DataFormStaticValues = new Hashtable();
                    // A repeated field throws ArgumentException and GetData returns false. This
                    // includes two details without a Field, since both use the key "".
                    _DataFormStaticValues.Add(field, value);
                }
            }
        }
        #endregion
    }
}
