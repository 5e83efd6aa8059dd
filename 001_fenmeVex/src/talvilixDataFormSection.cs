/*
 * Reads one form section from an XML node. GetData fills its ID, translated header, column count,
 * up to four column widths, expanded flag, access level, roles, config and companies, and loads
 * the nested Controls element into a control collection. The header is handed to that collection
 * as each control's section header. Any failure, in a field or in a control, makes GetData return
 * false, and equality needs both ID and the flattened Config to match.
 */
using System;
using System.Collections;
using System.Xml;

namespace fenmeVex {
  public class talvilixDataFormSection : talvilixCloneableObject, System.IEquatable<talvilixDataFormSection> {

    private XmlNode _Xml;
    private string _ID;
    private string _Header;
    private byte _NumColumns;
    /// <summary>
    /// Four slots for Col1Width to Col4Width; widths not given stay 0.
    /// </summary>
    private short[] _ColWidths = new short[4];
    private bool _Expanded = true;
    private talvilixDataFormControlCollection _Controls;
    private byte _AccessLevel;
    private string[] _Roles;
    private Hashtable _Config;
    private string _Companies;

    public string ID {
      get { return _ID; }
      set { _ID = value; }
    }

    public string Header {
      get { return _Header; }
      set { _Header = value; }
    }

    /// <summary>
    /// An empty header counts as missing, so the ID is shown instead.
    /// </summary>
    public string HeaderOrId { get { return (string.IsNullOrEmpty(this.Header) ? this.ID : this.Header); } }

    public byte NumberOfColumns {
      get { return _NumColumns; }
      set { _NumColumns = value; }
    }

    public short[] ColumnWidths {
      get { return _ColWidths; }
      set { _ColWidths = value; }
    }

    public bool Expanded {
      get { return _Expanded; }
      set { _Expanded = value; }
    }

    public talvilixDataFormControlCollection Controls {
      get { return _Controls; }
      set { _Controls = value; }
    }

    public byte AccessLevel {
      get { return _AccessLevel; }
      set { _AccessLevel = value; }
    }

    public string Companies { get { return _Companies; } }

    public Hashtable Config {
      get { return _Config; }
      set { _Config = value; }
    }
    public string[] Roles {
      get { return _Roles; }
      set { _Roles = value; }
    }

    public talvilixDataFormSection() { }

    public talvilixDataFormSection(XmlNode Xml) {
      _Xml = Xml;
    } // talvilixDataFormSection

    /// <summary>
    /// ID and other must be non-null; configs compare through their "|" and "=" joined text.
    /// </summary>
    public bool Equals(talvilixDataFormSection other) {
      if (ID.Equals(other.ID)
          && talvilixGeneral.GetStringFromHashtable(this.Config, "|", "=").Equals(talvilixGeneral.GetStringFromHashtable(other.Config, "|", "="))) { return true; }
      return false;
    }

    public bool GetData() {

      try {
        // Elements are read in document order, which matters for Controls below.
        foreach (XmlNode Node in _Xml.ChildNodes) {
          if (talvilixUIGeneral.AllowNode(Node)) {
            switch (Node.Name) {
              case "ID":
                _ID = Node.InnerText;
                break;
              case "Header":
                _Header = talvilixAppVars.ThisApp.TranslateText(Node.InnerText);
                break;
              case "NumColumns":
                // Byte.Parse takes 0 to 255 and Int16.Parse -32768 to 32767; anything else throws
                // and GetData returns false.
                _NumColumns = Byte.Parse(Node.InnerText);
                break;
              case "Col1Width":
                _ColWidths[0] = Int16.Parse(Node.InnerText);
                break;
              case "Col2Width":
                _ColWidths[1] = Int16.Parse(Node.InnerText);
                break;
              case "Col3Width":
                _ColWidths[2] = Int16.Parse(Node.InnerText);
                break;
              case "Col4Width":
                _ColWidths[3] = Int16.Parse(Node.InnerText);
                break;
              case "Expanded":
                _Expanded = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "AccessLevel":
                _AccessLevel = byte.Parse(Node.InnerText);
                break;
              case "Config":
                _Config = talvilixUIGeneral.GetConfig(Node.InnerText);
                break;
              case "Controls":
                // The controls get whatever _Header holds now, so a Header element placed after
                // Controls leaves them with a null section header. Without a Controls element
                // _Controls stays null.
                _Controls = new talvilixDataFormControlCollection(Node, _Header);
                if (!_Controls.GetData()) { return false; }
                break;
              case "Companies":
                _Companies = Node.InnerText;
                break;
              case "Roles":
                if (!string.IsNullOrEmpty(Node.InnerText)) {
                  // Spaces are dropped before splitting on commas; an empty element leaves Roles
                  // null.
                  _Roles = Node.InnerText.Replace(" ", "").Split(',');
                } // if (!string.IsNullOrEmpty(Node.InnerText))
                break;
            } // switch (Node.Name)
          } // if allownode
        } // foreach (XmlNode Node in _Xml.ChildNodes)
      } catch (Exception Ex) { return false; }
      return true;
    } // GetData

  } // class
}
