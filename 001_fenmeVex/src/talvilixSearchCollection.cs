/*
 * Loads search definitions from the allowed children of an XML node into an array trimmed to the
 * number loaded, and finds them by ID. The indexer does not hand out the stored instance. It
 * returns a new talvilixSearch that talvilixGeneral.CopyObject fills from the stored one.
 */
using System;
using System.Xml;

namespace fenmeVex
{
  public class talvilixSearchCollection
  {
    private XmlNode _Xml;
    private talvilixSearch[] _Searches;

    public talvilixSearchCollection(XmlNode Xml)
    {
      this._Xml = Xml;
    }

    public talvilixSearch[] Items
    {
      get { return _Searches; }
    }

    public talvilixSearch this[string ID]
    {
      get
      {
        foreach (talvilixSearch s in this._Searches)
        {
          if ((s.ID ?? string.Empty) == (ID ?? string.Empty))
          {
            // The copy is built with a null node, so its values come from CopyObject and not from
            // its own GetData.
            object copy = new talvilixSearch(null);
            talvilixGeneral.CopyObject(s, ref copy);
            return (talvilixSearch)copy;
          }
        }

        return null;
      }
    }

    public bool GetData()
    {
      int i = 0;

      try
      {
        this._Searches = new talvilixSearch[this._Xml.ChildNodes.Count];

        foreach (XmlNode node in _Xml.ChildNodes)
        {
          if (talvilixUIGeneral.AllowNode(node))
          {
            this._Searches[i] = new talvilixSearch(node);
            if (!this._Searches[i].GetData())
            {
              return false;
            }

            i += 1;
          }
        }

        Array.Resize(ref this._Searches, i);
      }
      catch (Exception ex)
      {
        return false;
      }

      return true;
    }
  }
}
