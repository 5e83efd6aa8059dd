/*
 * Loads data forms from the allowed children of an XML node and keeps only those whose Config
 * passes talvilixUIGeneral.TestConfig. It offers lookup by ID, either as the stored instance or as
 * a clone. GetData grows the array by one element for each accepted form, so the order follows the
 * XML, and Sort reorders the array through Array.Sort using the elements' own comparison.
 */
using System;
using System.Xml;

namespace fenmeVex
{
  public class talvilixDataFormCollection
  {
    private XmlNode _Xml;
    private talvilixDataForm[] _DataForms;

    public talvilixDataFormCollection(XmlNode Xml)
    {
      this._Xml = Xml;
    }

    public talvilixDataForm[] Items
    {
      get { return this._DataForms; }
    }

    public talvilixDataForm this[string id]
    {
      get
      {
        if (this._DataForms == null) { return null; }
        foreach (talvilixDataForm d in this._DataForms)
        {
          if ((d.ID ?? string.Empty) == (id ?? string.Empty))
          {
            return d;
          }
        }

        return null;
      }
    }

    /// <summary>
    /// Uses the same match rule as the indexer, where null and empty IDs are equal, but returns the
    /// result of d.Clone() instead of the stored instance.
    /// </summary>
    public talvilixDataForm get_ItemCopy(string id)
    {
      if (this._DataForms == null) { return null; }
      foreach (talvilixDataForm d in this._DataForms)
      {
        if ((d.ID ?? string.Empty) == (id ?? string.Empty))
        {
          return (talvilixDataForm)d.Clone();
        }
      }

      return null;
    }

    public bool GetData()
    {
      talvilixDataForm dataForm;

      try
      {
        foreach (XmlNode node in _Xml.ChildNodes)
        {
          if (talvilixUIGeneral.AllowNode(node))
          {
            dataForm = new talvilixDataForm(node);
            if (!dataForm.GetData()) { return false; }

            // A form that fails TestConfig is dropped without an error, and GetData still goes on
            // and can return true.
            if (talvilixUIGeneral.TestConfig(dataForm.Config))
            {
              if (_DataForms == null)
              {
                _DataForms = new talvilixDataForm[1];
              }
              else
              {
                Array.Resize(ref _DataForms, _DataForms.GetLength(0) + 1);
              }

              _DataForms[_DataForms.GetUpperBound(0)] = dataForm;
            }
          }
        }
      }
      catch (Exception ex)
      {
        return false;
      }

      return true;
    }
    public void Sort()
    {
      if (_DataForms != null)
      {
        System.Array.Sort(_DataForms);
      }
    }
  }
}
