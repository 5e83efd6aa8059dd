/*
 * Decides what the current user may see or do from role lists, access levels, company lists,
 * configuration values and client platforms, all read from cslAppVars.ThisApp. AllowNode applies
 * these checks to an XML structure node. A failing check on one of its attributes disallows the
 * node itself, while a node named after a check whose inner text fails disallows its parent. The
 * Test methods combine AllowRoles calls over a data view's settings, or over the data form behind
 * its detail view, to produce per-action permissions.
 */
using System.Collections;
using System.Xml;
using Tools;

namespace fenmeVex.Classes.UI
{
    public class AppStructureSecurityService
    {
        public bool AllowRoles(string roles)
        {
            // Blank roles mean no restriction. Otherwise the list is trimmed, split on commas and
            // checked at access level 0.
            if (string.IsNullOrWhiteSpace(roles))
            {
                return true;
            }
            return this.AllowRoles(roles?.TrimBothEnds().Split(new[] { ',' }), 0);
        }

        public bool AllowRoles(string[] roles)
        {
            return this.AllowRoles(roles, 0);
        }

        public bool AllowRoles(string roles, byte accessLevel)
        {
            // Unlike the single-argument overload, blank text is not allowed outright, and a null
            // string passes on as a null array.
            string[] currentRoles = roles?.TrimBothEnds().Split(new[] { ',' });
            return AllowRoles(currentRoles, accessLevel);
        }

        public bool AllowRoles(string[] roles, byte accessLevel)
        {
            // There are three regimes. Before configuration is extracted, roles decide when given
            // and the level decides otherwise. With security model 1 only roles decide, and with
            // any other model only the level decides. For example, a required level of 3 against a
            // user at level 2 is refused under every model except 1.
            if (!cslAppVars.ThisApp.ConfigurationSettingsExtracted)
            {
                // This is needed when logging into the app, config is not extracted at this point...
                if (roles == null)
                {
                    if (accessLevel > cslAppVars.ThisApp.CurrentUser.AccessLevel) { return false; }
                    return true;
                }
                return cslAppVars.ThisApp.CurrentUser.AllowRoles(roles);
            }

            if (cslAppVars.ThisApp.UserAccessSecurityModel == 1)
            {
                return cslAppVars.ThisApp.CurrentUser.AllowRoles(roles);
            }
            if (accessLevel > cslAppVars.ThisApp.CurrentUser.AccessLevel)
            {
                return false;
            }
            return true;
        }

        public cslEnum.AllowNodeResult AllowNode(XmlNode node, XmlNodeList memberGroup)
        {
            // Each attribute is looked up by its lower-case name, then by its Pascal-case name.
            // The first failing check returns at once, in the order companies, config,
            // restrictclients, roles, accesslevel.
            XmlAttribute companies = node?.Attributes?["companies"] ?? node?.Attributes?["Companies"];
            if (companies != null && !AllowCompany(companies.Value))
            {
                return cslEnum.AllowNodeResult.DisallowNode;
            }
            XmlAttribute config = node?.Attributes?["config"] ?? node?.Attributes?["Config"];
            if (config != null)
            {
                // The config text becomes a key-value table through ToDbCompanyConfig and must
                // pass AllowConfigItem.
                Hashtable configItem = config.Value.ToDbCompanyConfig();
                if (!AllowConfigItem(configItem))
                {
                    return cslEnum.AllowNodeResult.DisallowNode;
                }
            }
            XmlAttribute restrictClients = node?.Attributes?["restrictclients"] ?? node?.Attributes?["RestrictClients"];
            // DisallowPlatform treats a blank value as a match, so a blank restrictclients
            // attribute hides the node.
            if (restrictClients != null && DisallowPlatform(restrictClients.Value))
            {
                return cslEnum.AllowNodeResult.DisallowNode;
            }
            XmlAttribute roles = node?.Attributes?["roles"] ?? node?.Attributes?["Roles"];
            // A blank roles attribute passes, because the single-argument AllowRoles allows blank
            // text.
            if (roles != null && !AllowRoles(roles.Value))
            {
                return cslEnum.AllowNodeResult.DisallowNode;
            }
            XmlAttribute accessLevel = node?.Attributes?["accesslevel"] ?? node?.Attributes?["AccessLevel"];
            if (accessLevel != null && CslGeneral.GetByte(accessLevel.Value) > cslAppVars.ThisApp.CurrentUser.AccessLevel)
            {
                return cslEnum.AllowNodeResult.DisallowNode;
            }
            // From here on, the node itself is treated as a security element, matched by name
            // ignoring case. Its inner text is checked, and a failure removes the parent element
            // instead of the node.
            if (node.Name.Equals("companies", System.StringComparison.InvariantCultureIgnoreCase) && !AllowCompany(node.InnerText))
            {
                return cslEnum.AllowNodeResult.DisallowParent;
            }
            if (node.Name.Equals("config", System.StringComparison.InvariantCultureIgnoreCase))
            {
                Hashtable configItem = node.InnerText.ToDbCompanyConfig();
                if (!AllowConfigItem(configItem))
                {
                    return cslEnum.AllowNodeResult.DisallowParent;
                }
            }
            if (node.Name.Equals("restrictclients", System.StringComparison.InvariantCultureIgnoreCase) && DisallowPlatform(node.InnerText))
            {
                return cslEnum.AllowNodeResult.DisallowParent;
            }
            if (node.Name.Equals("roles", System.StringComparison.InvariantCultureIgnoreCase) && !AllowRoles(node.InnerText))
            {
                return cslEnum.AllowNodeResult.DisallowParent;
            }
            if (node.Name.Equals("accesslevel", System.StringComparison.InvariantCultureIgnoreCase))
            {
                // For an accesslevel element, any roles sibling in memberGroup is checked first,
                // and if it fails it also disallows the parent. Only then is the level compared.
                foreach (XmlNode subNode in memberGroup)
                {
                    if (subNode.Name.Equals("roles", System.StringComparison.InvariantCultureIgnoreCase) && !AllowRoles(subNode.InnerText))
                    {
                        return cslEnum.AllowNodeResult.DisallowParent;
                    }
                }
                if (CslGeneral.GetByte(node.InnerText) > cslAppVars.ThisApp.CurrentUser.AccessLevel)
                {
                    return cslEnum.AllowNodeResult.DisallowParent;
                }
            }
            // Reached only when no attribute or element check failed, which includes every node
            // with any other name.
            return cslEnum.AllowNodeResult.Allow;
        }

