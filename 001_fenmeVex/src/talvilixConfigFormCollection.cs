/*
 * Builds an array of talvilixConfigForm objects, one for each allowed child of the stored XML
 * node, and finds them by Id. GetData has to run before Items, the indexer or Count return
 * anything loaded. GetData stops and returns false at the first child form whose own GetData
 * fails.
 */
using System;
using System.Xml;

namespace fenmeVex
{
  public class talvilixConfigFormCollection
  {
    #region Declarations

    private XmlNode _Xml;
    private talvilixConfigForm[] _ConfigForms;

    #endregion

    #region Constructor

    public talvilixConfigFormCollection(XmlNode Xml)
    {
      this._Xml = Xml;
    }

    #endregion

    #region Properties

    public talvilixConfigForm[] Items
    {
      get { return _ConfigForms; }
    }

    /// <summary>
    /// This is a linear search that treats a null Id as empty, so a null ID matches a form whose Id
    /// is null or empty, and when Ids repeat the first match wins.
    /// </summary>
    public talvilixConfigForm this[string ID]
    {
      get
      {
        foreach (talvilixConfigForm f in this._ConfigForms)
        {
          if ((f.Id ?? string.Empty) == (ID ?? string.Empty))
          {
            return f;
          }
        }

        return null;
      }
    }

    public short Count
    {
      get
      {
        if (_ConfigForms == null)
        {
          return 0;
        }
        return System.Convert.ToInt16(this._ConfigForms.GetLength(0));
      }
    }

    #endregion

    #region Public Methods

    public bool GetData()
    {
      int i = 0;

      try
      {
        // The array is sized for every child node, including the ones AllowNode will skip, and is
        // then trimmed to the loaded count i. For example, 5 children with 2 skipped end as a
        // 3-element array.
        this._ConfigForms = new talvilixConfigForm[this._Xml.ChildNodes.Count];

        foreach (XmlNode node in _Xml.ChildNodes)
        {
          if (talvilixUIGeneral.AllowNode(node))
          {
            this._ConfigForms[i] = new talvilixConfigForm(node);
            if (!this._ConfigForms[i].GetData())
            {
              return false;
            }

            i += 1;
          }
        }

        Array.Resize(ref this._ConfigForms, i);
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
