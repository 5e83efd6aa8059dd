/*
 * Loads the search fields listed under an XML node into an array and finds one by its Field name
 * for talvilixSearch. GetData makes room for every child, fills only the allowed ones and trims
 * the array to the count loaded. It returns false at the first field whose GetData fails.
 */
using System;
using System.Xml;

namespace fenmeVex
{
  public class talvilixSearchFieldCollection
  {
    #region Declarations

    private XmlNode _Xml;
    private talvilixSearchField[] _SearchFields;

    #endregion

    #region Constructor

    public talvilixSearchFieldCollection(XmlNode Xml)
    {
      this._Xml = Xml;
    }

    #endregion

    #region Properties

    public talvilixSearchField[] Items
    {
      get { return this._SearchFields; }
    }

    /// <summary>
    /// Field names are compared with null treated as empty, and the first matching field is
    /// returned.
    /// </summary>
    public talvilixSearchField this[string Field]
    {
      get
      {
        foreach (talvilixSearchField c in _SearchFields)
        {
          if ((c.Field ?? string.Empty) == (Field ?? string.Empty))
          {
            return c;
          }
        }

        return null;
      }
    }

    public byte Count
    {
      get
      {
        if (_SearchFields == null)
        {
          return 0;
        }
        // The count is returned as a byte, so it covers 0 to 255 fields, and Convert.ToByte throws
        // for a larger number.
        return System.Convert.ToByte(this._SearchFields.GetLength(0));
      }
    }
    #endregion

    #region Public Methods

    public bool GetData()
    {
      int i = 0;

      try
      {
        this._SearchFields = new talvilixSearchField[this._Xml.ChildNodes.Count];

        foreach (XmlNode node in _Xml.ChildNodes)
        {
          if (talvilixUIGeneral.AllowNode(node))
          {
            this._SearchFields[i] = new talvilixSearchField(node);
            if (!this._SearchFields[i].GetData())
            {
              return false;
            }

            i += 1;
          }
        }

        Array.Resize(ref this._SearchFields, i);
      }
      catch (Exception ex)
      {
        return false;
      }

      return true;
    }
    #endregion
  }
}
