/*
 * Describes one data-form control loaded from an XML node. The constructor only stores the node
 * and its section header. GetData then walks the node's allowed child elements and fills the
 * matching fields, translating label and button text and resolving the default value as it goes,
 * and it returns false on any conversion failure. SetColumnProperties runs later against a
 * DataColumn to mark the control as string or numeric and to cap MaxLength at the column's limit.
 * At run time Value is compared with OriginalValue for change tracking, DisplayText falls back to
 * Value, and equality needs both DataField and the flattened Config to match.
 */
using System;
using System.Collections;
using System.Xml;
using System.Web.UI.WebControls;
using System.Data;

namespace fenmeVex {
  public class talvilixDataFormControl : talvilixCloneableObject, System.IEquatable<talvilixDataFormControl> {

    /// <summary>
    /// Stored as a byte; GetData reads the number from XML and casts it here, so a number with no
    /// member, such as 5, still becomes a ControlType that matches no named case.
    /// </summary>
    public enum ControlTypes : byte {
      Textbox = 1,
      Checkbox = 2,
      DatePicker = 3,
      DropDownList = 4,
      ComboBox = 6,
      Numerical = 7,
      Hyperlink = 8,
      SearchBox = 9, 
      CheckedDropDownList = 10, 
      RichTextbox = 11,
      AddressPicker = 12,
      TelerikSQLFilter = 199,
      // names briteZo uses
      Text = Textbox, Boolean = Checkbox, DateTime = DatePicker, DateTimeEntry = DatePicker, List = DropDownList, ListBox = DropDownList,
      Lookup = ComboBox, Combo = ComboBox, Numeric = Numerical, Link = SearchBox, CheckedList = CheckedDropDownList,
      MultiSelectList = CheckedDropDownList, RichText = RichTextbox, AddressInput = AddressPicker, SliderSwitch = 13
    };

    /// <summary>
    /// The node GetData reads; it stays null after the parameterless constructor, and GetData then
    /// ends in a caught NullReferenceException and returns false.
    /// </summary>
    private XmlNode _Xml;
    private ControlTypes _Type;
    /// <summary>
    /// Raw text from the Attributes element; DateTimeInclude reads it as an integer.
    /// </summary>
    private string _Attributes;
    private string _LabelText;
    private string _DataField;
    private int _MaxLength;
    private bool _Required;
    private string _DefaultValue;
    private string _ValueList;
    private string _LookupId;
    private string _LookupFilter;
    private bool _IncludeBlankRow;
    private string _SearchId;
    private bool _UCase;
    private string _Format;
    private bool _EnabledClone;
    private byte _AccessLevel;
    private byte _EnabledLevel;
    /// <summary>
    /// Current value; ValueChanged compares it with _OriginalValue, treating null and empty as
    /// equal.
    /// </summary>
    private string _Value;
    private string _OriginalValue;
    private string _OriginalDisplayText;
    private bool _IsString;
    private bool _IsNumeric;
    private bool _AllowNegativeValue;
    private string _DataType;
    private bool _ValueChanged;
    private Hashtable _Config;
    private string _DisplayText;
    private string _DisplaySeperator = ",";
    private bool _Visible = true;
    private bool _Enabled = true;
    private bool _EnabledAddNew = true;
    private string _InputMask;
    private bool _AutoPopulate;
    private string _SectionHeader;
    private bool _ExternalReference;
    private bool _HasButton;
    /// <summary>
    /// Shown on the control's button when no ButtonText element is read; a value that is read is
    /// translated first.
    /// </summary>
    private string _ButtonText = "...";
    private object _Control;
    private object _LabelCtl;
    private byte _RowSpan = 1;
    private string _Companies;
    /// <summary>
    /// Null until a non-empty Roles element is read; see GetData for how the list is split.
    /// </summary>
    private string[] _Roles;
    private string[] _EnabledRoles;

    public byte AccessLevel {
      get { return _AccessLevel; }
      set { _AccessLevel = value; }
    }

    public string Companies { get { return _Companies; } }

    public string LabelText {
      get { return _LabelText; }
      set { _LabelText = value; }
    }

    public string[] Roles {
      get { return _Roles; }
      set { _Roles = value; }
    }

    public string[] EnabledRoles {
      get { return _EnabledRoles; }
      set { _EnabledRoles = value; }
    }

    /// <summary>
    /// An empty label counts as missing, so a control with LabelText "" and DataField "Name" shows
    /// "Name".
    /// </summary>
    public string LabelTextOrDataField { get { return (string.IsNullOrEmpty(this.LabelText) ? DataField : LabelText); } }

