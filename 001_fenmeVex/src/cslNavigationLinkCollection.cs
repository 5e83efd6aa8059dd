/*
 * Builds, from the child nodes of one XML node, the navigation links the current user may see. The
 * constructor only stores the node, and GetData fills the array. For each child that passes
 * cslUIGeneral.AllowNode, GetData parses a cslNavigationLink and keeps it only if its roles,
 * access level, config and companies pass the cslUIGeneral tests and it is not excluded for the
 * current client type. Items, Count and the string indexer then read the stored array.
 */
using System;
using System.Xml;

namespace fenmeVex
{
    /// <summary>
    /// Do not modify this file.  Changes should be made only if the corresponding code in the CSL is also changed, ideally at the point where the file gets copied to the CSL.
    /// </summary>
    public class cslNavigationLinkCollection
    {
        #region Variables, Properties

        private XmlNode _Xml;
        /// <summary>
        /// Null until the first link is stored. Count reports 0 in that case, but Items returns
        /// null.
        /// </summary>
        private cslNavigationLink[] _NavLinks;

        public cslNavigationLink[] Items
        {
            get { return _NavLinks; }
        }

        public byte Count
        {
            get
            {
                // Convert.ToByte throws OverflowException once more than 255 links are stored.
                if (_NavLinks != null) { return Convert.ToByte(_NavLinks.GetLength(0)); }
                return 0;
            }
        }

        public cslNavigationLink this[string id]
        {
            get
            {
                foreach (cslNavigationLink Item in _NavLinks)
                {
                    // Null and empty IDs match each other, and only the first link with a given ID
                    // can be found.
                    if ((Item.ID ?? string.Empty) == (id ?? string.Empty)) { return Item; }
                }
                return null;
            }
        }

        #endregion

        #region Constructor

        public cslNavigationLinkCollection(XmlNode Xml)
        {
            _Xml = Xml;
        }

        #endregion

        #region Public methods

        public bool GetData()
        {
            cslNavigationLink NavLink = null;

            try
            {
                // Any children?
                if (!_Xml.HasChildNodes) { return true; }
                foreach (XmlNode Ndx in _Xml.ChildNodes)
                {
                    if (cslUIGeneral.AllowNode(Ndx))
                    {
                        NavLink = new cslNavigationLink(Ndx);
                        // A link whose own GetData fails ends the whole walk with false.
                        if (!NavLink.GetData()) { return false; }
                        if (cslUIGeneral.TestRolesAndAccessLevels(NavLink.Roles, NavLink.AccessLevel)
                            && cslUIGeneral.TestConfig(NavLink.Config) && cslUIGeneral.TestCompanies(NavLink.Companies)
                            && !NavLink.NotForCurrentClientType)
                        {
                            // Add to array of navLinks
                            if (_NavLinks == null)
                            {
                                _NavLinks = new cslNavigationLink[1];
                            }
                            else
                            {
                                // Each stored link adds one slot. For example, with 2 links held,
                                // the resize gives length 3 and the new link goes to index 2.
                                Array.Resize(ref _NavLinks, _NavLinks.GetLength(0) + 1);
                            }
                            _NavLinks[_NavLinks.GetUpperBound(0)] = NavLink;
                        }
                    }
                }
            }
            catch (Exception)
            {
                // Any exception turns into false, and links already stored are kept.
                return false;
            }
            return true;
        }
        #endregion
    }
}
