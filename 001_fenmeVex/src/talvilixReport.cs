/*
 * Describes one report read from an XML node: its identity, category, server report name,
 * parameter form, access level, roles, companies and a config table. GetData fills the fields from
 * the node's allowed children, translating Name and Description, parsing AccessLevel as a byte and
 * Roles as a comma list, and any exception makes it return false. Equality compares the ID and the
 * config table rendered as a string, so two instances with the same ID but different Config
 * strings are unequal.
 */
using System;
using System.Collections;
using System.Xml;

namespace fenmeVex
{
  public class talvilixReport : IEquatable<talvilixReport>
  {
    #region Declarations

    private XmlNode _Xml;

    #endregion

    #region Constructor

    public talvilixReport(XmlNode Xml)
    {
      this._Xml = Xml;
    }

    #endregion

    #region Properties

    private string _Id;
    public string ID
    {
      get { return _Id; }
      set { _Id = value; }
    }

    private string _Category;
    public string Category
    {
      get { return _Category; }
      set { _Category = value; }
    }

    private string _CategoryCode;
    public string CategoryCode
    {
      get { return _CategoryCode; }
      set { _CategoryCode = value; }
    }

    private string _ServerReportName;
    public string ServerReportName
    {
      get { return _ServerReportName; }
      set { _ServerReportName = value; }
    }

    private string _Name;
    public string Name
    {
      get { return _Name; }
      set { _Name = value; }
    }

    private string _ParamId;
    public string ParamDefinitionId
    {
      get { return _ParamId; }
      set { _ParamId = value; }
    }

    private Hashtable _Config;
    public Hashtable Config
    {
      get { return _Config; }
      set { _Config = value; }
    }

    /// <summary>
    /// Callers can only read this value, and only GetData sets it, from the Companies element.
    /// </summary>
    private string _Companies;
    public string Companies
    {
      get { return _Companies; }
    }

    private byte _AccessLevel;
    public byte AccessLevel
    {
      get { return _AccessLevel; }
      set { _AccessLevel = value; }
    }

    private string _Description;
    public string Description
    {
      get { return _Description; }
      set { _Description = value; }
    }

    private string[] _Roles;
    public string[] Roles
    {
      get { return _Roles; }
      set { _Roles = value; }
    }

    #endregion

    #region Interface and Other Methods

    /// <summary>
    /// Each Config table is turned into a string through talvilixGeneral.GetStringFromHashtable
    /// with '|' and '=' as separators, so equality rests on those two strings matching as well as
    /// on the IDs.
    /// </summary>
    public bool Equals(talvilixReport other)
    {
      if (this.ID.Equals(other.ID) && talvilixGeneral.GetStringFromHashtable(this.Config, "|", "=").Equals(talvilixGeneral.GetStringFromHashtable(other.Config, "|", "=")))
      {
        return true;
      }
      else
      {
        return false;
      }
    }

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
              case "ID":
                this._Id = node.InnerText;
                break;
              case "Category":
                this._Category = node.InnerText;
                break;
              case "CategoryCode":
                this._CategoryCode = node.InnerText;
                break;
              case "Name":
                this._Name = talvilixAppVars.ThisApp.TranslateText(node.InnerText);
                break;
              case "Description":
                this._Description = talvilixAppVars.ThisApp.TranslateText(node.InnerText);
                break;
              case "ServerReportName":
                this._ServerReportName = node.InnerText;
                break;
              case "ParamDataFormID":
                this._ParamId = node.InnerText;
                break;
              case "AccessLevel":
                // byte.Parse throws for text that is not a whole number from 0 to 255, which makes
                // GetData return false.
                this._AccessLevel = byte.Parse(node.InnerText);
                break;
              case "Config":
                this._Config = talvilixUIGeneral.GetConfig(node.InnerText);
                break;
              case "Companies":
                this._Companies = node.InnerText;
                break;
              case "Roles":
                // An empty value leaves Roles unset, as it is when the element is absent, rather
                // than giving an empty array.
                if (!string.IsNullOrEmpty(node.InnerText))
                {
                  // Spaces are removed before the split, so "a, b" becomes {"a","b"}, and a
                  // trailing comma still yields an empty last entry.
                  this._Roles = node.InnerText.Replace(" ", "").Split(',');
                }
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
    #endregion
  }
}
