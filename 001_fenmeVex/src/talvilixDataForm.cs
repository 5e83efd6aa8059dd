/*
 * Loads a data-entry form's definition from XML, reads one record into its controls, validates
 * edited values and writes them back as generated SQL. GetData must run first: it fills the
 * settings, role lists, static values and the section collection that every other method walks in
 * section-then-control order. GetRecordData builds a SELECT, runs it through talvilixWsHelper and
 * copies the single row into the controls, recording each value as the original. Validate checks
 * required, numeric, input-mask and duplicate-key rules and ends with an application override
 * hook. Save then chooses between a standard INSERT or UPDATE, a custom-save override, or per-code
 * config writes. Whether an insert or an update happens depends only on KeyFieldData being empty.
 */
using System;
using System.Data;
using System.Xml;
using Microsoft.VisualBasic;
using fenmeVex;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Text;

namespace fenmeVex
{
    /// <summary>
    /// One form definition plus its runtime record state. The definition holds the table, key
    /// field, access levels, roles and sections of controls. The record state is KeyFieldData,
    /// IsClone, the static values and the control values. Equality uses the ID and the serialized
    /// Config, and ordering uses the ID alone.
    /// </summary>
    public class talvilixDataForm : talvilixCloneableObject, IEquatable<talvilixDataForm>, IComparable<talvilixDataForm>
    {
        #region Enum DataFormTypes
        /// <summary>
        /// Stored as a byte and read from the numeric Type node in GetData. Config and ConfigSheet
        /// are aliases of ConfigurationForm, all with the value 2, so a switch on ConfigurationForm
        /// also catches them.
        /// </summary>
        public enum DataFormTypes : byte
        {
            DataEntry = 0,
            ReportParameters = 1,
            ConfigurationForm = 2,
            Config = ConfigurationForm,
            ConfigSheet = ConfigurationForm
        }
        #endregion

        #region DataFields
        /// <summary>
        /// Definition node read by GetData. It is null after the parameterless constructor, so
        /// GetData needs the XmlNode constructor or it fails and returns false.
        /// </summary>
        private XmlNode _Xml;
        private string _ID;
        private DataFormTypes _Type;
        private string _AppObject;
        private string _DataTable;
        private string _KeyField;
        private string _DisplayField;
        /// <summary>
        /// Column filled by the insert's {NextNumber} token. It is skipped by GetAutoValues,
        /// GetDatabaseValues and the static-value columns, so only the insert path supplies it.
        /// </summary>
        private string _NextNumField;
        /// <summary>
        /// Raw comma-separated list of columns for the duplicate check. One name gives a
        /// single-field check and several give a combined check; see TestExistsFieldAsArray.
        /// </summary>
        private string _TestExistsField;
        private byte _ReadLevel;
        private byte _AddNewLevel;
        private byte _UpdateLevel;
        private byte _DeleteLevel;
        private byte _CloneLevel;
        private string[] _ReadRoles;
        private string[] _AddNewRoles;
        private string[] _UpdateRoles;
        private string[] _DeleteRoles;
        private string[] _CloneRoles;
        private talvilixDataFormSectionCollection _Sections;
        private talvilixConfigForm.ConfigFormTypes _ConfigFormType;
        /// <summary>
        /// Key/value settings parsed from the Config node by talvilixUIGeneral.GetConfig. Equals
        /// serializes it to compare two forms.
        /// </summary>
        private Hashtable _Config;
        private bool _CustomSave;
        private string _NewItemKeyFieldData;
        private bool _AllowClone;
        /// <summary>
        /// Key of the record being edited. When it is null or empty, IsAddNew is true, and that
        /// switches reading, validation and saving into add mode.
        /// </summary>
        private string _KeyFieldData;
        private bool _IsClone;
        /// <summary>
        /// Extra column/value pairs written on insert and included in combined duplicate checks.
        /// Stays null until AddStaticValue runs, either directly or through GetData.
        /// </summary>
        private Hashtable _StaticValues;
        /// <summary>
        /// Defaults to true, so it stays on unless the definition's AllowSaveAndAddNew node sets it
        /// otherwise.
        /// </summary>
        private bool _AllowSaveAndAddNew = true;
        #endregion

        #region Contructors
        public talvilixDataForm()
        {
        }

        /// <summary>
        /// Only stores the node; nothing is parsed until GetData is called.
        /// </summary>
        public talvilixDataForm(XmlNode Xml)
        {
            _Xml = Xml;
        }
        #endregion

        #region Properties
        public string ID
        {
            get
            {
                return this._ID;
            }
            set
            {
                this._ID = value;
            }
        }

        public talvilixDataForm.DataFormTypes Type
        {
            get
            {
                return this._Type;
            }
            set
            {
                this._Type = value;
            }
        }

        public string AppObject
        {
            get
            {
                return this._AppObject;
            }
            set
            {
                this._AppObject = value;
            }
        }

        public string DataTable
        {
            get
            {
                return this._DataTable;
            }
            set
            {
                this._DataTable = value;
            }
        }

        public string KeyField
        {
            get
            {
                return this._KeyField;
            }
            set
            {
                this._KeyField = value;
            }
        }

        public string DisplayField
        {
            get
            {
                return this._DisplayField;
            }
            set
            {
                this._DisplayField = value;
            }
        }

        public string NextNumberField
        {
            get
            {
                return this._NextNumField;
            }
            set
            {
                this._NextNumField = value;
            }
        }

        public talvilixDataFormSectionCollection Sections
        {
            get
            {
                return this._Sections;
            }
            set
            {
                this._Sections = value;
            }
        }

        public byte ReadLevel
        {
            get
            {
                return this._ReadLevel;
            }
            set
            {
                this._ReadLevel = value;
            }
        }

        public byte AddNewLevel
        {
            get
            {
                return this._AddNewLevel;
            }
            set
            {
                this._AddNewLevel = value;
            }
        }

        public byte UpdateLevel
        {
            get
            {
                return this._UpdateLevel;
            }
            set
            {
                this._UpdateLevel = value;
            }
        }

        public byte DeleteLevel
        {
            get
            {
                return this._DeleteLevel;
            }
            set
            {
                this._DeleteLevel = value;
            }
        }

        /// <summary>
        /// Read from the DeleteMethod node through talvilixGeneral.GetByte. This class only stores
        /// it.
        /// </summary>
        public talvilixEnum.DeleteMethod DeleteMethod { get; set; }

        public byte CloneLevel
        {
            get
            {
                return this._CloneLevel;
            }
            set
            {
                this._CloneLevel = value;
            }
        }

        public string KeyFieldData
        {
            get
            {
                return this._KeyFieldData;
            }
            set
            {
                this._KeyFieldData = value;
            }
        }