    public string DataField {
      get { return _DataField; }
      set { _DataField = value; }
    }

    public string DefaultValue {
      get { return _DefaultValue; }
      set { _DefaultValue = value; }
    }

    /// <summary>
    /// ExternalReference wins over the stored flag: while it is true this returns false, and
    /// setting Enabled to true only changes _Enabled for later.
    /// </summary>
    public bool Enabled {
      get {
        if (this.ExternalReference) { return false; }
        return this._Enabled;
      }
      set { _Enabled = value; }
    }

    public bool EnabledAddNew {
      get { return _EnabledAddNew; }
      set { _EnabledAddNew = value; }
    }

    public bool EnabledClone {
      get { return _EnabledClone; }
      set { _EnabledClone = value; }
    }

    public byte EnabledLevel {
      get { return _EnabledLevel; }
      set { _EnabledLevel = value; }
    }

    public string Format {
      get {

        // Only date pickers with no format yet get a default, and it is written back into _Format,
        // so later changes to Attributes no longer affect it. Example: empty Attributes gives
        // JustDate and the .NET long-date pattern "D"; DateAndTime gives "f" and JustTime "t". Any
        // other DateTimeInclude value leaves the format null or empty.
        if (this.ControlType == ControlTypes.DatePicker 
          && string.IsNullOrEmpty(this._Format)) {
          switch (this.DateTimeInclude) {
            case talvilixData.DateTimeConversions.JustDate:
              this._Format = "D";
              break;
            case talvilixData.DateTimeConversions.DateAndTime:
              this._Format = "f";
              break;
            case talvilixData.DateTimeConversions.JustTime:
              this._Format = "t";
              break;
          }
        }
        return _Format;
      }
      set { _Format = value; }
    } // Format

    /// <summary>
    /// How datetime is formatted in controls
    /// </summary>
    public talvilixData.DateTimeConversions DateTimeInclude {
      // Null or empty Attributes means JustDate; otherwise the text is parsed as an integer,
      // narrowed to a byte and cast, so "2" gives the member with value 2. Non-numeric text makes
      // Convert.ToInt32 throw a FormatException out of this getter.
      get {
        if (!string.IsNullOrEmpty(_Attributes)) {
          return (talvilixData.DateTimeConversions)(byte)(Convert.ToInt32(_Attributes));
        } else {
          return talvilixData.DateTimeConversions.JustDate;
        }
      }
    }

    public string LookupId {
      get { return _LookupId; }
      set { _LookupId = value; }
    }

    public string LookupFilter {
      get { return _LookupFilter; }
      set { _LookupFilter = value; }
    }

    public bool IncludeBlankRow {
      get { return _IncludeBlankRow; }
      set { _IncludeBlankRow = value; }
    }

    public int MaxLength {
      get { return _MaxLength; }
      set { _MaxLength = value; }
    }

    public bool IsRequired {
      get { return _Required; }
      set { _Required = value; }
    }

    public byte RowSpan {
      get { return _RowSpan; }
      set { _RowSpan = value; }
    }

    public string SearchId {
      get { return _SearchId; }
      set { _SearchId = value; }
    }

    public ControlTypes ControlType {
      get { return _Type; }
      set { _Type = value; }
    }

    public string ValueList {
      get { return _ValueList; }
      set { _ValueList = value; }
    }

    public string DisplaySeperator {
      get { return _DisplaySeperator; }
      set { _DisplaySeperator = value; }
    }

    public bool Visible {
      get { return _Visible; }
      set { _Visible = value; }
    }

    /// <summary>
    /// Both DbUpdate flags default to true and only change when GetData reads a DbUpdateAddNew or
    /// DbUpdateEdit element.
    /// </summary>
    public bool DbUpdateAddNew { set; get; } = true;

    public bool DbUpdateEdit { set; get; } = true;

    public string DaysAllowed { set; get; }

    public object Control {
      get { return _Control; }
      set { _Control = value; }
    }

    public string Value {
      get { return _Value; }
      set { _Value = value; }
    }

    public bool IsString {
      get { return _IsString; }
      set { _IsString = value; }
    }

    public bool IsNumeric {
      get { return _IsNumeric; }
      set { _IsNumeric = value; }
    }

    public bool AllowNegativeValue {
      get { return _AllowNegativeValue; }
      set { _AllowNegativeValue = value; }
    }

    public string DataType {
      get { return _DataType; }
      set { _DataType = value; }
    }

