/*
 * Reads a data view group filter from its configuration node. An absent node or a comment node is
 * skipped. Each child node the UI security check allows is matched by name to fill the entity and
 * field values. A child that the check marks DisallowParent causes the whole filter to be skipped.
 */
using System.Security.Cryptography;
using System.Xml;
using fenmeVex.Classes.UI;

namespace fenmeVex
{
    public class cslDataViewGroupFilter : AppStructureIdentObject
    {
        public string GroupFilterEntity { get; set; }
        public string GroupFilterField { get; set; }

        public override bool GetData(out bool skip)
        {
            skip = false;
            // Skipping still counts as success, so the collection carries on loading without
            // adding this filter.
            if (this.XmlNode == null || this.XmlNode?.NodeType == XmlNodeType.Comment)
            {
                skip = true;
                return true;
            }

            foreach (XmlNode xmlNodeItem in this.XmlNode.ChildNodes)
            {
                if ((cslAppVars.ThisApp.UISecurity.AllowNode(xmlNodeItem, this.XmlNode.ChildNodes) != cslEnum.AllowNodeResult.DisallowNode))
                {
                    // DisallowParent stops reading at once. Values already read stay set, but the
                    // collection does not add a skipped filter.
                    if (cslAppVars.ThisApp.UISecurity.AllowNode(xmlNodeItem, this.XmlNode.ChildNodes) == cslEnum.AllowNodeResult.DisallowParent)
                    {
                        skip = true;
                        return true;
                    }
                    // Child names other than the two below are ignored.
                    switch (xmlNodeItem.Name)
                    {
                        case "GroupFilterEntity":
                            this.GroupFilterEntity = xmlNodeItem.InnerText;
                            break;
                        case "GroupFilterField":
                            this.GroupFilterField = xmlNodeItem.InnerText;
                            break;
                    }
                }
            }
            return true;
        }
    }
}
