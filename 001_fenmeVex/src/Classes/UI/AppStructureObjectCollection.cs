/*
 * Loads lists of configuration-driven UI objects from XML, then sorts them or looks them up.
 * GetData rebuilds Items from a node's children, or from the children of several nodes. It asks
 * the application's UI security whether each node may be used, then lets each new item parse its
 * own node and decide whether to be skipped. The abstract layer adds lookup by a string key and
 * copy by clone. The ID layer matches on ID, and the report layer also numbers categories by first
 * appearance.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using fenmeVex.Abstractions.UI;
using fenmeVex.cslLogger;

namespace fenmeVex.Classes.UI
{
    public class PositionComparer : IComparer<IAppStructureObject>
    {
        public int Compare(IAppStructureObject a, IAppStructureObject b)
        {
            // Compares Position as strings, not numbers, and treats a missing position as "0". So
            // "10" sorts before "9", and an item without a position sorts as if it were "0".
            return (a.Position ?? "0").CompareTo(b.Position ?? "0");
        }
    }

    public class AppStructureBasicObjectCollection<T>
        where T : cslCloneableObject, IAppStructureObject, new()
    {
        public List<T> Items { get; set; } = new List<T>();

        public int Count
        {
            get
            {
                // Reports zero rather than failing when Items has been set to null.
                if (this.Items == null)
                {
                    return 0;
                }
                return this.Items.Count;
            }
        }

        /// <summary>
        /// Interprets the data from the config file and fills the corresponding property
        /// </summary>
        public virtual bool GetData(XmlNode xml)
        {
            // Items is replaced before parsing, so earlier contents are discarded. An empty node
            // yields an empty list and success.
            this.Items = new List<T>();

            if (xml.HasChildNodes == false)
            {
                return true;
            }
            foreach (XmlNode xmlItem in xml.ChildNodes)
            {
                // The item node and its siblings are passed to the security check. Only a
                // DisallowNode result drops the node; any other result lets it be parsed.
                if ((cslAppVars.ThisApp.UISecurity.AllowNode(xmlItem, xml.ChildNodes) != cslEnum.AllowNodeResult.DisallowNode))
                {
                    T newItem = new T { XmlNode = xmlItem };
                    T item = newItem;
                    // A failed parse stops the load at once and returns false. Items then holds
                    // only the items added before it.
                    if (!item.GetData(out bool skip))
                    {
                        return false;
                    }

                    if (!skip)
                    {
                        this.Items.Add(item);
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Interprets the data from a list of config file nodes and fills the corresponding property
        /// </summary>
        public virtual bool GetData(XmlNodeList xmls)
        {
            this.Items = new List<T>();

            if (xmls.Count <= 0)
            {
                return true;
            }
            foreach (XmlNode xml in xmls)
            {
                // Children of all the given nodes are gathered into one list, in node order. They
                // follow the same security, parse and skip rules as the single-node overload.
                foreach (XmlNode xmlItem in xml.ChildNodes)
                {
                    if (cslAppVars.ThisApp.UISecurity.AllowNode(xmlItem, xml.ChildNodes) != cslEnum.AllowNodeResult.DisallowNode)
                    {
                        T newItem = new T { XmlNode = xmlItem };
                        T item = newItem;
                        if (!item.GetData(out bool skip))
                        {
                            return false;
                        }

                        if(!skip)
                        {
                            this.Items.Add(item);
                        }
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Sorts the collection
        /// </summary>
        public void Sort()
        {
            try
            {
                // Uses the items' default comparison. If that throws, for instance because T is
                // not comparable, the exception is swallowed and the method returns without
                // reporting it.
                this.Items.Sort();
            }
            catch
            {
                return;
            }
        }

        /// <summary>
        /// Sorts the collection by position
        /// </summary>
        public void SortByPosition()
        {
            try
            {
                // Orders items by their string Position through PositionComparer. Any exception is
                // logged through cslDatabase.LogError and is not rethrown.
                this.Items.Sort(new PositionComparer());
            }
            catch (Exception e)
            {
                cslDatabase.LogError(e);
                return;
            }
        }
    }

    /// <summary>
    /// A collection of AppPart objects.
    /// </summary>
    public abstract class AppStructureObjectCollection<T> : AppStructureBasicObjectCollection<T>
        where T : cslCloneableObject, IAppStructureObject, new()
    {
        /// <summary>
        /// Gets a T
        /// </summary>
        public abstract T this[string id] { get; }

        /// <summary>
        /// Gets a T
        /// </summary>
        public abstract T GetItemCopy(string id);
    }

    /// <summary>
    /// A collection of AppPart objects.
    /// </summary>
    public class AppStructureIdentObjectCollection<T> : AppStructureObjectCollection<T>
        where T : cslCloneableObject, IAppStructureIdentObject, new()
    {
        /// <summary>
        /// Gets T by id
        /// </summary>
        public override T this[string id]
        {
            get
            {
                foreach (T IdentAppPartObject in this.Items)
                {
                    // Null and empty IDs compare equal. The first item in Items with a matching ID
                    // is returned, or null when none matches.
                    if ((IdentAppPartObject.ID ?? string.Empty) == (id ?? string.Empty))
                    {
                        return IdentAppPartObject;
                    }
                }
                return null;
            }
        }

        /// <summary>
        ///  Gets a copy of T by id
        /// </summary>
        public override T GetItemCopy(string id)
        {
            foreach (T IdentAppPartObject in this.Items)
            {
                if ((IdentAppPartObject.ID ?? string.Empty) == (id ?? string.Empty))
                {
                    return IdentAppPartObject.Clone() as T;
                }
            }
            return null;
        }
    }

    public class AppStructureReportCollection<T> : AppStructureIdentObjectCollection<T>
        where T : cslReport, new()
    {
        private Hashtable _Categories;

        /// <summary>
        /// Interprets the data from the config file and fills the corresponding property
        /// </summary>
        public override bool GetData(XmlNode xml)
        {
            this.Items = new List<T>();

            if (xml.HasChildNodes == false)
            {
                return true;
            }
            foreach (XmlNode xmlItem in xml.ChildNodes)
            {
                if ((cslAppVars.ThisApp.UISecurity.AllowNode(xmlItem, xml.ChildNodes) != cslEnum.AllowNodeResult.DisallowNode))
                {
                    T newItem = new T { XmlNode = xmlItem };
                    var item = newItem;
                    // The item is cast to AppStructureObject to call its GetData. Otherwise the
                    // load follows the base overload's security, parse and skip rules.
                    if (!((AppStructureObject)item).GetData(out bool skip))
                    {
                        return false;
                    }

                    if (!skip)
                    {
                        // Only items that are kept have their category replaced by its numbered
                        // label before they are added.
                        item.Category = this.GetCategory(item.Category);
                        this.Items.Add(item);
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Gets the category and orders it alphabetically
        /// </summary>
        private string GetCategory(string CategoryXmlText)
        {
            // _Categories lives on the collection and GetData does not reset it, so numbering
            // continues across loads on the same instance.
            if (_Categories == null)
            {
                _Categories = new Hashtable();
            }
            if (!_Categories.ContainsKey(CategoryXmlText))
            {
                // A new category gets the next number by first appearance, not by name. Loading
                // "Sales", "Stock", "Sales" gives "1. Sales", "2. Stock", "1. Sales".
                _Categories.Add(CategoryXmlText, ((_Categories.Count + 1).ToString() + ". " + CategoryXmlText));
            }
            return _Categories[CategoryXmlText].ToString();
        }
    }
}
