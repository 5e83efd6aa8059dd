/*
 * Holds one detail view read from XML. GetData fills its ID, translated title, data table, key and
 * display fields, and menu and toolbar IDs, and it loads the Tabs element into a tab collection,
 * returning false if that or any field fails. DataTab and HasDataTab scan the tabs for the first
 * one with Data content. GetDisplayText turns a key value into display text through
 * talvilixUIGeneral.GetDisplayText, falling back to the key, and views compare and sort by ID
 * alone.
 */
using System;
using System.Data;
using System.Xml;

namespace fenmeVex {
  public class talvilixDetailView : IEquatable<talvilixDetailView>, IComparable<talvilixDetailView> { 

    /// <summary>
    /// Why a detail view's data form closes; the form passes its WinForms CloseReason, whose values these keep
    /// (the form's own Close gives DataFormClosed).
    /// </summary>
    public enum DataFormCloseReasons { None, WindowsShutDown, MdiFormClosing, DataFormClosed, TaskManagerClosing, FormOwnerClosing, ApplicationExitCall }

    private XmlNode _Xml;
    private string _ID;
    private string _Title;
    private string _DataTable;
    private string _ColumnData;
    private string _KeyField;
    private string _DisplayField;
    private string _MenuId;
    private string _ToolbarId;
    private talvilixTabCollection _Tabs;

    public string ID {
      get { return _ID; }
      set { _ID = value; }
    }

    public string Title {
      get { return _Title; }
      set { _Title = value; }
    }

    public talvilixTabCollection Tabs {
      get { return _Tabs; }
      set { _Tabs = value; }
    }

    public string ToolbarId {
      get { return _ToolbarId; }
      set { _ToolbarId = value; }
    }

    public string MenuId {
      get { return _MenuId; }
      set { _MenuId = value; }
    }

    /// <summary>
    /// First tab whose content type is Data, or null; Tabs must already be loaded, as a null _Tabs
    /// throws NullReferenceException.
    /// </summary>
    public talvilixTab DataTab {
      get {
        foreach (talvilixTab tab in _Tabs.Items) {
          if (tab.ContentType == talvilixChildForm.FormContentTypes.Data) { return tab; }
        } // foreach
        return null;
      } // get
    } // DataTab

    /// <summary>
    /// Same scan as DataTab, reporting only whether a match exists.
    /// </summary>
    public bool HasDataTab {
      get {
        foreach (talvilixTab tab in _Tabs.Items) {
          if (tab.ContentType == talvilixChildForm.FormContentTypes.Data) { return true; }
        } // foreach
        return false;
      } // get
    } // HasDataTab

    public string DataTable {
      get { return _DataTable; }
      set { _DataTable = value; }
    }

    public string ColumnData {
      get { return _ColumnData; }
      set { _ColumnData = value; }
    }

    public string KeyField {
      get { return _KeyField; }
      set { _KeyField = value; }
    }

    public string DisplayField {
      get { return _DisplayField; }
      set { _DisplayField = value; }
    }

    public talvilixDetailView(XmlNode Xml) {
      _Xml = Xml;
    } // talvilixDetailView

    /// <summary>
    /// ID alone decides equality; it must be non-null on this view.
    /// </summary>
    public bool Equals(talvilixDetailView other) {
      return (ID.Equals(other.ID));
    }

    /// <summary>
    /// Uses string.CompareTo, a culture-sensitive comparison, and Array.Sort in the collection
    /// relies on it.
    /// </summary>
    public int CompareTo(talvilixDetailView other) {
      return ID.CompareTo(other.ID);
    }

    public bool GetData() {

      try {
        foreach (XmlNode Node in _Xml.ChildNodes) {
          if (talvilixUIGeneral.AllowNode(Node)) {
            switch (Node.Name) {
              case "ID":
                _ID = Node.InnerText;
                break;
              case "Title":
                _Title = talvilixAppVars.ThisApp.TranslateText(Node.InnerText);
                break;
              case "DataTable":
                _DataTable = Node.InnerText;
                break;
              case "KeyField":
                _KeyField = Node.InnerText;
                break;
              case "DisplayField":
                _DisplayField = Node.InnerText;
                break;
              case "MenuID":
                _MenuId = Node.InnerText;
                break;
              case "ToolbarID":
                _ToolbarId = Node.InnerText;
                break;
              case "Tabs":
                _Tabs = new talvilixTabCollection(Node);
                if (!_Tabs.GetData()) { return false; }
                break;
            } // switch (Node.Name)
          } // if allownode
        } // foreach
      } catch (Exception Ex) { return false; }
      return true;
    } // GetData

    /// <summary>
    /// Discards the error flag, so callers can't tell a failed lookup from a key shown as itself.
    /// </summary>
    public string GetDisplayText(string KeyFieldValue) {
      bool Errors = false;
      return GetDisplayText(KeyFieldValue, ref Errors);
    } // GetDisplayText

    /// <summary>Gets 'read-only' display text for a specified key field or value.</summary>
    public string GetDisplayText(string KeyFieldValue, ref bool Errors) {

      // Without a table, key field and display field there is nothing to look up, so the key is
      // returned unchanged.
      if (string.IsNullOrEmpty(_DataTable) 
        || string.IsNullOrEmpty(_KeyField) 
        || string.IsNullOrEmpty(_DisplayField)) { return KeyFieldValue; }

      string DT = talvilixUIGeneral.GetDisplayText(_DataTable, _KeyField, _DisplayField, 
        KeyFieldValue, ref Errors);
      // A failed or empty lookup falls back to the key: with key "42" and Errors set, "42" is
      // returned.
      if (Errors || string.IsNullOrEmpty(DT)) { DT = KeyFieldValue; }
      return DT;
    } // GetDisplayText
    
  } // class
}
