// Common part of menus, menu items, toolbar items and navigation links, each read from one XML node of the app structure.
using System;
using System.Collections;
using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// Keeps the XML node from construction and fills the properties only when GetData runs; until
    /// then each keeps its default, with Enabled true.
    /// </summary>
    public class talvilixMenuItemBase
    {
        /// <summary>
        /// ContentForm, ChildForm, CustomForm and Report are the names other callers give a link that opens a child form by its ID (Browse).
        /// </summary>
        public enum ItemTypes : byte { Browse, Form, Url, Toolbar, CustomFunction, KeyDataBrowse, KeyDataForm, KeyDataFunction, SubMenu, Report = Browse, ChildForm = Browse, CustomForm = Browse, ContentForm = Browse }

        private XmlNode _Xml;

        public string ID { get; private set; }
        public string Text { get; set; }
        public ItemTypes Type { get; set; }
        public string Target { get; set; }
        public string Parameter { get; set; }
        public string ExtraData { get; set; }
        public string CustomDll { get; set; }
        public string Image { get; set; }
        public string Tooltip { get; set; }
        public bool Enabled { get; set; } = true;
        public bool NotForCurrentClientType { get; private set; }
        public byte AccessLevel { get; set; }
        public string[] Roles { get; set; }
        public Hashtable Config { get; private set; }
        public string Companies { get; private set; }

        public talvilixMenuItemBase(XmlNode Xml)
        {
            _Xml = Xml;
        }

        /// <summary>
        /// Element names the base does not know go to SetOtherValue; false means a value failed.
        /// </summary>
        public bool GetData()
        {
            try
            {
                // Children are read in document order, and a later element with the same name
                // overwrites an earlier one.
                foreach (XmlNode ChildNode in _Xml.ChildNodes)
                {
                    // Nodes that AllowNode refuses are skipped before their name is looked at, so
                    // they can neither set a value nor fail the read.
                    if (!talvilixUIGeneral.AllowNode(ChildNode)) continue;
                    switch (ChildNode.Name)
                    {
                        case "ID": ID = ChildNode.InnerText; break;
                        // Text and Tooltip are translated while reading, so these properties hold
                        // the translated wording, not the XML's.
                        case "Text": Text = talvilixAppVars.ThisApp.TranslateText(ChildNode.InnerText); break;
                        // The number maps by position: 0 Browse, 1 Form, 2 Url, 3 Toolbar, 4
                        // CustomFunction, 5 KeyDataBrowse, 6 KeyDataForm, 7 KeyDataFunction, 8
                        // SubMenu; the aliases all equal 0. Non-numeric text throws, so GetData
                        // returns false.
                        case "Type": Type = (ItemTypes)Convert.ToInt32(ChildNode.InnerText); break;
                        case "Target": Target = ChildNode.InnerText; break;
                        case "Parameter": Parameter = ChildNode.InnerText; break;
                        case "ExtraData": ExtraData = ChildNode.InnerText; break;
                        case "CustomDll": CustomDll = ChildNode.InnerText; break;
                        case "Image": Image = ChildNode.InnerText; break;
                        case "Tooltip": Tooltip = talvilixAppVars.ThisApp.TranslateText(ChildNode.InnerText); break;
                        case "Enabled": Enabled = talvilixGeneral.GetBoolean(ChildNode.InnerText); break;
                        case "RestrictClients": NotForCurrentClientType = talvilixUIGeneral.TestClientType(ChildNode.InnerText); break;
                        case "AccessLevel":
                            // An empty element leaves AccessLevel at 0; text that is not a whole
                            // number from 0 to 255, such as "300", makes byte.Parse throw and
                            // GetData return false.
                            if (!string.IsNullOrEmpty(ChildNode.InnerText)) AccessLevel = byte.Parse(ChildNode.InnerText);
                            break;
                        case "Roles":
                            // Spaces are removed before splitting, so " Admin, Clerk " gives
                            // ["Admin", "Clerk"]; an empty element leaves Roles null.
                            if (!string.IsNullOrEmpty(ChildNode.InnerText)) Roles = ChildNode.InnerText.Replace(" ", "").Split(',');
                            break;
                        case "Config": Config = talvilixUIGeneral.GetConfig(ChildNode.InnerText); break;
                        case "Companies": Companies = ChildNode.InnerText; break;
                        default:
                            // A false from the subclass stops the read at once: later children are
                            // not read, while values already set stay set.
                            if (!SetOtherValue(ChildNode)) return false;
                            break;
                    }
                }
            }
            catch (Exception)
            {
                // Any exception thrown while reading, including one from a nested collection's
                // read, becomes false instead of reaching the caller.
                return false;
            }
            return true;
        }

        /// <summary>
        /// The base accepts and ignores every unknown element; subclasses override this to read
        /// their own elements.
        /// </summary>
        protected virtual bool SetOtherValue(XmlNode ChildNode)
        {
            return true;
        }
    }

    public class talvilixMenuItem : talvilixMenuItemBase
    {
        public bool NewGroup { get; set; }
        public talvilixMenuItemCollection MenuItems { get; private set; }

        public talvilixMenuItem(XmlNode Xml) : base(Xml) { }

        protected override bool SetOtherValue(XmlNode ChildNode)
        {
            switch (ChildNode.Name)
            {
                case "NewGroup":
                    NewGroup = talvilixGeneral.GetBoolean(ChildNode.InnerText);
                    break;
                case "MenuItems":
                    // The nested collection's GetData result becomes this element's result, so a
                    // failure among the child items fails this whole item.
                    MenuItems = new talvilixMenuItemCollection(ChildNode);
                    return MenuItems.GetData();
            }
            return true;
        }
    }

    public class talvilixMenu : talvilixMenuItemBase, IComparable
    {
        public bool IsMainMenu { get; private set; }
        public talvilixMenuItemCollection MenuItems { get; private set; }

        public talvilixMenu(XmlNode Xml) : base(Xml) { }

        protected override bool SetOtherValue(XmlNode ChildNode)
        {
            switch (ChildNode.Name)
            {
                case "IsMainMenu": IsMainMenu = talvilixGeneral.GetBoolean(ChildNode.InnerText); break;
                case "MenuItems":
                    MenuItems = new talvilixMenuItemCollection(ChildNode);
                    return MenuItems.GetData();
            }
            return true;
        }

        /// <summary>
        /// Orders menus by ID ignoring case; an object that is not a talvilixMenu compares as a
        /// null ID, which sorts before any non-null ID.
        /// </summary>
        public int CompareTo(object obj)
        {
            return string.Compare(ID, (obj as talvilixMenu)?.ID, StringComparison.OrdinalIgnoreCase);
        }
    }
}
