/*
 * Loads menus and menu items from XML child nodes and keeps only those the current user may see.
 * Each collection's GetData walks its node's children, rejects nodes through AllowNode's attribute
 * checks, builds and loads each entry, then filters again on the entry's parsed roles, access
 * level, client type and, for items, config and company lists. The static checks in
 * talvilixUIGeneral read the running application's config, client platform and current user from
 * talvilixAppVars.ThisApp. GetDisplayText fetches one display value through a web-service scalar
 * query scoped to the user's company.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics.Contracts;
using System.Xml;
using System.Collections;

namespace fenmeVex
{
    public class talvilixMenuCollection
    {
        /// <summary>
        /// Root node whose children become menus; nothing is read from it until GetData runs.
        /// </summary>
        private XmlNode _Xml;
        /// <summary>
        /// Stays null until GetData accepts at least one menu, so callers of Items must expect null
        /// rather than an empty array.
        /// </summary>
        private talvilixMenu[] _Menus;

        public talvilixMenu[] Items
        {
            get { return _Menus; }
        }

        /// <summary>
        /// Null and empty IDs compare equal here, so a lookup with null finds the first menu whose
        /// ID is null or empty; returns null when nothing matches or nothing is loaded.
        /// </summary>
        public talvilixMenu this[string ID]
        {
            get
            {
                if (_Menus == null) { return null; }
                foreach (talvilixMenu Menu in _Menus)
                {
                    if ((Menu.ID ?? string.Empty) == (ID ?? string.Empty))
                    {
                        return Menu;
                    }
                }
                return null;
            }
        }

        /// <summary>
        /// Returns the first accepted menu flagged as the main menu, in document order unless Sort
        /// has reordered the array.
        /// </summary>
        public talvilixMenu MainMenu
        {
            get
            {
                if (_Menus == null) { return null; }
                foreach (talvilixMenu Menu in _Menus)
                {
                    if (Menu.IsMainMenu)
                    {
                        return Menu;
                    }
                }
                return null;
            }
        }

        public talvilixMenuCollection(XmlNode Xml)
        {
            _Xml = Xml;
        }

        /// <summary>
        /// Returns true when the node has no children, leaving the array null. A child whose own
        /// GetData fails stops the walk with false, keeping menus already appended. A null root
        /// node or any thrown exception also ends in false. Calling it again appends to the
        /// existing array rather than replacing it.
        /// </summary>
        public bool GetData()
        {
            talvilixMenu Menu = null;

            try
            {
                if (!_Xml.HasChildNodes)
                {
                    return true;
                }

                foreach (XmlNode node in _Xml.ChildNodes)
                {
                    if (talvilixUIGeneral.AllowNode(node))
                    {
                        Menu = new talvilixMenu(node);
                        if (!Menu.GetData())
                        {
                            return false;
                        }
                        // Roles, when present, decide alone; the access level is only checked when
                        // the menu has no roles.
                        if (talvilixUIGeneral.TestRolesAndAccessLevels(Menu.Roles, Menu.AccessLevel)
                            && (!Menu.NotForCurrentClientType))
                        {
                            if (_Menus == null)
                            {
                                _Menus = new talvilixMenu[1];
                            }
                            else
                            {
                                // The array grows by one slot per accepted menu, so the new menu
                                // always lands at the upper bound.
                                Array.Resize(ref _Menus, _Menus.GetLength(0) + 1);
                            }
                            _Menus[_Menus.GetUpperBound(0)] = Menu;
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
            // Array.Sort without a comparer relies on the menus' own IComparable ordering.
            if (_Menus != null) Array.Sort(_Menus);
        }
    }

    public class talvilixMenuItemCollection
    {
        private XmlNode _Xml;
        private talvilixMenuItem[] _MenuItems;
        public talvilixMenuItem[] Items
        {
            get { return _MenuItems; }
        }

        /// <summary>
        /// Zero covers both the unloaded state and a node whose children were all filtered out.
        /// </summary>
        public int Count
        {
            get
            {
                if (_MenuItems == null)
                {
                    return 0;
                }
                return _MenuItems.GetLength(0);
            }
        }

        public talvilixMenuItem this[string id]
        {
            get
            {
                if (_MenuItems == null) { return null; }
                foreach (talvilixMenuItem item in _MenuItems)
                {
                    if ((item.ID ?? string.Empty) == (id ?? string.Empty))
                    {
                        return item;
                    }
                }
                return null;
            }
        }

        public talvilixMenuItemCollection(XmlNode Xml)
        {
            _Xml = Xml;
        }

        /// <summary>
        /// Same loading rules as the menu collection, but an item must also match the application
        /// config and the company list before it is kept.
        /// </summary>
        public bool GetData()
        {
            talvilixMenuItem MenuItem = null;

            try
            {
                if (!_Xml.HasChildNodes)
                {
                    return true;
                }

                foreach (XmlNode node in _Xml.ChildNodes)
                {
                    if (talvilixUIGeneral.AllowNode(node))
                    {
                        MenuItem = new talvilixMenuItem(node);
                        if (!MenuItem.GetData())
                        {
                            return false;
                        }
                        if (talvilixUIGeneral.TestRolesAndAccessLevels(MenuItem.Roles, MenuItem.AccessLevel)
                            && (talvilixUIGeneral.TestConfig(MenuItem.Config) && (talvilixUIGeneral.TestCompanies(MenuItem.Companies) && (!MenuItem.NotForCurrentClientType))))
                        {
                            if (_MenuItems == null)
                            {
                                _MenuItems = new talvilixMenuItem[1];
                            }

                            else
                            {
                                Array.Resize(ref _MenuItems, _MenuItems.GetLength(0) + 1);
                            }
                            _MenuItems[_MenuItems.GetUpperBound(0)] = MenuItem;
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

    public partial class talvilixUIGeneral
    {
        /// <summary>
        /// Hands the string to a shared helper with '|' and '=' as the two separators and returns
        /// its Hashtable.
        /// </summary>
        public static Hashtable GetConfig(string Config)
        {
            return CodeLib.talvilixGeneral.GetHashtableFromString(Config, "|", "=");
        }

        /// <summary>
        /// A null item config always passes; otherwise every key must exist in the app config with
        /// an equal value, compared as strings ignoring case. For example item {Region=north}
        /// passes against an app value of NORTH but fails if the app config lacks Region or is
        /// null.
        /// </summary>
        public static bool TestConfig(Hashtable ItemConfig)
        {
            if (ItemConfig == null)
            {
                return true;
            }

            if (talvilixAppVars.ThisApp.Config == null)
            {
                return false;
            }

            foreach (DictionaryEntry item in ItemConfig)
            {
                if (!(talvilixAppVars.ThisApp.Config.ContainsKey(item.Key)))
                {
                    return false;
                }
                if (!string.Equals(Convert.ToString(talvilixAppVars.ThisApp.Config[item.Key]), Convert.ToString(item.Value), StringComparison.InvariantCultureIgnoreCase))
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Spaces are removed and the list split on commas. A leading '-' on the first entry makes
        /// the whole list an exclusion list, and '-' is stripped from every entry. With company 10,
        /// "-10,-20" gives false and "-30" gives true; "10,20" gives true and "30" gives false. A
        /// blank list always passes.
        /// </summary>
        public static bool TestCompanies(string Companies)
        {
            if (!string.IsNullOrWhiteSpace(Companies))
            {
                string[] CoNums = (Companies.Replace(" ", "") ?? string.Empty).Split(',');
                bool ExcludeRule = false;
                if (CoNums.GetLength(0) != 0)
                {
                    if (CoNums[0].StartsWith("-"))
                    {
                        ExcludeRule = true;
                        for (int i = 0; i <= CoNums.GetUpperBound(0); i++)
                        {
                            if ((CoNums[i].Replace("-", "") ?? string.Empty) == (talvilixAppVars.ThisApp.CurrentUser.CompanyNumber ?? string.Empty))
                            {
                                ExcludeRule = false;
                                break;
                            }
                        }
                    }
                    else
                    {
                        ExcludeRule = false;
                        for (int i = 0; i <= CoNums.GetUpperBound(0); i++)
                        {
                            if ((CoNums[i] ?? string.Empty) == (talvilixAppVars.ThisApp.CurrentUser.CompanyNumber ?? string.Empty))
                            {
                                ExcludeRule = true;
                                break;
                            }
                        }
                    }
                }
                return ExcludeRule;
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// A null node or one without these attributes passes. The checks run in the order
        /// companies, config, roles, access level, and the first failing one rejects the node.
        /// </summary>
        public static bool AllowNode(XmlNode node)
        {
            XmlAttribute attr;

            attr = node?.Attributes?["companies"];
            if ((attr != null) && (!TestCompanies(attr.Value)))
            {
                return false;
            }

            attr = node?.Attributes?["config"];
            if ((attr != null) && (!TestConfig(GetConfig(attr.Value))))
            {
                return false;
            }

            attr = node?.Attributes?["roles"];
            if ((attr != null) && (!TestRoles(attr.Value)))
            {
                return false;
            }
            attr = node?.Attributes?["accesslevel"];
            if ((attr != null) && (!TestAccessLevel(talvilixGeneral.GetByte(attr))))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// With roles {"Admin"} and access level 9, a user holding Admin passes even if their own
        /// level is lower, because the level is ignored whenever roles are given.
        /// </summary>
        public static bool TestRolesAndAccessLevels(string[] roles, byte accessLevel)
        {
            if (roles != null)
            {
                return TestRoles(roles);
            }
            else
            {
                if (accessLevel > talvilixAppVars.ThisApp.CurrentUser.AccessLevel)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
        }

        /// <summary>
        /// Passes when the required level is at most the user's: 3 against a user level of 5 gives
        /// true, 6 gives false.
        /// </summary>
        public static bool TestAccessLevel(byte accessLevel)
        {
            if (accessLevel > talvilixAppVars.ThisApp.CurrentUser.AccessLevel)
            {
                return false;
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// A null array passes, but an empty array fails because no comparison runs. One
        /// case-insensitive match between any listed role and any user role is enough.
        /// </summary>
        public static bool TestRoles(string[] roles)
        {
            if (roles == null)
            {
                return true;
            }

            foreach (string role in roles)
            {
                foreach (string userRole in talvilixAppVars.ThisApp.CurrentUser.Roles)
                {
                    if (role.Equals(userRole, StringComparison.InvariantCultureIgnoreCase))
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// "Admin, Sales" becomes {"Admin","Sales"} after spaces are removed; a blank string skips
        /// the check entirely.
        /// </summary>
        public static bool TestRoles(string roles)
        {
            if (string.IsNullOrWhiteSpace(roles))
            {
                return true;
            }
            else
            {
                return TestRoles(roles.Replace(" ", "").Split(','));
            }
        }

        /// <summary>
        /// Each '|'-separated entry is parsed as an integer and compared, as a byte, with the app's
        /// client platform; "1|3" passes on platform 3. An empty string passes.
        /// </summary>
        public static bool TestClientType(string RestrictedClients)
        {
            if (string.IsNullOrEmpty(RestrictedClients))
            {
                return true;
            }

            string[] Platforms = RestrictedClients.Split("|".ToCharArray());
            for (byte i = 0; i <= Convert.ToByte(Platforms.GetUpperBound(0)); i += 1)
            {
                if ((byte)Convert.ToInt32(Platforms[i]) == (byte)talvilixAppVars.ThisApp.ClientPlatform)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Discards the error flag the full overload reports.
        /// </summary>
        public static string GetDisplayText(string DataTable, string KeyField, string DisplayField, string KeyFieldValue)
        {
            bool Errors = false;
            return GetDisplayText(DataTable, KeyField, DisplayField, KeyFieldValue, ref Errors);
        }

        public static string GetDisplayText(string DataTable, string KeyField, string DisplayField, string KeyFieldValue, ref bool Errors)
        {
            // The key value has single quotes doubled before being placed inside the quoted
            // literal; the table and field names are inserted as given, and the user's company
            // number limits the row.
            return Convert.ToString(WebServices.talvilixWsHelper.GetScalarValue("SELECT TOP 1 " + DisplayField + " FROM " + DataTable + " WHERE csl_Company = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + " AND " + KeyField + " = '" + (KeyFieldValue ?? string.Empty).Replace("'", "''") + "'", ref Errors));
        }
    }
}
