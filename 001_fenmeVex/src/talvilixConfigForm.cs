/*
 * Holds one configuration form's settings read from an XML node. The constructor only stores the
 * node, and nothing is filled until GetData walks the node's children. GetData copies the
 * recognised elements into the fields, translates the title through the application's
 * TranslateText and converts the type number to ConfigFormTypes. It reports failure by returning
 * false rather than throwing.
 */
using System;
using System.Xml;

namespace fenmeVex
{
  public class talvilixConfigForm
  {
    #region Declarations

    private XmlNode _Xml;

    #endregion

    #region Constructor

    public talvilixConfigForm(XmlNode Xml)
    {
      this._Xml = Xml;
    }

    #endregion

    #region Properties

    private string _Id;
    public string Id
    {
      get { return _Id; }
      set { _Id = value; }
    }

    private ConfigFormTypes _Type;
    public ConfigFormTypes Type
    {
      get { return _Type; }
      set { _Type = value; }
    }

    private string _Title;
    public string Title
    {
      get { return _Title; }
      set { _Title = value; }
    }

    private string _DataFormId;
    public string DataFormId
    {
      get { return _DataFormId; }
      set { _DataFormId = value; }
    }

    private string _Dependancy;
    public string Dependancy
    {
      get { return _Dependancy; }
      set { _Dependancy = value; }
    }

    /// <summary>
    /// The values are stored as a byte, and GetData casts the number in the Type element straight
    /// to this enum, so the cast itself does not reject a number outside 1 to 4.
    /// </summary>
    public enum ConfigFormTypes : byte
    {
      StandardCompany = 1,
      SystemConfig = 2,
      UserConfig = 3,
      Custom = 4
    }
  
    #endregion

    #region Public Methods

    public bool GetData()
    { 
      try
      {
        foreach (XmlNode node in this._Xml.ChildNodes)
        {
          // GetData skips any child that AllowNode rejects, so its value never reaches the fields.
          if (talvilixUIGeneral.AllowNode(node))
          {
            switch (node.Name)
            {
              case "ID":
                this._Id = node.InnerText;
                break;
              case "Type":
                // If the text is not numeric, Convert.ToInt32 throws and the catch turns that into
                // a false result, while fields set from earlier children keep their values.
                this._Type = (ConfigFormTypes)System.Convert.ToInt32(node.InnerText);
                break;
              case "Title":
                this._Title = talvilixAppVars.ThisApp.TranslateText(node.InnerText);
                break;
              case "DataFormID":
                this._DataFormId = node.InnerText;
                break;
              case "Dependancy":
                this._Dependancy = node.InnerText;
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
