/*
 * Builds the toolbar items the current user may see from the child nodes of one XML node. The
 * constructor stores the node, and GetData walks its children. GetData parses each child that
 * passes cslUIGeneral.AllowNode as a cslToolbarItem and keeps it only if its roles, access level,
 * config and companies pass the cslUIGeneral tests and NotForCurrentClientType is false. Items,
 * Count and the string indexer read the resulting array.
 */
using System;
using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// Do not modify this file.  Changes should be made only if the corresponding code in the CSL is also changed, ideally at the point where the file gets copied to the CSL.
    /// </summary>
    public class cslToolbarItemCollection
    {
        #region Variables, Properties

        private XmlNode _Xml;
        /// <summary>
        /// Null until the first item is stored. Count reports 0 in that case, while Items returns
        /// null.
        /// </summary>
        private cslToolbarItem[] _ToolbarItems;

        public cslToolbarItem[] Items
        {
            get { return _ToolbarItems; }
        }

        public short Count
        {
            get
            {
                if (_ToolbarItems == null) { return 0; }
                // Convert.ToInt16 throws OverflowException above 32767 stored items.
                return Convert.ToInt16(_ToolbarItems.GetLength(0));
            }
        }

        public cslToolbarItem this[string id]
        {
            get
            {
                foreach (cslToolbarItem Item in _ToolbarItems)
                {
                    // A null ID and an empty ID are treated as the same. A duplicate ID later in
                    // the array is never reached.
                    if ((Item.ID ?? string.Empty) == (id ?? string.Empty)) return Item;
                }
                return null;
            }
        }


        #endregion

        #region Constructor

        public cslToolbarItemCollection(XmlNode Xml)
        {
            _Xml = Xml;
        }

        #endregion

        #region Public methods

        public bool GetData()
        {
            cslToolbarItem tbi = null;
            try
            {
                // Any children?
                if (!_Xml.HasChildNodes) { return true; }
                foreach (XmlNode XN in _Xml.ChildNodes)
                {
                    if (cslUIGeneral.AllowNode(XN))
                    {
                        tbi = new cslToolbarItem(XN);
                        // An item whose parse fails stops the walk at once and returns false.
                        if (!tbi.GetData()) { return false; }
                        if (cslUIGeneral.TestRolesAndAccessLevels(tbi.Roles, tbi.AccessLevel)
                            && cslUIGeneral.TestConfig(tbi.Config) && cslUIGeneral.TestCompanies(tbi.Companies)
                            && !tbi.NotForCurrentClientType)
                        {
                            // Add to array of toolbar items
                            if (_ToolbarItems == null)
                            {
                                _ToolbarItems = new cslToolbarItem[1];
                            }
                            else
                            {
                                // Grows one slot per item. With 1 item held, the resize gives
                                // length 2 and the new item lands at index 1.
                                Array.Resize(ref _ToolbarItems, _ToolbarItems.GetLength(0) + 1);
                            }
                            _ToolbarItems[_ToolbarItems.GetUpperBound(0)] = tbi;
                        }
                    }
                }
            }
            catch (Exception)
            {
                // Any exception returns false, and items already stored remain.
                return false;
            }
            return true;
        }
        #endregion
    }


}