    /// <summary>
    /// Null and empty are treated alike, so Value null against OriginalValue "" gives false, while
    /// "5" against "05" gives true because the comparison is on text.
    /// </summary>
    public bool ValueChanged { get { return Convert.ToBoolean((_Value == null ? string.Empty : _Value) != (_OriginalValue == null ? string.Empty : _OriginalValue)); } }

    public string Attributes {
      get { return _Attributes; }
      set { _Attributes = value; }
    }

    public object LabelControl {
      get { return _LabelCtl; }
      set { _LabelCtl = value; }
    }

    public bool UpperCase {
      get { return _UCase; }
      set { _UCase = value; }
    }

    public Hashtable Config {
      get { return _Config; }
      set { _Config = value; }
    }

    /// <summary>
    /// For the list-like types a stored display text is returned when set, and the value otherwise;
    /// every other type returns the value, so a DisplayText set on a text box is kept but never
    /// returned.
    /// </summary>
    public string DisplayText {
      get {
        switch (_Type) {
          // The global::-qualified and plain names refer to the same enum.
          case global::fenmeVex.talvilixDataFormControl.ControlTypes.DropDownList:
          case global::fenmeVex.talvilixDataFormControl.ControlTypes.ComboBox:
          case global::fenmeVex.talvilixDataFormControl.ControlTypes.SearchBox:
          case talvilixDataFormControl.ControlTypes.CheckedDropDownList:
            if (!string.IsNullOrEmpty(_DisplayText)) { return _DisplayText; }
            return _Value;
          default: return _Value;
        }
      }
      set { _DisplayText = value; }
    }

    public string InputMask {
      get { return _InputMask; }
      set { _InputMask = value; }
    }

    public bool AutoPopulate {
      get { return _AutoPopulate; }
      set { _AutoPopulate = value; }
    }

    public string OriginalValue {
      get { return _OriginalValue; }
      set { _OriginalValue = value; }
    }

    public string OriginalDisplayText {
      get { return _OriginalDisplayText; }
      set { _OriginalDisplayText = value; }
    }

    public string SectionHeader {
      get { return _SectionHeader; }
      set { _SectionHeader = value; }
    }

    /// <summary>
    /// Joins header and label with an arrow; a null header or label adds nothing, so a missing
    /// header gives " --&gt; Label".
    /// </summary>
    public string LabelTextResolved { get { return this._SectionHeader + " --> " + this._LabelText; } }

    public bool ExternalReference {
      get { return _ExternalReference; }
      set { _ExternalReference = value; }
    }

    public bool HasButton {
      get { return _HasButton; }
      set { _HasButton = value; }
    }

    public string ButtonText {
      get { return _ButtonText; }
      set { _ButtonText = value; }
    }

    /// <summary>
    /// Leaves _Xml null, so the properties must be set directly instead of through GetData.
    /// </summary>
    public talvilixDataFormControl() { }

    /// <summary>
    /// Only stores its arguments; no XML is read until GetData runs.
    /// </summary>
    public talvilixDataFormControl(XmlNode Xml, string sectionHeader) {
      _Xml = Xml;
      _SectionHeader = sectionHeader;
    }

    /// <summary>
    /// Both this control's DataField and other must be non-null. Configs compare through their "|"
    /// and "=" joined text, so two controls on the same field with different configs are not equal;
    /// the collection's Remove relies on this.
    /// </summary>
    public bool Equals(talvilixDataFormControl other) {
      if (DataField.Equals(other.DataField)
          && talvilixGeneral.GetStringFromHashtable(this.Config, "|", "=").Equals(talvilixGeneral.GetStringFromHashtable(other.Config, "|", "="))) { return true; }
      return false;
    }

