/*
 * Describes one searchable column, made up of the field name, a translated display label and a
 * match operator, which GetData reads from an XML node. GetSqlConstraint turns user text into a
 * condition on that field, and talvilixSearch.PeformSearch appends it to its WHERE clause.
 */
using System;
using System.Xml;

namespace fenmeVex
{
  public class talvilixSearchField
  {
    #region Declarations

    private XmlNode _Xml;

    #endregion

    #region Constructor

    public talvilixSearchField(XmlNode Xml)
    {
      this._Xml = Xml;
    }

    #endregion

    #region Properties

    private string _Field;
    public string Field
    {
      get { return _Field; }
    }

    private string _DisplayText;
    public string DisplayText
    {
      get { return _DisplayText; }
    }

    private SearchOperators _Operator;
    public SearchOperators SearchOperator
    {
      get { return this._Operator; }
    } 
    #endregion

    #region Public Methods

    public bool GetData()
    {
      try
      {
        foreach (XmlNode node in _Xml.ChildNodes)
        {
          if (talvilixUIGeneral.AllowNode(node))
          {
            switch (node.Name)
            {
              case "Field":
                this._Field = node.InnerText;
                break;
              case "DisplayText":
                this._DisplayText = talvilixAppVars.ThisApp.TranslateText(node.InnerText);
                break;
              case "Operator":
                // The number maps to SearchOperators, where 0 is Contains, 1 is StartsWith and 2
                // is Equals. Text that is not a number makes GetData return false.
                this._Operator = (SearchOperators)System.Convert.ToInt32(node.InnerText);
                break;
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

    /// <summary>
    /// For Field Name and the text ab, Contains gives Name LIKE '%ab%', StartsWith gives Name LIKE
    /// 'ab%' and Equals gives Name = 'ab'.
    /// </summary>
    public string GetSqlConstraint(string SearchText)
    {
      // Null text becomes empty and single quotes are doubled, so it's is written as it''s inside
      // the literal.
      string safeText = (SearchText ?? string.Empty).Replace("'", "''");

      switch (this._Operator)
      {
        case SearchOperators.Contains:
          return this._Field + " LIKE '%" + safeText + "%'";
        case SearchOperators.Equals:
          return this._Field + " = '" + safeText + "'";
        case SearchOperators.StartsWith:
          return this._Field + " LIKE '" + safeText + "%'";
        // An operator value outside the three listed ones yields null.
        default:
          return null;
      }
    } 
    #endregion

    #region Enums

    public enum SearchOperators : byte
    {
      Contains = 0,
      StartsWith = 1,
      Equals = 2
    }
    #endregion
  }
}
