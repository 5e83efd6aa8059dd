/*
 * Builds, from the child nodes of one XML node, the navigation groups the current user may see.
 * The constructor only stores the node, and Items and the indexer return nothing until GetData has
 * run. For each child that passes cslUIGeneral.AllowNode, GetData creates a cslNavigationGroup and
 * lets it parse itself. The group is kept only if its roles, access level, config and companies
 * pass the cslUIGeneral tests and NotForCurrentClientType is false.
 */
using System;
using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// Do not modify this file.  Changes should be made only if the corresponding code in the CSL is also changed, ideally at the point where the file gets copied to the CSL.
    /// </summary>
    public class cslNavigationGroupCollection
    {
        #region Variables, Properties

        private XmlNode _Xml;
        /// <summary>
        /// Stays null, not empty, until the first group is stored, so callers reading Items must
        /// check for null.
        /// </summary>
        private cslNavigationGroup[] _NavGroups;

        public cslNavigationGroup[] Items
        {
            get { return _NavGroups; }
        }

        public cslNavigationGroup this[string id]
        {
            get
            {
                foreach (cslNavigationGroup Item in _NavGroups)
                {
                    // A null ID and an empty ID count as equal. The first match wins, so a later
                    // group with the same ID is never returned.
                    if ((Item.ID ?? string.Empty) == (id ?? string.Empty)) { return Item; }
                }
                return null;
            }
        }

        #endregion

        #region Constructor

        public cslNavigationGroupCollection(XmlNode Xml)
        {
            _Xml = Xml;
        }

        #endregion

        #region Public methods

        public bool GetData()
        {
            cslNavigationGroup NavGroup = null;

            try
            {
                foreach (XmlNode Ndx in _Xml.ChildNodes)
                {
                    if (cslUIGeneral.AllowNode(Ndx))
                    {
                        NavGroup = new cslNavigationGroup(Ndx);
                        // A group that fails to parse stops the walk with false, and groups stored
                        // before it stay in the array.
                        if (!NavGroup.GetData()) { return false; }
                        if (cslUIGeneral.TestRolesAndAccessLevels(NavGroup.Roles, NavGroup.AccessLevel)
                            && cslUIGeneral.TestConfig(NavGroup.Config) && cslUIGeneral.TestCompanies(NavGroup.Companies)
                            && !NavGroup.NotForCurrentClientType)
                        {
                            // Add to array of navGroups
                            if (_NavGroups == null)
                            {
                                _NavGroups = new cslNavigationGroup[1];
                            }
                            else
                            {
                                // The array grows one slot per stored group. The first group
                                // creates length 1 and goes to index 0; the second resizes to 2
                                // and goes to upper bound 1.
                                Array.Resize(ref _NavGroups, _NavGroups.GetLength(0) + 1);
                            }
                            _NavGroups[_NavGroups.GetUpperBound(0)] = NavGroup;
                        }
                    }
                }
            }
            catch (Exception)
            {
                // Any exception becomes false, with earlier groups left in the array.
                return false;
            }
            return true;
        }

        #endregion
    }
}