        public bool IsClone
        {
            get
            {
                return _IsClone;
            }
            set
            {
                _IsClone = value;
            }
        }

        /// <summary>
        /// True when KeyFieldData is null or empty. For example, KeyFieldData "" means a new record
        /// and "42" means editing record 42. The StandardCompany config path in GetCommandText
        /// fills KeyFieldData, which turns this false.
        /// </summary>
        public bool IsAddNew
        {
            get
            {
                return Convert.ToBoolean(String.IsNullOrEmpty(this._KeyFieldData) ? 1 : 0);
            }
        }

        public talvilixConfigForm.ConfigFormTypes ConfigurationFormType
        {
            get
            {
                return _ConfigFormType;
            }
            set
            {
                _ConfigFormType = value;
            }
        }

        public string TestExistsField
        {
            get
            {
                return _TestExistsField;
            }
            set
            {
                _TestExistsField = value;
            }
        }

        /// <summary>
        /// Normalizes one space on either side of each comma before splitting, so "Code , Branch"
        /// becomes ["Code","Branch"]. Returns null for a null, empty or whitespace-only list.
        /// Validate treats more than one element as a combined-field duplicate check.
        /// </summary>
        public string[] TestExistsFieldAsArray
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(_TestExistsField))
                {
                    return _TestExistsField.Replace(" ,", ",").Replace(", ", ",").Split(',');
                }
                return null;
            }
        }

        public Hashtable StaticValues
        {
            get
            {
                return _StaticValues;
            }
        }

        public Hashtable Config
        {
            get
            {
                return _Config;
            }
            set
            {
                _Config = value;
            }
        }

        public bool CustomSave
        {
            get
            {
                return _CustomSave;
            }
            set
            {
                _CustomSave = value;
            }
        }

        public bool AllowSaveAndAddNew
        {
            get
            {
                return _AllowSaveAndAddNew;
            }
            set
            {
                _AllowSaveAndAddNew = value;
            }
        }

        public string NewItemKeyFieldData
        {
            get
            {
                return _NewItemKeyFieldData;
            }
            set
            {
                _NewItemKeyFieldData = value;
            }
        }

        /// <summary>
        /// Rescans every control each time it is read, because ChangedFields returns null rather
        /// than an empty list when nothing differs from its original value.
        /// </summary>
        public bool HasChangedFields
        {
            get
            {
                if (ChangedFields != null)
                {
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Computed on every read and never cached. Save reads it after writing to the database, so
        /// the audit log gets the controls whose Value still differs from OriginalValue.
        /// </summary>
        public List<talvilixDataFormControl> ChangedFields
        {
            get
            {
                return this.GetChangedFields();
            }
        }

        public bool AllowClone
        {
            get
            {
                return _AllowClone;
            }
            set
            {
                _AllowClone = value;
            }
        }

        public string[] ReadRoles
        {
            get
            {
                return _ReadRoles;
            }
            set
            {
                _ReadRoles = value;
            }
        }

        public string[] AddNewRoles
        {
            get
            {
                return _AddNewRoles;
            }
            set
            {
                _AddNewRoles = value;
            }
        }

        public string[] UpdateRoles
        {
            get
            {
                return _UpdateRoles;
            }
            set
            {
                _UpdateRoles = value;
            }
        }

        public string[] DeleteRoles
        {
            get
            {
                return _DeleteRoles;
            }
            set
            {
                _DeleteRoles = value;
            }
        }

        public string[] CloneRoles
        {
            get
            {
                return _CloneRoles;
            }
            set
            {
                _CloneRoles = value;
            }
        }

        public string[] RefreshChildFormsOnSave { get; set; }
        #endregion

        #region IEquatable
        /// <summary>
        /// Two forms are equal when their IDs match and their Config tables serialize to the same
        /// "key=value|..." text through talvilixGeneral.GetStringFromHashtable.
        /// </summary>
        public bool Equals(talvilixDataForm other)
        {
            //Also check Config hashtables
            if ((ID.Equals(other.ID)) && (talvilixGeneral.GetStringFromHashtable(Config, "|", "=").Equals(talvilixGeneral.GetStringFromHashtable(other.Config, "|", "="))))
            {
                //If we got this far then objects are identical. Return True.
                return true;
            }
            return false;
        }
        #endregion

        #region IComparable
        public int CompareTo(talvilixDataForm other)
        {
            // Orders forms by a culture-sensitive comparison of their ID strings only; Config is
            // ignored here, unlike Equals.
            return ID.CompareTo(other.ID);
        }
        #endregion

        #region Instance Methods
        #region Get/Set Data
        /// <summary>
        /// Walks the direct children of the definition node and copies each recognised element into
        /// its field. Unrecognised names and nodes rejected by talvilixUIGeneral.AllowNode are
        /// ignored. Any exception, such as a non-numeric level or Type, or a failed section load,
        /// makes it return false. Fields set before the failure keep their new values.
        /// </summary>
        public bool GetData()
        {
            try
            {
                foreach (XmlNode Node in _Xml.ChildNodes)
                {
                    if (talvilixUIGeneral.AllowNode(Node))
                    {
                        switch (Node.Name)
                        {
                            case "ID":
                                _ID = Node.InnerText;
                                break;
                            case "AppObject":
                                _AppObject = Node.InnerText;
                                break;
                            case "Type":
                                // Parsed as an Int32 and cast to byte, so Type holds the numeric
                                // enum value, for example "2" for ConfigurationForm.
                                _Type = (DataFormTypes)(byte)Convert.ToInt32(Node.InnerText);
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
                            case "NextNumberField":
                                _NextNumField = Node.InnerText;
                                break;
                            case "TestExistsField":
                                _TestExistsField = Node.InnerText;
                                break;
                            case "ReadLevel":
                                // An empty level element leaves the level at its previous value, 0
                                // by default, instead of making byte.Parse throw.
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    _ReadLevel = byte.Parse(Node.InnerText);
                                }
                                break;
                            case "AddNewLevel":
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    _AddNewLevel = byte.Parse(Node.InnerText);
                                }
                                break;
                            case "UpdateLevel":
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    _UpdateLevel = byte.Parse(Node.InnerText);
                                }
                                break;
                            case "DeleteLevel":
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    _DeleteLevel = byte.Parse(Node.InnerText);
                                }
                                break;
                            case "CloneLevel":
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    _CloneLevel = byte.Parse(Node.InnerText);
                                    // The mere presence of a non-empty CloneLevel turns cloning
                                    // on; no separate AllowClone element is read.
                                    _AllowClone = true;
                                }
                                break;
                            case "DeleteMethod":
                                DeleteMethod = (talvilixEnum.DeleteMethod)talvilixGeneral.GetByte(Node.InnerText);
                                break;
                            case "AllowSaveAndAddNew":
                                _AllowSaveAndAddNew = talvilixGeneral.GetBoolean(Node.InnerText);
                                break;
                            case "RefreshChildFormsOnSave":
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    // All spaces are removed before splitting, so "FormA, FormB"
                                    // gives ["FormA","FormB"]. The role lists below are parsed the
                                    // same way.
                                    RefreshChildFormsOnSave = Node.InnerText.Replace(" ", "").Split(',');
                                }
                                break;
                            case "CustomSave":
                                _CustomSave = talvilixGeneral.GetBoolean(Node.InnerText);
                                break;
                            case "Config":
                                _Config = talvilixUIGeneral.GetConfig(Node.InnerText);
                                break;
                            case "StaticValues":
                                // An empty StaticValues element leaves _StaticValues null, so
                                // Remove/Clear callers must expect that.
                                if (Node.HasChildNodes)
                                {
                                    SetDefinitionStaticValues(Node);
                                }
                                break;
                            case "ControlSections":
                                // The sections element is parsed by its own collection. If that
                                // fails, the whole load fails, and the earlier fields keep the
                                // values already set.
                                _Sections = new talvilixDataFormSectionCollection(Node);
                                if (!_Sections.GetData()) return false;
                                break;
                            case "ReadRoles":
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    _ReadRoles = Node.InnerText.Replace(" ", "").Split(',');
                                }
                                break;
                            case "AddNewRoles":
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    _AddNewRoles = Node.InnerText.Replace(" ", "").Split(',');
                                }
                                break;
                            case "UpdateRoles":
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    _UpdateRoles = Node.InnerText.Replace(" ", "").Split(',');
                                }
                                break;
                            case "DeleteRoles":
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    _DeleteRoles = Node.InnerText.Replace(" ", "").Split(',');
                                }
                                break;
                            case "CloneRoles":
                                if (!string.IsNullOrEmpty(Node.InnerText))
                                {
                                    _CloneRoles = Node.InnerText.Replace(" ", "").Split(',');
                                }
                                break;
                        }
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Each allowed child of StaticValues is one entry with Field and Value sub-elements, added
        /// through AddStaticValue.
        /// </summary>
        private void SetDefinitionStaticValues(XmlNode Xml)
        {
            var Codes = "";
            var Reference = "";

            foreach (XmlNode Node in Xml.ChildNodes)
            {
                if (talvilixUIGeneral.AllowNode(Node))
                {
                    // Reset for every entry so a missing Field or Value leaves that part empty
                    // instead of carrying over the previous entry's text.
                    Codes = "";
                    Reference = "";
                    foreach (XmlNode Node2 in Node.ChildNodes)
                    {
                        if (talvilixUIGeneral.AllowNode(Node2))
                        {
                            switch (Node2.Name)
                            {
                                case "Field":
                                    Codes = Node2.InnerText;
                                    break;
                                case "Value":
                                    Reference = Node2.InnerText;
                                    break;
                            }
                        }
                    }
                    AddStaticValue(Codes, Reference);
                }
            }
        }

        /// <summary>
        /// Adds or overwrites, so a repeated Field keeps the last Value given. Hashtable.Add alone
        /// would throw on a duplicate key. Creates the table on first use.
        /// </summary>
        public void AddStaticValue(string Field, string Value)
        {
            if (_StaticValues == null) _StaticValues = new Hashtable();

            if (!_StaticValues.Contains(Field))
            {
                _StaticValues.Add(Field, Value);
            }
            else
            {
                _StaticValues[Field] = Value;
            }
        }

        /// <summary>
        /// Expects _StaticValues to exist already, through AddStaticValue or a non-empty
        /// StaticValues definition node.
        /// </summary>
        public void RemoveStaticValue(string Field)
        {
            _StaticValues.Remove(Field);
        }

        public void ClearStaticValues()
        {
            _StaticValues.Clear();
        }

        public bool ContainsControl(string DataField)
        {
            return ControlExists(DataField);
        }

        /// <summary>
        /// Returns the first control, in section then control order, whose DataField matches.
        /// Returns null when there is no match or there are no sections.
        /// </summary>
        public talvilixDataFormControl GetControl(string DataField)
        {
            talvilixDataFormControl Control = null;

            if (ControlExists(DataField, ref Control))
            {
                return Control;
            }
            else
            {
                return null;
            }
        }

        public string GetControlValue(string DataField)
        {
            var ctl = GetControl(DataField);
            // Null when no control has that DataField, otherwise the control's current Value.
            return ctl?.Value;
        }

        private bool ControlExists(string DataField)
        {
            talvilixDataFormControl Control = null;

            return ControlExists(DataField, ref Control);
        }

        /// <summary>
        /// A null DataField on either side is treated as "", so a null lookup matches a control
        /// whose DataField is null or empty. Sections without a Controls collection are skipped,
        /// and the first match ends the search.
        /// </summary>
        private bool ControlExists(string DataField, ref talvilixDataFormControl ControlInst)
        {
            if (_Sections == null)
            {
                return false;
            }
            foreach (talvilixDataFormSection Section in _Sections.Items)
            {
                if (Section.Controls != null)
                {
                    foreach (talvilixDataFormControl Control in Section.Controls.Items)
                    {
                        if ((Control.DataField ?? "") == (DataField ?? ""))
                        {
                            ControlInst = Control;
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Report-parameter forms have no stored record, so they succeed without a query. Other
        /// types run the SELECT from GetCommandText and copy the first row into the controls. A
        /// web-service error returns false and leaves the controls untouched.
        /// </summary>
        public bool GetRecordData()
        {
            bool Errors = false;

            if (Type == DataFormTypes.ReportParameters)
            {
                return true;
            }

            DataSet ds = talvilixWsHelper.GetDataSet(GetCommandText(), ref Errors);

            if (Errors)
            {
                return false;
            }

            if (Type == DataFormTypes.ConfigurationForm)
            {
                // The pivot in GetCustomCommandText turns csl_Config Code values into column
                // names. Trimming them lets the controls' DataField names match in PopulateFields.
                if (_ConfigFormType == talvilixConfigForm.ConfigFormTypes.SystemConfig)
                {
                    //Remove any whitespace from inside column names in the case of pivoted custom config form
                    foreach (DataColumn thisDataColumn in ds.Tables[0].Columns)
                    {
                        thisDataColumn.ColumnName = thisDataColumn.ColumnName.Trim();
                    }
                }
            }

            PopulateFields(ds);

            return true;
        }

        /// <summary>
        /// Picks standard or custom SQL. For StandardCompany config forms it first fills the table,
        /// key field and key value with the company defaults. That side effect also makes IsAddNew
        /// false for the rest of the form's life if the company number is non-empty.
        /// </summary>
        private string GetCommandText()
        {
            bool CustomSQL = false;

            switch (Type)
            {
                // Any type not matched below, including ReportParameters, falls through with
                // CustomSQL false and gets the standard SELECT.
                case DataFormTypes.DataEntry:
                    CustomSQL = false;
                    break;
                case DataFormTypes.ConfigurationForm:
                    switch (_ConfigFormType)
                    {
                        case talvilixConfigForm.ConfigFormTypes.StandardCompany:
                            if (String.IsNullOrEmpty(_DataTable)) _DataTable = "csl_Companies";
                            if (String.IsNullOrEmpty(_KeyField)) _KeyField = "csl_Company";
                            if (String.IsNullOrEmpty(_KeyFieldData)) _KeyFieldData = talvilixAppVars.ThisApp.CurrentUser.CompanyNumber;
                            CustomSQL = false;
                            break;
                        case talvilixConfigForm.ConfigFormTypes.SystemConfig:
                            CustomSQL = true;
                            break;
                    }

                    break;
            }

            if (!CustomSQL)
            {
                return GetStandardCommandText();
            }
            else
            {
                return GetCustomCommandText();
            }
        }

        /// <summary>
        /// Builds a single-table SELECT of every non-external control's column. In add mode it uses
        /// TOP 0 with no WHERE, which returns only the column schema that PopulateFields needs. For
        /// example, with columns Name and Code, table T, company 5 and key Code, editing gives
        /// "SELECT TOP 1 [Name], [Code] FROM T WHERE csl_Company = 5 AND [Code] = " followed by the
        /// MakeStr literal of the key.
        /// </summary>
        private string GetStandardCommandText()
        {
            Int32 NumberOfRecords = Convert.ToByte(IsAddNew ? 0 : 1);

            String CommandText;

            CommandText = "SELECT TOP " + NumberOfRecords + " ";
            foreach (talvilixDataFormSection Section in Sections.Items)
            {
                foreach (talvilixDataFormControl Control in Section.Controls.Items)
                {
                    if (Control.ExternalReference == false)
                    {
                        CommandText += "[" + Control.DataField + "], ";
                    }
                }
            }
            // TrimEnd with the characters ',' and ' ' removes the separator left after the last
            // column.
            CommandText = CommandText.TrimEnd(", ".ToCharArray()) + " FROM " + _DataTable;
            if (!IsAddNew)
            {
                CommandText += " " +
                                "WHERE csl_Company = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + " " +
                                "AND [" + _KeyField + "] = " + talvilixData.MakeStr(_KeyFieldData);
            }

            return CommandText.ToString();
        }

        /// <summary>
        /// Only SystemConfig forms produce SQL here; every other case returns an empty string. The
        /// batch gathers the distinct csl_Config codes into a bracketed list such as "[A],[B]" and
        /// drops the last comma with LEFT. It then runs a dynamic PIVOT that gives one row per
        /// company, with one column per code holding MAX(Data).
        /// </summary>
        private string GetCustomCommandText()
        {
            StringBuilder CommandText = new StringBuilder();

            switch (Type)
            {
                case DataFormTypes.ConfigurationForm:
                    switch (_ConfigFormType)
                    {
                        case talvilixConfigForm.ConfigFormTypes.SystemConfig:
                            CommandText.Append("DECLARE @Codes nvarchar(4000); " +
                                               "SET @Codes = ''; " +
                                               "SELECT @Codes = @Codes + '[' + CONVERT(nvarchar(10), Code, 101) + '],' " +
                                               "FROM (SELECT DISTINCT Code FROM csl_Config) Codes; " +
                                               "SET @Codes = LEFT(@Codes, LEN(@Codes) - 1); " +
                                               "EXEC( " +
                                               "'SELECT * FROM csl_Config " +
                                               "PIVOT (MAX(Data) FOR Code IN (' + @Codes + ')) AS ConfigData " +
                                               "WHERE csl_Company = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + "'" +
                                               ")");
                            break;
                    }
                    break;
            }

            return CommandText.ToString();
        }

        /// <summary>
        /// For each non-external control it first applies the column's schema from the result. On
        /// edit it also copies the first row's value, or "" for DBNull or a missing column, and
        /// then sets OriginalValue to that value. This baseline is what ValueChanged and
        /// ChangedFields later compare against. On add the values are left as they are.
        /// </summary>
        private void PopulateFields(DataSet ds)
        {
            DataTable dt;

            if ((ds == null) == false)
            {

                dt = ds.Tables[0];

                foreach (talvilixDataFormSection Section in Sections.Items)
                {
                    foreach (talvilixDataFormControl Control in Section.Controls.Items)
                    {
                        if (Control.ExternalReference == false)
                        {
                            // DataColumnCollection's string indexer returns null for an unknown
                            // name, so a control without a matching column gets null column
                            // properties instead of an exception here.
                            Control.SetColumnProperties(dt.Columns[Control.DataField]);
                            if (IsAddNew == false)
                            {
                                if ((dt.Columns.Contains(Control.DataField)))
                                {
                                    if (Convert.IsDBNull(dt.Rows[0][Control.DataField]))
                                    {
                                        Control.Value = "";
                                    }
                                    else
                                    {
                                        Control.Value = dt.Rows[0][Control.DataField].ToString();
                                    }
                                }
                                else
                                {
                                    Control.Value = "";
                                }
                                Control.OriginalValue = Control.Value;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same checks as the full overload, but discards the infrastructure-error flag, so a false
        /// return can mean either validation errors or a failed query.
        /// </summary>
        public bool Validate(ref talvilixErrorCollection ValidationErrors)
        {
            bool Errors = false;

            return Validate(ref ValidationErrors, ref Errors);
        }

        /// <summary>
        /// Always starts with a new error collection that replaces whatever the caller passed in.
        /// It returns early with false when an apostrophe is found in a duplicate-check field, or
        /// when a query or the override sets Errors. Otherwise it returns true with
        /// ValidationErrors set to null when nothing was collected. When errors remain it returns
        /// false and leaves them in ValidationErrors.
        /// </summary>
        public bool Validate(ref talvilixErrorCollection ValidationErrors, ref bool Errors)
        {
            string TestExistsField = "";
            bool AlreadyExists;

            ValidationErrors = new talvilixErrorCollection();

            // Keeps a reference to the new collection so the password check adds to the same
            // collection returned to the caller.
            var validationErrors = ValidationErrors;
            switch (_ID)
            {
                case "talvilix_User":
                case "talvilix_User_WithLowerAccessLevel":
                    talvilixApplication.ValidateDataFormWithPassword(this, validationErrors);
                    break;
            }

            // TestExistsField stays "" when editing. The single-field duplicate check further down
            // is also guarded by IsAddNew, so it only runs for new records.
            if (IsAddNew)
            {                                                                                                //If this is a New record, check for existing Key Field so we can handle the error gracefully
                if (!string.IsNullOrEmpty(_TestExistsField))
                {
                    TestExistsField = _TestExistsField;                                                 //Set field we will be checking before validating the record to be saved
                }
                else
                {
                    TestExistsField = _KeyField;
                }
            }

            List<CodeExistsListEntry> CodeExistsList = new List<CodeExistsListEntry>();

            foreach (talvilixDataFormSection Section in Sections.Items)
            {
                foreach (talvilixDataFormControl Control in Section.Controls.Items)
                {

                    //If several columns together make up the existence test, collect their values
                    if ((this.TestExistsFieldAsArray != null) && (this.TestExistsFieldAsArray.Length > 1))
                    {
                        // Names are matched case-insensitively here, unlike the exact comparison
                        // used for the single-field check below. The combined check also runs when
                        // editing.
                        foreach (String thisColumnName in this.TestExistsFieldAsArray)
                        {
                            if (Control.DataField.Equals(thisColumnName, StringComparison.InvariantCultureIgnoreCase))
                            {
                                string controlValue = Control.Value;
                                bool prepared = PrepFieldValue(Control.DataField, ref controlValue, ref ValidationErrors);

                                // The cleaned value is written back before the result is tested,
                                // so even a rejected value loses its line breaks and outer spaces.
                                Control.Value = controlValue;

                                if (!prepared)
                                {
                                    // An apostrophe stops validation at once. The caller gets only
                                    // the errors collected so far, plus the apostrophe message.
                                    return false;
                                }

                                CodeExistsList.Add(new CodeExistsListEntry() { Data = Control.Value, Field = Control.DataField, Text = Control.LabelText});
                            }
                        }
                    }

                    //Validate data for fields that are not "AutoPopulate" fields (Automatically populated when record is saved)
                    if (Control.AutoPopulate == false)
                    {
                        if (String.IsNullOrEmpty(Control.Value))                                                                            //Required controls cannot be blank
                        {
                            if (Control.IsRequired == true)
                            {
                                ValidationErrors.Add(talvilixErrorMsg.NotEntered(Control.LabelText));                                       //This will return a massage about the missing data
                            }
                        }
                        else
                        {
                            // Numeric checks stop at the first failure in this order: not numeric
                            // gives Invalid, outside the range of DataType gives OutOfRange, and
                            // longer than a positive MaxLength also gives OutOfRange. For example,
                            // "12a" is Invalid, and "12345" with MaxLength 4 is OutOfRange.
                            if (Control.IsNumeric == true)                                                                                  //Numeric controls must...
                            {
                                if (Information.IsNumeric(Control.Value) == false)                                                                  //Contain real numeric formatting 
                                {
                                    ValidationErrors.Add(talvilixErrorMsg.Invalid(Control.LabelText));
                                }
                                else if ((talvilixGeneral.TestOutOfRange(Control.Value, Control.DataType)))                                        //Be less than the maximum value for their datatype
                                {
                                    ValidationErrors.Add(talvilixErrorMsg.OutOfRange(Control.LabelText));
                                }
                                else if (Convert.ToInt32(Control.MaxLength) > 0 && Control.Value.Length > Convert.ToInt32(Control.MaxLength)) //And be less than the MaxLength specified in the definition
                                {
                                    ValidationErrors.Add(talvilixErrorMsg.OutOfRange(Control.LabelText));
                                }
                            }
                            else if (string.IsNullOrEmpty(Control.InputMask) == false)                                              //Does the data conform to the input mask?
                            {
                                // Input masks are skipped for disabled controls on existing
                                // records, so read-only values loaded from the database are not
                                // rejected.
                                if ((IsAddNew || Control.Enabled))
                                {
                                    if ((talvilixGeneral.TestInputString(Control.Value, Control.InputMask)) == false)
                                    {
                                        ValidationErrors.Add(talvilixErrorMsg.NotInputMask(Control.LabelText, Control.InputMask));
                                    }
                                }
                            }

                            if (IsAddNew)
                            {                                                        //If this is a New record, check for existing Key Field so we can handle the error gracefully
                                // Only the single column chosen above, the TestExistsField list or
                                // else KeyField, gets a database existence lookup. The comparison
                                // is exact and case-sensitive.
                                if (string.Concat(Control.DataField ?? "") == (TestExistsField ?? ""))
                                {
                                    string controlValue = Control.Value;
                                    bool prepared = PrepFieldValue(Control.DataField, ref controlValue, ref ValidationErrors);

                                    Control.Value = controlValue;

                                    if (!prepared)
                                    {
                                        return false;
                                    }

                                    AlreadyExists = CodeExists(Control.DataField, Control.Value, ref Errors);
                                    if (Errors) return false;

                                    if (AlreadyExists)                                                                                 //Handle existing Key Values
                                    {
                                        ValidationErrors.Add(talvilixErrorMsg.CodeExists(Control.LabelText));
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // The combined check needs more than one test column and at least one matching
            // control. Static values are added as extra conditions, labelled by their keys, so the
            // duplicate test covers the fixed columns an insert would also write.
            if ((this.TestExistsFieldAsArray != null) && (this.TestExistsFieldAsArray.Length > 1))
            {
                if (CodeExistsList.Count > 0)
                {
                    if (StaticValues != null)
                    {
                        foreach (DictionaryEntry thisStaticValue in StaticValues)
                        {
                            CodeExistsList.Add(new CodeExistsListEntry()
                            {
                                Field = Convert.ToString(thisStaticValue.Key),
                                Data = Convert.ToString(thisStaticValue.Value),
                                Text = Convert.ToString(thisStaticValue.Key)
                            });
                        }
                    }

                    AlreadyExists = CodeExists(CodeExistsList, ref Errors);
                    if (Errors) return false;

                    if (AlreadyExists)
                    {
                        string concatInfo = "";
                        System.Text.StringBuilder combinationOfFields = new System.Text.StringBuilder();
                        combinationOfFields.Append("Combination of ");

                        foreach (CodeExistsListEntry thisCodeExistsEntry in CodeExistsList)
                        {
                            combinationOfFields.Append(thisCodeExistsEntry.Text + " and ");
                        }

                        concatInfo = combinationOfFields.ToString();
                        // Removes the trailing " and " (5 characters). For example, labels Code
                        // and Branch give "Combination of Code and Branch".
                        concatInfo = concatInfo.Substring(0, concatInfo.Length - 5);

                        ValidationErrors.Add(talvilixErrorMsg.CodeExists(concatInfo));
                    }
                }
            }

            // The override receives a local copy of the reference, so replacing the form inside
            // the hook does not change this instance; only changes to its state carry over.
            talvilixDataForm dataForm = this;
            talvilixAppVars.ThisApp.Override.DataForm_Validate(ref dataForm, ref ValidationErrors, ref Errors);
            if (Errors)
            {
                return false;
            }

            if ((ValidationErrors == null) || (ValidationErrors.Count <= 0))
            {
                ValidationErrors = null;
                return true;
            }

            return false;
        }

        /// <summary>
        /// Removes every CR and LF and trims outer spaces only, so tabs are kept. For example, "
        /// AB\r\n " becomes "AB". A value still containing an apostrophe adds an error naming the
        /// field and returns false.
        /// </summary>
        private static bool PrepFieldValue(string dataField, ref string value, ref talvilixErrorCollection ValidationErrors)
        {
            string tmpStr;
            tmpStr = value.Replace("\r", "").Replace("\n", "");
            tmpStr = (tmpStr ?? "").TrimStart(' ');
            tmpStr = (tmpStr ?? "").TrimEnd(' ');

            value = tmpStr;

            if (value.Contains("'"))
            {
                ValidationErrors.Add("Invalid " +dataField + ": Apostrophes/Single Quotes are not acceptable in " +dataField);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Checks whether the current company already has a row in the form's table whose column
        /// equals the value. talvilixWsHelper.GetExists reports a query failure through the errors
        /// flag.
        /// </summary>
        private bool CodeExists(string field, string data, ref bool errors)
        {
            return talvilixWsHelper.GetExists("SELECT TOP 1 * FROM " + _DataTable + " WHERE csl_Company = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + " AND [" + field + "] = " + talvilixData.MakeStr(data), ref errors);
        }

        /// <summary>
        /// ANDs every entry as a column condition under the company filter. When editing, it
        /// excludes the record itself with KeyField &lt;&gt; KeyFieldData so an unchanged record is
        /// not reported as its own duplicate. An empty or null list returns false without a query.
        /// </summary>
        private bool CodeExists(List<CodeExistsListEntry> list, ref bool errors)
        {
            if ((list != null) && (list.Count > 0))
            {
                System.Text.StringBuilder sb = new System.Text.StringBuilder();

                // The company number goes through MakeNum here, while the single-field overload
                // concatenates it directly.
                sb.Append("SELECT TOP 1 * FROM " + _DataTable + " WHERE csl_Company = " + talvilixData.MakeNum(talvilixAppVars.ThisApp.CurrentUser.CompanyNumber) + " ");
                list.ForEach(i => sb.Append(" AND [" + i.Field + "] = " + talvilixData.MakeStr(i.Data)));

                if (!IsAddNew)
                {
                    sb.Append(" AND [" + _KeyField + "] <> " + talvilixData.MakeStr(_KeyFieldData) + " ");
                }

                return talvilixWsHelper.GetExists(Convert.ToString(sb), ref errors);
            }

            return false;
        }

        /// <summary>
        /// Uses the same type dispatch as GetCommandText, but without the StandardCompany defaults.
        /// ReportParameters and any other type not listed save through SaveStandard.
        /// </summary>
        public bool Save()
        {
            bool CustomSQL = false;

            switch (Type)
            {
                case DataFormTypes.DataEntry:
                    CustomSQL = false;
                    break;
                case DataFormTypes.ConfigurationForm:
                    switch (_ConfigFormType)
                    {
                        case talvilixConfigForm.ConfigFormTypes.StandardCompany:
                            CustomSQL = false;
                            break;
                        case talvilixConfigForm.ConfigFormTypes.SystemConfig:
                            CustomSQL = true;
                            break;
                    }

                    break;
            }

            if (!CustomSQL)
            {
                return SaveStandard();
            }
            else
            {
                return SaveCustom();
            }
        }

        /// <summary>
        /// In add mode, override-supplied values are filled in before the SQL is built so they are
        /// part of the INSERT. With CustomSave set, the override does all the writing and no SQL or
        /// audit entry is produced here.
        /// </summary>
        private bool SaveStandard()
        {
            string CommandText = "";

            if (IsAddNew)
            {
                if (!GetAutoValues()) return false;
            }

            if (!_CustomSave)
            {
                CommandText = GetSaveCommandText();
                Int32 AuditLogKey = 0;

                if (IsAddNew)
                {
                    Int32 NewKeyValue = 0;
                    if (!talvilixWsHelper.ExecuteInsertStatement(CommandText, _NextNumField, _DataTable, ref NewKeyValue))
                    {
                        return false;
                    }

                    // When the key column is itself the next-number column, the database-generated
                    // number replaces any key text picked up while building the INSERT. For
                    // example, a new row numbered 1007 gives NewItemKeyFieldData "1007".
                    if ((_KeyField ?? "") == (_NextNumField ?? "")) if (IsAddNew) _NewItemKeyFieldData = NewKeyValue.ToString();

                    // The audit entry is written after a successful insert and records the
                    // controls whose values differ from their originals. Add-mode controls were
                    // never baselined, so every changed control appears.
                    talvilixAuditLog.Log(AppObject, _NewItemKeyFieldData, talvilixAuditLog.AuditLogChangeTypes.Add, ChangedFields, ref AuditLogKey);
                    return true;
                }
                else
                {
                    if (talvilixWsHelper.ExecuteSqlStatement(CommandText))
                    {
                        talvilixAuditLog.Log(AppObject, KeyFieldData, talvilixAuditLog.AuditLogChangeTypes.Edit, ChangedFields, ref AuditLogKey);
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            else
            {
                talvilixDataForm dataForm = this;
                return talvilixAppVars.ThisApp.Override.DataForm_CustomSave(ref dataForm);
            }
        }

        /// <summary>
        /// Asks the application override for a value for each AutoPopulate control except the
        /// next-number column. The first error stops the loop and returns false, and controls
        /// filled before it keep their new values.
        /// </summary>
        private bool GetAutoValues()
        {
            bool errors = false;
            string value = "";

            foreach (talvilixDataFormSection section in Sections.Items)
            {
                foreach (talvilixDataFormControl control in section.Controls.Items)
                {
                    if (control.AutoPopulate)
                    {
                        if ((control.DataField ?? "") != (_NextNumField ?? ""))
                        {
                            talvilixDataForm dataForm = this;
                            talvilixDataFormControl dataFormControl = control;

                            value = talvilixAppVars.ThisApp.Override.DataForm_GetAutoPopulationValue(ref dataForm, ref dataFormControl, ref errors);
                            if (errors)
                            {
                                return false;
                            }

                            control.Value = value;
                        }
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Builds the INSERT or UPDATE text from GetDatabaseValues, whose second row already holds
        /// SQL literals. On insert it also records the new item's key from a static value or from
        /// the key column's value.
        /// </summary>
        private string GetSaveCommandText()
        {
            string CommandText = "";
            string strandString = "";
            string[,] DBValues;

            DBValues = GetDatabaseValues();

            if (IsAddNew)
            {
                // Insert columns come in a fixed order: csl_Company, optional csl_Group, optional
                // next-number column, static-value columns, then the control columns. The VALUES
                // list below repeats that order. For example, company 5 with next-number ID,
                // static Status and control Name gives "INSERT INTO T (csl_Company, [ID],
                // [Status], [Name]) VALUES (5, {NextNumber}, ...)".
                CommandText = "INSERT INTO " + _DataTable + " (" + "csl_Company, ";

                if ((talvilixAppVars.ThisApp.CurrentUser.Company.UseGroups) && (!IgnoreUseGroups()))
                {
                    CommandText += "csl_Group, ";
                }

                if (!string.IsNullOrEmpty(_NextNumField))
                {
                    CommandText += "[" + _NextNumField + "], ";
                }

                if (_StaticValues != null)
                {
                    foreach (DictionaryEntry StaticValue in _StaticValues)
                    {
                        if (Convert.ToString(StaticValue.Key) != _NextNumField)
                        {
                            CommandText += "[" + (string)StaticValue.Key + "], ";
                        }
                    }
                }
                // The byte index and Convert.ToByte cap this loop at an upper bound of 255. More
                // columns make Convert.ToByte throw OverflowException.
                for (byte I = 0; I <= Convert.ToByte(DBValues.GetUpperBound(1)); I++)
                {
                    CommandText += "[" + DBValues[0, I] + "], ";
                }

                CommandText = CommandText.TrimEnd(", ".ToCharArray()) + ") ";

                CommandText += "VALUES (" + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + ", ";

                if ((talvilixAppVars.ThisApp.CurrentUser.Company.UseGroups) && (!IgnoreUseGroups()))
                {
                    CommandText += talvilixAppVars.ThisApp.CurrentUser.CurrentGroup.ID + ", ";
                }

                if (!string.IsNullOrEmpty(_NextNumField))
                {
                    // The token {NextNumber} is left in the text. ExecuteInsertStatement receives
                    // this SQL together with _NextNumField and returns the new key value.
                    CommandText += "{NextNumber}, ";
                }

                if (_StaticValues != null)
                {
                    // The same unmodified Hashtable is enumerated again, so these values line up
                    // with the static columns listed earlier.
                    foreach (DictionaryEntry StaticValue in _StaticValues)
                    {
                        if (Convert.ToString(StaticValue.Key) != _NextNumField)
                        {
                            // Static values pass through GetResolvedSystemString and are quoted
                            // here, with any apostrophe doubled, because they bypass the
                            // talvilixData formatting used for controls.
                            strandString = talvilixApplication.GetResolvedSystemString(Convert.ToString(StaticValue.Value));
                            CommandText += "'" + (strandString ?? "").Replace("'", "''") + "', ";
                        }

                        if (Convert.ToString(StaticValue.Key) == _KeyField) if (IsAddNew) _NewItemKeyFieldData = strandString;
                    }
                }
                for (byte I = 0; I <= Convert.ToByte(DBValues.GetUpperBound(1)); I++)
                {
                    CommandText += DBValues[1, I] + ", ";

                    if ((DBValues[0, I] ?? "") == (_KeyField ?? ""))
                        if (IsAddNew)
                            _NewItemKeyFieldData = DBValues[1, I].TrimStart('\'').TrimEnd('\'');
                }
                CommandText = CommandText.TrimEnd(", ".ToCharArray()) + ")";

            }
            else
            {
                // The update sets each control column to its prepared literal and targets the
                // single row with this company and key value, for example "UPDATE T SET [Name] =
                // ... WHERE csl_Company = 5 AND Code = ...".
                CommandText = "UPDATE " + _DataTable + " " +
                                "SET ";

                for (int I = 0; I <= DBValues.GetUpperBound(1); I++)
                {
                    CommandText += "[" + DBValues[0, I] + "] = " + DBValues[1, I] + ", ";
                }

                CommandText = CommandText.TrimEnd(", ".ToCharArray()) + " " +
                                "WHERE csl_Company = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber + " " +
                                "AND " + _KeyField + " = " + talvilixData.MakeStr(_KeyFieldData);
            }

            return CommandText;
        }

        /// <summary>
        /// Returns true for forms that maintain users, groups and roles, so their inserts leave out
        /// csl_Group even when the company uses groups.
        /// </summary>
        private bool IgnoreUseGroups()
        {
            //Data Entry forms related to the user access module do not need the csl_Group column populated
            switch (this._ID)
            {
                case "talvilix_User":
                case "talvilix_UserGroup_All":
                case "talvilix_UserGroup_ByUser":
                case "talvilix_UserGroup_ByGroup":
                case "talvilix_UserRole_All":
                case "talvilix_UserRole_ByUser":
                case "talvilix_UserRole_ByRole":
                case "talvilix_Group":
                case "talvilix_Role":
                    return true;

                default:
                    return false;
            }
        }

        /// <summary>
        /// Returns a 2-by-N array where row 0 holds column names and row 1 holds SQL literals. The
        /// next-number column, external references and controls filtered out by the enabled/clone
        /// and DbUpdate flags are left out. Returns null when no control qualifies.
        /// </summary>
        private string[,] GetDatabaseValues()
        {
            string[,] DatabaseValues = null;
            string DB = string.Empty;

            foreach (talvilixDataFormSection Section in Sections.Items)
            {
                foreach (talvilixDataFormControl Control in Section.Controls.Items)
                {
                    if (((Control.DataField ?? "") != (_NextNumField ?? "")) && (Control.ExternalReference == false))
                    {
                        // With the application setting on, a control is written only if it is
                        // enabled, or it is enabled for add and the form is adding, or it is
                        // enabled for clone and the form is a clone.
                        if (talvilixAppVars.ThisApp.PreventSQLUpdateOnDisabledControls)
                        {
                            //Include this control only if it is enabled, or it is enabled on add and we are ADDING, or it is enabled on clone and we are CLONING
                            if (!(this.Sections != null && Section.Controls != null && Control.Enabled || (this.IsAddNew && Control.EnabledAddNew || this.IsClone && Control.EnabledClone))) continue;
                        }
                        else
                        {
                            //When cloning, skip controls that are not enabled on clone
                            if (IsClone && !(Control.EnabledClone)) continue;
                        }

                        //If update data field on add is true and we are adding or if update data field is true and we are not adding then we insert / update the value
                        if ((IsAddNew && Control.DbUpdateAddNew) || (IsAddNew == false && Control.DbUpdateEdit))
                        {
                            // The control type decides the literal. List-style controls use
                            // MakeStr or MakeNum depending on IsString, rich text is always a
                            // string, and dates and checkboxes are formatted for the database
                            // type. Each literal comes from the talvilixData helpers.
                            switch (Control.ControlType)
                            {
                                case talvilixDataFormControl.ControlTypes.Textbox:
                                case talvilixDataFormControl.ControlTypes.DropDownList:
                                case talvilixDataFormControl.ControlTypes.ComboBox:
                                case talvilixDataFormControl.ControlTypes.Hyperlink:
                                case talvilixDataFormControl.ControlTypes.SearchBox:
                                case talvilixDataFormControl.ControlTypes.CheckedDropDownList:
                                case talvilixDataFormControl.ControlTypes.AddressPicker:
                                    if (Control.IsString)
                                    {
                                        DB = talvilixData.MakeStr(Control.Value, Control.UpperCase);
                                    }
                                    else
                                    {
                                        DB = talvilixData.MakeNum(Control.Value);
                                    }
                                    break;
                                case talvilixDataFormControl.ControlTypes.RichTextbox:
                                    DB = talvilixData.MakeStr(Control.Value, Control.UpperCase);
                                    break;
                                case talvilixDataFormControl.ControlTypes.Numerical:
                                    DB = talvilixData.MakeNum(Control.Value);
                                    break;
                                case talvilixDataFormControl.ControlTypes.DatePicker:
                                    DB = talvilixData.MakeDateTime(talvilixAppVars.ThisApp.DatabaseType, Control.Value, Control.DateTimeInclude);
                                    break;
                                case talvilixDataFormControl.ControlTypes.Checkbox:
                                    DB = talvilixData.MakeBool(talvilixAppVars.ThisApp.DatabaseType, Control.Value);
                                    break;
                            }

                            if (DatabaseValues == null)
                            {
                                DatabaseValues = new string[2, 1];
                            }
                            else
                            {
                                //This shouldn't drastically effect performance as we will not be doing more than 20-30 (max) iterations here - this is quicker than using Redim and visually is easier to read
                                string[,] TempDatabaseValues = new string[2, DatabaseValues.GetLength(1) + 1];

                                if ((DatabaseValues != null))
                                {
                                    for (var i = 0; i < DatabaseValues.GetLength(0); i++)
                                    {
                                        var jLook = Math.Min(DatabaseValues.GetLength(1), TempDatabaseValues.GetLength(1));
                                        for (var j = 0; j < jLook; j++)
                                            TempDatabaseValues[i, j] = DatabaseValues[i, j];
                                    }
                                }

                                DatabaseValues = TempDatabaseValues;
                            }

                            DatabaseValues[0, DatabaseValues.GetUpperBound(1)] = Control.DataField;
                            DatabaseValues[1, DatabaseValues.GetUpperBound(1)] = DB;
                        }
                    }
                }
            }

            return DatabaseValues;
        }

        /// <summary>
        /// SystemConfig forms store each control value as its own config entry for the current
        /// company by column name, stopping at the first failed write. Entries written before the
        /// failure stay written. Every other form type returns false.
        /// </summary>
        private bool SaveCustom()
        {
            switch (Type)
            {
                case DataFormTypes.ConfigurationForm:
                    switch (_ConfigFormType)
                    {
                        case talvilixConfigForm.ConfigFormTypes.SystemConfig:
                            bool success = true;

                            string[,] ConfigValues = GetDatabaseValues();
                            string[] ConfigCodes = new string[ConfigValues.GetUpperBound(1) + 1];

                            for (var i = 0; i <= ConfigCodes.GetUpperBound(0); i++)
                            {
                                success = new talvilixCompany(talvilixAppVars.ThisApp.CurrentUser.CompanyNumber).SetIndividualConfig(ConfigValues[0, i], ConfigValues[1, i]);

                                if (!success)
                                {
                                    break;
                                }
                            }

                            return success;
                    }
                    break;
            }

            return false;
        }

        /// <summary>
        /// Returns null instead of an empty list when no control reports ValueChanged or there are
        /// no sections. HasChangedFields relies on that null.
        /// </summary>
        private List<talvilixDataFormControl> GetChangedFields()
        {
            List<talvilixDataFormControl> changedFields = null;

            if (Sections == null) return changedFields;

            foreach (talvilixDataFormSection Section in Sections.Items)
            {
                foreach (talvilixDataFormControl Control in Section.Controls.Items)
                {
                    if (Control.ValueChanged)
                    {
                        if (changedFields == null)
                        {
                            changedFields = new List<talvilixDataFormControl>();
                        }

                        changedFields.Add(Control);
                    }
                }
            }

            return changedFields;
        }

        /// <summary>
        /// Makes the current values and display texts the new originals, so edits already saved are
        /// no longer reported as changed.
        /// </summary>
        public void ResetChangedFields()
        {
            if (!this.HasChangedFields) return;

            foreach (talvilixDataFormControl Control in ChangedFields)
            {
                Control.OriginalValue = Control.Value;
                Control.OriginalDisplayText = Control.DisplayText;
            }
        }

        /// <summary>
        /// Copies the on-screen control references from another instance, position by position. It
        /// assumes the source has at least as many sections, and at least as many controls in each
        /// section, as this form. A missing source or a source without sections leaves everything
        /// as it is.
        /// </summary>
        public void MergeControlReferences(talvilixDataForm sourceDataForm)
        {
            if (sourceDataForm == null)
            {
                return;
            }

            if (sourceDataForm.Sections.Count <= 0)
            {
                return;
            }

            for (int i = 0; i < this.Sections.Count; i++)
            {
                if (this.Sections.Items[i].Controls.Count > 0)
                {
                    for (int j = this.Sections.Items[i].Controls.Count, k = 0; k < j; k++)
                    {
                        talvilixDataFormControl thisDataFormControl = this.Sections.Items[i].Controls.Items[k];

                        thisDataFormControl.Control = sourceDataForm.Sections.Items[i].Controls.Items[k].Control;
                        thisDataFormControl.LabelControl = sourceDataForm.Sections.Items[i].Controls.Items[k].Control;
                    }
                }
            }
        }

        #endregion
        #endregion
    }
}