        public bool DisallowPlatform(string platforms)
        {
            if (string.IsNullOrWhiteSpace(platforms))
            {
                return true;
            }
            // Entries are split on '|' and each is converted with Convert.ToByte, which throws for
            // text that is not a number from 0 to 255. For example, "1|3" on platform 3 returns
            // true.
            string[] rcList = platforms.Split("|".ToCharArray());
            foreach(string restrictedClient in rcList)
            {
                if (System.Convert.ToByte(restrictedClient) == (byte)cslAppVars.ThisApp.ClientPlatform)
                {
                    return true;
                }
            }
            return false;
        }

        public bool AllowCompany(string companies)
        {
            if (!string.IsNullOrWhiteSpace(companies))
            {
                // Spaces are removed and the list is split on commas, and the first entry decides
                // the mode. If it starts with '-', every entry, dashed or not, is an exclusion;
                // otherwise each entry is an inclusion.
                string[] companyNumbers = (companies.Replace(" ", "") ?? string.Empty).Split(new[] { ',' });
                bool allowCompany = false;
                if (companyNumbers.Length > 0)
                {
                    if (companyNumbers[0].StartsWith("-"))
                    {
                        allowCompany = true;
                        for (int index = 0; index < companyNumbers.Length; index++)
                        {
                            // The user's company number is compared as text when it is above zero,
                            // and as the empty string otherwise, so such a user matches only an
                            // empty entry, like the one a trailing comma leaves. For example,
                            // "-5,7" refuses company 7 and allows company 6.
                            if ((companyNumbers[index].Replace("-", "") ?? string.Empty) == (System.Convert.ToInt32(cslAppVars.ThisApp.CurrentUser.CompanyNumber) > 0 ? System.Convert.ToString(cslAppVars.ThisApp.CurrentUser.CompanyNumber) : string.Empty))
                            {
                                allowCompany = false;
                                break;
                            }
                        }
                    }
                    else
                    {
                        allowCompany = false;
                        for (int index = 0; index < companyNumbers.Length; index++)
                        {
                            // For example, "3,5" allows company 5 and refuses company 4.
                            if ((companyNumbers[index] ?? string.Empty) == (System.Convert.ToInt32(cslAppVars.ThisApp.CurrentUser.CompanyNumber) > 0 ? System.Convert.ToString(cslAppVars.ThisApp.CurrentUser.CompanyNumber) : string.Empty))
                            {
                                allowCompany = true;
                                break;
                            }
                        }
                    }
                }
                return allowCompany;
            }
            return true;
        }

