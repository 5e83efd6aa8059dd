/*
 * Builds the toolbars the current user may see from the child nodes of one XML node. GetData skips
 * children that fail cslUIGeneral.AllowNode or have empty inner XML. It parses the rest as
 * cslToolbar and keeps a toolbar when its roles and access level pass and it is not excluded for
 * the current client type. Lookups by ID, by main flag and by preset type, and Sort, all work on
 * the stored array, so GetData must run first.
 */
using System;
using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// Do not modify this file.  Changes should be made only if the corresponding code in the CSL is also changed, ideally at the point where the file gets copied to the CSL.
    /// </summary>
    public class cslToolbarCollection
    {
        #region Variables, Properties

        private XmlNode _Xml;
        /// <summary>
        /// Null until a toolbar is stored. The ID indexer, MainToolbar, get_PresetToolbar and Sort
        /// all dereference it without a null check.
        /// </summary>
        private cslToolbar[] _Toolbars;

        public cslToolbar[] Items
        {
            get { return _Toolbars; }
        }

        public cslToolbar this[string ID]
        {
            get
            {
                foreach (cslToolbar tb in _Toolbars)
                {
                    // Null and empty IDs compare equal, and the first matching toolbar is
                    // returned.
                    if ((tb.ID ?? string.Empty) == (ID ?? string.Empty)) return tb;
                } // foreach
                return null;
            }
        }

        public cslToolbar MainToolbar
        {
            get
            {
                foreach (cslToolbar tb in _Toolbars)
                {
                    // If several toolbars set IsMainToolbar, only the first in array order is
                    // returned.
                    if (tb.IsMainToolbar) { return tb; }
                }
                return null;
            }
        }

        public cslToolbar get_PresetToolbar(cslToolbar.PresetTypes PresetType)
        {
            foreach (cslToolbar tb in _Toolbars)
            {
                // Returns the first toolbar with this preset type, or null when none has it.
                if (tb.PresetType == PresetType) { return tb; }
            }
            return null;
        }
        #endregion

        #region Constructor

        public cslToolbarCollection(XmlNode Xml)
        {
            _Xml = Xml;
        }

        #endregion

        #region Public methods

        public bool GetData()
        {
            cslToolbar tb = null;
            try
            {
                // Any children?
                if (!_Xml.HasChildNodes) { return true; }
                foreach (XmlNode XN in _Xml.ChildNodes)
                {
                    if (cslUIGeneral.AllowNode(XN))
                    {
                        // A node with no inner XML is passed over before any toolbar is built from
                        // it.
                        if (XN.InnerXml == "") continue;
                        tb = new cslToolbar(XN);
                        if (!tb.GetData()) { return false; }
                        // Unlike the other collections, this filter does not test Config or
                        // Companies.
                        if (cslUIGeneral.TestRolesAndAccessLevels(tb.Roles, tb.AccessLevel) && !tb.NotForCurrentClientType)
                        {
                            // Add to array of toolbars
                            if (_Toolbars == null)
                            {
                                _Toolbars = new cslToolbar[1];
                            }
                            else
                            {
                                Array.Resize(ref _Toolbars, _Toolbars.GetLength(0) + 1);
                            }
                            _Toolbars[_Toolbars.GetUpperBound(0)] = tb;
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

        public void Sort()
        {
            // Uses the default comparer, so cslToolbar must implement IComparable or Array.Sort
            // throws InvalidOperationException. A null array throws ArgumentNullException.
            Array.Sort(_Toolbars);
        }

        #endregion
    }

}