    /// <summary>
    /// Element names are matched case-sensitively and unknown ones are ignored; a repeated element
    /// overwrites the earlier value. Any exception, such as a non-numeric MaxLength, is caught and
    /// returns false, leaving the fields read before it set.
    /// </summary>
    public bool GetData() {

      try {
        foreach (XmlNode Node in _Xml.ChildNodes) {
          if (talvilixUIGeneral.AllowNode(Node)) {
            switch (Node.Name) {
              case "ControlType":
                // The number is read as an int and narrowed to a byte before the enum cast.
                _Type = (ControlTypes)(byte)Convert.ToInt32(Node.InnerText);
                break;
              case "Attributes":
                _Attributes = Node.InnerText;
                break;
              case "LabelText":
                // Label text is translated once, at load time.
                _LabelText = talvilixAppVars.ThisApp.TranslateText(Node.InnerText);
                break;
              case "DataField":
                _DataField = Node.InnerText;
                break;
              case "MaxLength":
                _MaxLength = Convert.ToInt32(Node.InnerText);
                break;
              case "Required":
                _Required = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "AutoPopulate":
                _AutoPopulate = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "DefaultValue":
                // The default is stored after GetResolvedSystemString, not as written in the XML.
                _DefaultValue = talvilixApplication.GetResolvedSystemString(Node.InnerText);
                break;
              case "ValueList":
                _ValueList = Node.InnerText;
                break;
              case "DisplaySeperator":
                _DisplaySeperator = Node.InnerText;
                break;
              case "LookupID":
                _LookupId = Node.InnerText;
                break;
              case "LookupFilter":
                _LookupFilter = Node.InnerText;
                break;
              case "IncludeBlankRow":
                _IncludeBlankRow = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "SearchID":
                _SearchId = Node.InnerText;
                break;
              case "UCase":
                _UCase = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "Format":
                _Format = Node.InnerText;
                break;
              case "InputMask":
                _InputMask = Node.InnerText;
                break;
              case "Visible":
                _Visible = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "DaysAllowed":
                this.DaysAllowed = Node.InnerText;
                break;
              case "Enabled":
                _Enabled = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "EnabledAddNew":
                _EnabledAddNew = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "EnabledClone":
                _EnabledClone = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "DbUpdateAddNew":
                this.DbUpdateAddNew = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "DbUpdateEdit":
                this.DbUpdateEdit = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "AccessLevel":
                // byte.Parse accepts 0 to 255; a larger or negative number throws
                // OverflowException, which the catch turns into false.
                _AccessLevel = byte.Parse(Node.InnerText);
                break;
              case "EnabledLevel":
                _EnabledLevel = byte.Parse(Node.InnerText);
                break;
              case "RowSpan":
                _RowSpan = byte.Parse(Node.InnerText);
                break;
              case "ExternalReference":
                _ExternalReference = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "HasButton":
                _HasButton = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "ButtonText":
                _ButtonText = talvilixAppVars.ThisApp.TranslateText(Node.InnerText);
                break;
              case "Config":
                // The Config text is parsed by GetConfig into a Hashtable that Equals and the
                // collection's TestConfig later read.
                _Config = talvilixUIGeneral.GetConfig(Node.InnerText);
                break;
              case "Companies":
                _Companies = Node.InnerText;
                break;
              case "AllowNegativeValue":
                _AllowNegativeValue = talvilixGeneral.GetBoolean(Node.InnerText);
                break;
              case "Roles":
                // Spaces are removed before splitting on commas, so "Admin, Sales" becomes
                // {"Admin", "Sales"}; an empty element leaves the earlier value, null if none.
                if (!string.IsNullOrEmpty(Node.InnerText)) { 
                  _Roles = Node.InnerText.Replace(" ", "").Split(','); 
                } // if (!string.IsNullOrEmpty(Node.InnerText))
                break;
              case "EnabledRoles":
                if (!string.IsNullOrEmpty(Node.InnerText)) { 
                  _EnabledRoles = Node.InnerText.Replace(" ", "").Split(','); 
                } // if (!string.IsNullOrEmpty(Node.InnerText))
                break;
            } // switch (Node.Name)
          } // if allownode
        } // foreach(XmlNode Node in _Xml.ChildNodes)
      } catch (Exception Ex) { return false; }
      return true;
    } // GetData

    /// <summary>
    /// Marks the control by the column's .NET type name: String sets IsString and caps MaxLength,
    /// the listed number types set IsNumeric, and others such as DateTime or Boolean set neither. A
    /// null column is treated as a string, but MaxLength stays as configured. Run it after GetData,
    /// since a later MaxLength element would overwrite the cap.
    /// </summary>
    internal void SetColumnProperties(DataColumn DataTableColumn) {

      if (DataTableColumn != null) {
        switch (DataTableColumn.DataType.Name) {
          case "String":
            this._IsString = true;
            this.SetMaxLength(DataTableColumn.MaxLength);
            break;
          case "Byte":
          case "Int16":
          case "Int32":
          case "Int64":
          case "Decimal":
          case "Single":
          case "Double":
            this._IsNumeric = true;
            break;
        } // switch
      } else { this._IsString = true; }
    }

    /// <summary>
    /// Keeps the smaller of the configured length and the column limit, with zero or less meaning
    /// no configured length. Examples: configured 0 with column 100 gives 100; configured 200 gives
    /// 100; configured 50 stays 50.
    /// </summary>
    private void SetMaxLength(int FieldLimit) {
      if (this._MaxLength <= 0) {
        this._MaxLength = FieldLimit;
      } else if (this._MaxLength > FieldLimit) { this._MaxLength = FieldLimit; }
    }
  } // class
}