        public bool AllowConfigItem(Hashtable configItem)
        {
            if (configItem == null)
            {
                return true;
            }
            // Without an app configuration, any non-null item table fails, even an empty one.
            if (cslAppVars.ThisApp.Config == null)
            {
                return false;
            }
            foreach (DictionaryEntry item in configItem)
            {
                // A key ending in '!' is a negative test: the item fails when Config holds the key
                // as rewritten by EndsWithReplace with an equal value, ignoring case, and a
                // missing key passes. Other keys must be present with an equal value. Every entry
                // must pass; for example, {A=1, B!=2} passes with Config A=1, B=3 and fails with
                // B=2.
                if (System.Convert.ToString(item.Key).EndsWith("!"))
                {
                    string key = System.Convert.ToString(item.Key).EndsWithReplace("!", "");
                    if (cslAppVars.ThisApp.Config.ContainsKey(key) && System.Convert.ToString(cslAppVars.ThisApp.Config[key]).Equals(System.Convert.ToString(item.Value), System.StringComparison.InvariantCultureIgnoreCase))
                    {
                        return false;
                    }
                }
                else
                {
                    if (!cslAppVars.ThisApp.Config.ContainsKey(item.Key))
                    {
                        return false;
                    }
                    if (!System.Convert.ToString(cslAppVars.ThisApp.Config[item.Key]).Equals(System.Convert.ToString(item.Value), System.StringComparison.InvariantCultureIgnoreCase))
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        public void TestInCellEditingAccess(cslDataView dataView, out bool canUpdate, out bool canAddNew, out bool canDelete)
        {
            // Each in-cell action goes through the roles-and-level overload, so the security model
            // decides whether roles or levels count.
            canUpdate = AllowRoles(dataView.InCellUpdateRoles, dataView.InCellUpdateLevel);
            canAddNew = AllowRoles(dataView.InCellAddNewRoles, dataView.InCellAddNewLevel);
            canDelete = AllowRoles(dataView.InCellDeleteRoles, dataView.InCellDeleteLevel);
        }

        public void TestDetailViewAccess(cslDataView dataView, out bool canViewDetails, out bool canAddNew, out bool canDelete, out bool canClone)
        {
            cslEnum.DeleteMethod deleteMethod;
            cslEnum.VirtualDeleteStatus virtualDeleteStatus;
            // Runs the full overload and drops the delete method and the virtual delete status.
            TestDetailViewAccess(dataView, out canViewDetails, out canAddNew, out canDelete, out canClone, out deleteMethod, out virtualDeleteStatus);
        }

        public void TestDetailViewAccess(cslDataView dataView, out bool canViewDetails, out bool canAddNew, out bool canDelete, out bool canClone, out cslEnum.DeleteMethod deleteMethod, out cslEnum.VirtualDeleteStatus virtualDeleteStatus)
        {
            // Every output starts at its most restrictive value, with physical delete and an
            // ignored virtual status. These values remain when the view has no detail view id.
            canViewDetails = false;
            canAddNew = false;
            canDelete = false;
            canClone = false;
            deleteMethod = cslEnum.DeleteMethod.Physical;
            virtualDeleteStatus = cslEnum.VirtualDeleteStatus.Ignore;
            if (!string.IsNullOrEmpty(dataView.DetailViewId))
            {
                if (cslAppVars.ThisApp.DetailViews == null || cslAppVars.ThisApp.DetailViews[dataView.DetailViewId] == null)
                {
                    // The missing-object error is shown, then the lookup is repeated, and a null
                    // result leaves the defaults in place.
                    cslGeneral.ShowAppStructureMissingObjectError("DetailView", dataView.DetailViewId, true);
                }
                cslDetailView detailView = cslAppVars.ThisApp.DetailViews[dataView.DetailViewId];
                if (detailView != null)
                {
                    if (detailView.HasDataTab)
                    {
                        if (cslAppVars.ThisApp.DataForms == null || cslAppVars.ThisApp.DataForms[detailView.DataTab.ContentId] == null)
                        {
                            cslGeneral.ShowAppStructureMissingObjectError("DataForm", detailView.DataTab.ContentId, true);
                        }
                        cslDataForm dataForm = cslAppVars.ThisApp.DataForms[detailView.DataTab.ContentId];
                        if (dataForm != null)
                        {
                                // Each right comes from the form's roles and level for that
                                // action. Cloning also needs AllowClone on the form.
                                if (AllowRoles(dataForm.ReadRoles, dataForm.ReadLevel))
                                {
                                    canViewDetails = true;
                                }
                                if (AllowRoles(dataForm.AddNewRoles, dataForm.AddNewLevel))
                                {
                                    canAddNew = true;
                                }
                                if (AllowRoles(dataForm.DeleteRoles, dataForm.DeleteLevel))
                                {
                                    canDelete = true;
                                }
                                if (dataForm.AllowClone && AllowRoles(dataForm.CloneRoles, dataForm.CloneLevel))
                                {
                                    canClone = true;
                                }
                                deleteMethod = dataForm.DeleteMethod;
                                // For a non-physical delete, the view's own virtual delete status
                                // is used, except that Ignore becomes LiveOnly. For example, a
                                // view set to Ignore on such a form yields LiveOnly.
                                if (deleteMethod != cslEnum.DeleteMethod.Physical)
                                {
                                    if (dataView.VirtualDeleteStatus == cslEnum.VirtualDeleteStatus.Ignore)
                                    {
                                        virtualDeleteStatus = cslEnum.VirtualDeleteStatus.LiveOnly;
                                    }
                                    else
                                    {
                                        virtualDeleteStatus = dataView.VirtualDeleteStatus;
                                    }
                                }
                                else
                                {
                                    virtualDeleteStatus = cslEnum.VirtualDeleteStatus.Ignore;
                                }
                        }
                    }
                    // If the data tab gave no read access, the presence of any other tab still
                    // grants viewing.
                    if (!canViewDetails)
                    {
                        // Only viewing can come from other tabs. Add, delete and clone keep the
                        // values the data form gave them, or false when there was no data form.
                        foreach (var tab in detailView.Tabs.Items)
                        {
                            if (tab.ContentType != talvilixChildForm.FormContentTypes.Data)
                            {
                                canViewDetails = true;
                            }
                        }
                    }
                }
            }
        }
    }
}
