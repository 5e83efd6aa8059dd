/*
 * Holds the settings of a configurable data view, loads them from XML and turns them into data and
 * SQL. SetOtherValue reads this class's own XML child elements into fields and builds nested
 * advanced-search, filter and child-band objects. GetDataSet chooses a source by Type: a list of
 * reports, a list of configuration forms, or a standard query. The standard query fetches a main
 * command and, with a child band, a second command, then relates the two tables through the band's
 * column mappings; string columns can then be translated. SetFilter, ClearFilter and IsFiltered
 * share one SQL constraint key, and Title follows that filter state. DeleteItem writes an audit
 * entry, runs a DELETE or a Status UPDATE limited to the current user's company, and rolls the
 * audit entry back if the statement fails.
 */
using System;
using System.Data;

namespace fenmeVex
{
    /// <summary> Class allowing to define and manage a dataview </summary>
    public class talvilixDataView : talvilixDataViewBase, IComparable<talvilixDataView>
    {
        #region Private Properties

        /// <summary>
        /// _ResumeRow, _ShowRecordSelectors and _ExpandGroupRows start as true; every other flag
        /// starts false until SetOtherValue reads a value for it.
        /// </summary>
        private bool _ResumeRow = true;
        private bool _SuppressDataBind;
        private bool _AllowMultiSelect;
        private bool _AllowInCellUpdate;
        private bool _ShowRecordSelectors = true;
        /// <summary>
        /// The three in-cell levels are read with byte.Parse, so XML text that is not a number from
        /// 0 to 255 throws, and SetOtherValue then returns false.
        /// </summary>
        private byte _InCellAddNewLevel;
        private byte _InCellUpdateLevel;
        private byte _InCellDeleteLevel;
        /// <summary>
        /// The role arrays stay null when their XML element is missing or has empty text; otherwise
        /// they hold the comma-separated names with all spaces removed.
        /// </summary>
        private string[] _InCellAddNewRoles;
        private string[] _InCellUpdateRoles;
        private string[] _InCellDeleteRoles;
        private bool _ExpandGroupRows = true;
        private bool _AllowRowSummaries = false;
        private bool _AllowDrag;
        private bool _AllowDrop;
        private string _AppObject;
        private string _Title;
        private string _DetailViewId;
        private string _MenuId;
        private string _ToolbarId;
        /// <summary>
        /// Loaded from the "Filters" element; SetFilter looks a filter up in this collection by its
        /// ID.
        /// </summary>
        private talvilixDataViewFilterCollection _Filters;
        private bool _FireInitRow;
        /// <summary>
        /// When this is null the view returns a single table; when it is set, a second query and a
        /// relation between the tables are added.
        /// </summary>
        private talvilixDataViewChildBand _ChildBand;
        private byte _KeyBand;
        private string _GridPanel;
        private bool _PrintLandscape;
        /// <summary>
        /// Set by SetFilter to the filter's title, a colon and the filtered value; the Title getter
        /// returns it only while IsFiltered is true.
        /// </summary>
        private string _FilterTitle;
        private string _KeyField;
        private string _DisplayField;
        private bool _ShowGroupBox;
        private talvilixDataViewAdvancedSearch _AdvSearch;
        /// <summary>
        /// Has only a public getter, so the XML "Companies" element is the only place it is set.
        /// </summary>
        private string _Companies;
        private System.Collections.Hashtable _DataFormStaticValues;

        #endregion

        #region Public Properties

        public string AppObject
        {
            get { return _AppObject; }
            set { _AppObject = value; }
        }

        public string KeyField
        {
            set { _KeyField = value; }
            get { return _KeyField; }
        }

        /// <summary>
        /// Falls back to KeyField when no display field is set: with KeyField "CustNo" and
        /// DisplayField null or empty, the getter returns "CustNo".
        /// </summary>
        public string DisplayField
        {
            set { _DisplayField = value; }
            get
            {
                if (!string.IsNullOrEmpty(_DisplayField)) return _DisplayField;
                return _KeyField;
            }
        }

        /// <summary>
        /// A Lookup view always reports true, whatever was assigned. The setter still stores the
        /// value in the base class, so it takes effect again if Type changes away from Lookup.
        /// </summary>
        public override bool ExtendRightColumn
        {
            set { base.ExtendRightColumn = value; }
            get
            {
                if (Type == DataViewTypes.Lookup) return true;
                return base.ExtendRightColumn;
            }
        }

        public bool SuppressDataBind
        {
            set { _SuppressDataBind = value; }
            get { return _SuppressDataBind; }
        }

        public bool ResumeRow
        {
            set { _ResumeRow = value; }
            get { return _ResumeRow; }
        }

        public bool AllowMultiSelect
        {
            set { _AllowMultiSelect = value; }
            get { return _AllowMultiSelect; }
        }

        public bool AllowInCellUpdate
        {
            set { _AllowInCellUpdate = value; }
            get { return _AllowInCellUpdate; }
        }

        public bool AllowRowSummaries
        {
            set { _AllowRowSummaries = value; }
            get { return _AllowRowSummaries; }
        }

        public bool AllowDrag
        {
            set { _AllowDrag = value; }
            get { return _AllowDrag; }
        }

        public bool AllowDrop
        {
            set { _AllowDrop = value; }
            get { return _AllowDrop; }
        }

        public bool ShowRecordSelectors
        {
            set { _ShowRecordSelectors = value; }
            get { return _ShowRecordSelectors; }
        }

        public string Title
        {
            set { _Title = value; }
            // While the filter constraint exists, this returns _FilterTitle, for example
            // "Customer: 42"; otherwise it returns the title read from XML, which is translated at
            // load time.
            get => IsFiltered() ? _FilterTitle : _Title;
        }

        /// <summary>
        /// Falls back to ID when Title is null or empty. This also happens when the view is
        /// filtered and _FilterTitle is empty.
        /// </summary>
        public string TitleOrID
        {
            get
            {
                if (!string.IsNullOrEmpty(Title)) return Title;
                return ID;
            }
        }

        public string DetailViewId
        {
            set { _DetailViewId = value; }
            get { return _DetailViewId; }
        }

        public string ToolbarId
        {
            set { _ToolbarId = value; }
            get { return _ToolbarId; }
        }

        public string MenuId
        {
            set { _MenuId = value; }
            get { return _MenuId; }
        }

        public System.Collections.Hashtable DataFormStaticValues
        {
            get { return _DataFormStaticValues; }
            set { _DataFormStaticValues = value; }
        }


        public talvilixDataViewFilterCollection Filters
        {
            set { _Filters = value; }
            get { return _Filters; }
        }

        public byte InCellUpdateLevel
        {
            set { _InCellUpdateLevel = value; }
            get { return _InCellUpdateLevel; }
        }

        public byte InCellAddNewLevel
        {
            set { _InCellAddNewLevel = value; }
            get { return _InCellAddNewLevel; }
        }

        public byte InCellDeleteLevel
        {
            set { _InCellDeleteLevel = value; }
            get { return _InCellDeleteLevel; }
        }

        public string[] InCellUpdateRoles
        {
            set { _InCellUpdateRoles = value; }
            get { return _InCellUpdateRoles; }
        }

        public string[] InCellAddNewRoles
        {
            set { _InCellAddNewRoles = value; }
            get { return _InCellAddNewRoles; }
        }

        public string[] InCellDeleteRoles
        {
            set { _InCellDeleteRoles = value; }
            get { return _InCellDeleteRoles; }
        }

        public bool FireInitRowEvent
        {
            set { _FireInitRow = value; }
            get { return _FireInitRow; }
        }

        public talvilixDataViewChildBand ChildBand
        {
            set { _ChildBand = value; }
            get { return _ChildBand; }
        }

        public bool HasChildBand
        {
            get
            {
                if (_ChildBand != null)
                    return true;
                return false;
            }
        }

        public talvilixEnum.VirtualDeleteStatus VirtualDeleteStatus { get; set; }

        public byte KeyBand
        {
            set { _KeyBand = value; }
            get { return _KeyBand; }
        }

        /// <summary>
        /// True when there is no child band or when KeyBand is 0. With a child band and KeyBand 1,
        /// it is false.
        /// </summary>
        public bool BaseBandIsKey
        {
            get
            {
                if (!HasChildBand) return true;
                if (_KeyBand == 0) return true;
                return false;
            }
        }

        public string CustomGridPanel
        {
            set { _GridPanel = value; }
            get { return _GridPanel; }
        }

        public bool PrintLandscape
        {
            set { _PrintLandscape = value; }
            get { return _PrintLandscape; }
        }

        public talvilixDataViewAdvancedSearch AdvancedSearch
        {
            set { _AdvSearch = value; }
            get { return _AdvSearch; }
        }

        public bool ExpandGroupedRows
        {
            set { _ExpandGroupRows = value; }
            get { return _ExpandGroupRows; }
        }

        public bool ShowGroupBox
        {
            set { _ShowGroupBox = value; }
            get { return _ShowGroupBox; }
        }

        public string Companies
        {
            get { return _Companies; }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Both constructors turn the filter bar on. The child band constructors turn it off for
        /// their own instances.
        /// </summary>
        public talvilixDataView()
        {
            ShowFilterBar = true;
        }

        public talvilixDataView(System.Xml.XmlNode Xml)
            : base(Xml)
        {
            ShowFilterBar = true;
        }

        /// <summary>
        /// Orders views by ID with string comparison. other must not be null, because its ID is
        /// read directly.
        /// </summary>
        public int CompareTo(talvilixDataView other)
        {
            return ID.CompareTo(other.ID);
        }

        /// <summary>
        /// Maps each XML element name to a field. Names not listed here are ignored and still
        /// return true. Any exception, such as a non-numeric Type or level, makes the method return
        /// false. A nested object whose GetData fails also returns false at once, so later elements
        /// are not read in that call.
        /// </summary>
        protected override bool SetOtherValue(System.Xml.XmlNode childNode)
        {
            try
            {
                switch (childNode.Name)
                {
                    case "Type":
                        // The element text must be an integer. Convert.ToInt32 throws on other
                        // text, and the catch turns that into false.
                        Type = (DataViewTypes)Convert.ToInt32(childNode.InnerText);
                        break;
                    case "AppObject":
                        _AppObject = childNode.InnerText;
                        break;
                    case "Title":
                        _Title = talvilixAppVars.ThisApp.TranslateText(childNode.InnerText);
                        break;
                    case "KeyField":
                        _KeyField = childNode.InnerText;
                        break;
                    case "DisplayField":
                        _DisplayField = childNode.InnerText;
                        break;
                    case "DetailViewID":
                        _DetailViewId = childNode.InnerText;
                        break;
                    case "MenuID":
                        _MenuId = childNode.InnerText;
                        break;
                    case "ToolbarID":
                        _ToolbarId = childNode.InnerText;
                        break;
                    case "SuppressDataBind":
                        _SuppressDataBind = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "AllowMultiSelect":
                        _AllowMultiSelect = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "AllowInCellUpdate":
                        _AllowInCellUpdate = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "InCellUpdateLevel":
                        _InCellUpdateLevel = byte.Parse(childNode.InnerText);
                        break;
                    case "InCellAddNewLevel":
                        _InCellAddNewLevel = byte.Parse(childNode.InnerText);
                        break;
                    case "InCellDeleteLevel":
                        _InCellDeleteLevel = byte.Parse(childNode.InnerText);
                        break;
                    case "ShowRecordSelectors":
                        _ShowRecordSelectors = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "AllowRowSummaries":
                        _AllowRowSummaries = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "CustomGridPanel":
                        _GridPanel = childNode.InnerText;
                        break;
                    case "PrintLandscape":
                        _PrintLandscape = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "FireInitRow":
                        _FireInitRow = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "AllowDrag":
                        _AllowDrag = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "AllowDrop":
                        _AllowDrop = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "KeyBand":
                        _KeyBand = byte.Parse(childNode.InnerText);
                        break;
                    case "VirtualDeleteStatus":
                        VirtualDeleteStatus = (talvilixEnum.VirtualDeleteStatus)talvilixGeneral.GetByte(childNode.InnerText);
                        break;
                    case "ExpandGroupedRows":
                        _ExpandGroupRows = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "ShowGroupBox":
                        _ShowGroupBox = talvilixGeneral.GetBoolean(childNode.InnerText);
                        break;
                    case "AdvancedSearch":
                        // The advanced search receives ID and DataTable as they stand at the
                        // moment this element is read.
                        _AdvSearch = new talvilixDataViewAdvancedSearch(childNode, ID, DataTable);
                        if (!_AdvSearch.GetData()) return false;
                        break;
                    case "Filters":
                        _Filters = new talvilixDataViewFilterCollection(childNode);
                        if (!_Filters.GetData()) return false;
                        break;
                    case "ChildBand":
                        _ChildBand = new talvilixDataViewChildBand(childNode);
                        if (!_ChildBand.GetData()) return false;
                        break;
                    case "Companies":
                        _Companies = childNode.InnerText;
                        break;
                    case "InCellUpdateRoles":
                        // Empty text leaves the previous value, null by default, in place. For
                        // example, "Admin, Sales Team" becomes ["Admin", "SalesTeam"], because
                        // every space is removed, including spaces inside names.
                        if (string.IsNullOrEmpty(childNode.InnerText)) break;
                        _InCellUpdateRoles = childNode.InnerText.Replace(" ", "").Split(',');
                        break;
                    case "InCellDeleteRoles":
                        if (string.IsNullOrEmpty(childNode.InnerText)) break;
                        _InCellDeleteRoles = childNode.InnerText.Replace(" ", "").Split(',');
                        break;
                    case "InCellAddNewRoles":
                        if (string.IsNullOrEmpty(childNode.InnerText)) break;
                        _InCellAddNewRoles = childNode.InnerText.Replace(" ", "").Split(',');
                        break;
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// The convenience overloads default showCompany0 to false and, where no flag is passed in,
        /// discard the error flag.
        /// </summary>
        public DataSet GetDataSet(bool onlyShowTagged)
        {
            bool Errors = false;
            return GetDataSet(onlyShowTagged, ref Errors);
        }

        public DataSet GetDataSet()
        {
            bool Errors = false;
            return GetDataSet(false, ref Errors);
        }

        public DataSet GetDataSet(bool onlyShowTagged, ref bool errors)
        {
            return GetDataSet(onlyShowTagged, false, ref errors);
        }

        /// <summary>
        /// Dispatches on Type: ReportList and ConfigurationList are built in memory, and every
        /// other type runs the standard query. errors is not reset here, so a caller that passes in
        /// true always gets null back.
        /// </summary>
        public DataSet GetDataSet(bool onlyShowTagged, bool showCompany0, ref bool errors)
        {
            DataSet ResultSet = null;
            switch (Type)
            {
                case DataViewTypes.ReportList:
                    ResultSet = GetReportList();
                    break;
                case DataViewTypes.ConfigurationList:
                    ResultSet = GetConfigurationFormList();
                    break;
                default:
                    ResultSet = GetStandardDataSet(onlyShowTagged, showCompany0, ref errors);
                    break;
            }


            // The in-memory lists never set errors, so for them this check only follows the value
            // the caller passed in.
            if (errors) return null;

            // Translates the first table whenever the view asks for it. The second table is
            // translated only when the child band also has TranslateContent set and a second table
            // is present. The null check covers the list builders, which return null when there is
            // nothing to list.
            if (TranslateContent && ResultSet != null)
            {
                TranslateTable(ResultSet.Tables[0]);
                if (_ChildBand != null && _ChildBand.TranslateContent && ResultSet.Tables.Count > 1)
                    TranslateTable(ResultSet.Tables[1]);
            }
            return ResultSet;


        }

        /// <summary>
        /// Finds the ID that a link column points to. It returns "" and sets Errors when the column
        /// is null, when any of its three link settings is empty, or when the linked detail view is
        /// not defined. Otherwise it returns the first LinkIdField value from that view's table
        /// whose LinkTestField equals testValue within the current user's company.
        /// </summary>
        public string GetLinkClickId(talvilixDataViewColumn column, string testValue, ref bool Errors)
        {
            if (column == null)
            {
                Errors = true;
                return "";
            }
            if (string.IsNullOrEmpty(column.LinkDetailView)
                || string.IsNullOrEmpty(column.LinkIdField)
                || string.IsNullOrEmpty(column.LinkTestField))
            {
                Errors = true;
                return "";
            }
            talvilixDetailView dtlView = talvilixAppVars.ThisApp.DetailViews[column.LinkDetailView];
            if (dtlView == null)
            {
                talvilixGeneral.ShowAppStructureMissingObjectError("DetailView", column.LinkDetailView);
                Errors = true;
                return "";
            }

            return Convert.ToString(talvilixWsHelper.GetScalarValue("SELECT TOP 1 "
                + column.LinkIdField + " FROM " + dtlView.DataTable + " WHERE "
                + column.LinkTestField + " = " + talvilixData.MakeStr(testValue)
                + " AND [csl_Company] = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber, ref Errors));
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// These private overloads mirror the public ones: showCompany0 defaults to false and the
        /// error flag is discarded.
        /// </summary>
        private DataSet GetStandardDataSet(bool onlyShowTagged)
        {
            bool Errors = false;
            return GetStandardDataSet(onlyShowTagged, ref Errors);
        }

        private DataSet GetStandardDataSet()
        {
            bool Errors = false;
            return GetStandardDataSet(false, ref Errors);
        }

        private DataSet GetStandardDataSet(bool onlyShowTagged, ref bool errors)
        {
            return GetStandardDataSet(onlyShowTagged, false, ref errors);
        }

        /// <summary>
        /// Builds the main DataSet and, when a child band exists, relates its tables. A
        /// CustomDataSet skips the queries entirely and leaves errors untouched.
        /// </summary>
        private DataSet GetStandardDataSet(bool onlyShowTagged, bool showCompany0, ref bool errors)
        {
            DataSet ResultSet = null;

            // The Convert.ToBoolean of 1 or 0 gives the same value as the condition itself: true
            // only when AdvancedSearch exists and allows tagging.
            bool isTaggingAllowed = Convert.ToBoolean(((AdvancedSearch != null) && AdvancedSearch.AllowTagging) ? 1 : 0);
            // if it's not a custom data set, build it, else use the custom one
            if (CustomDataSet == null)
            {
                // The main command goes first and the child band command second. The relation code
                // below reads Tables[0] as the base table and Tables[1] as the child table,
                // matching this order.
                var commands = new string[] { GetCommandText(isTaggingAllowed, KeyField, onlyShowTagged, showCompany0) };

                if (HasChildBand)
                {
                    Array.Resize(ref commands, 2);
                    commands[1] = _ChildBand.GetCommandText();
                }
                ResultSet = talvilixWsHelper.GetMultiTableDataSet(commands, ref errors);
                // exit in case of problems
                if (errors)
                    return null;
            }
            else
                ResultSet = CustomDataSet;

            // if there is a child band, establish the relations
            if (HasChildBand)
            {
                // The parallel arrays grow by one for each usable mapping and stay null when none
                // match, so no relation is added in that case.
                DataColumn[] BaseMappings = null;
                DataColumn[] ChildMappings = null;

                int Index = 0;
                foreach (System.Collections.DictionaryEntry Column in _ChildBand.ColumnMappings)
                {
                    // A mapping is used only when the base column exists in the first table and
                    // the child column exists in the second. For example, with mappings
                    // OrderNo→OrderNo and Line→LineRef, and no LineRef column in the child table,
                    // only the OrderNo pair is related.
                    if (ResultSet.Tables[0].Columns.Contains(Convert.ToString(Column.Key)) &&
                        ResultSet.Tables[1].Columns.Contains(Convert.ToString(Column.Value)))
                    {
                        Array.Resize(ref BaseMappings, Index + 1);
                        Array.Resize(ref ChildMappings, Index + 1);
                        BaseMappings[Index] = ResultSet.Tables[0].Columns[Convert.ToString(Column.Key)];
                        ChildMappings[Index] = ResultSet.Tables[1].Columns[Convert.ToString(Column.Value)];
                        Index++;
                    }
                }
                if (BaseMappings != null)
                    ResultSet.Relations.Add("name", BaseMappings, ChildMappings, false);
            }
            // return result        
            return ResultSet;
        }

        public DataTable GetDataTableClone()
        {
            bool Errors = false;
            return GetDataTableClone(ref Errors);
        }

        /// <summary>
        /// Runs the view's command from GetCommandText(true) and returns DataTable.Clone, which
        /// copies the schema but no rows. It returns null when the query reports an error or gives
        /// no table.
        /// </summary>
        public DataTable GetDataTableClone(ref bool Errors)
        {
            DataTable dt = talvilixWsHelper.GetDataTable(this.GetCommandText(true), ref Errors);
            if (Errors || dt == null)
                return null;

            return dt.Clone();
        }

        /// <summary>
        /// Replaces every non-null cell in System.String columns with its translation. Read-only
        /// columns are unlocked for the write and locked again after each cell. Cells in other
        /// column types are left as they are.
        /// </summary>
        public void TranslateTable(DataTable dt)
        {
            // if table invalid exit function
            if (dt == null)
                return;

            foreach (DataRow Row in dt.Rows)
            {
                foreach (DataColumn Column in dt.Columns)
                {
                    if (Column.DataType.Name == "String")
                    {
                        bool IsReadOnly = Column.ReadOnly;
                        if (IsReadOnly) Column.ReadOnly = false;
                        if (!Convert.IsDBNull(Row[Column]))
                            Row[Column] = talvilixAppVars.ThisApp.TranslateText(Convert.ToString(Row[Column]));
                        if (IsReadOnly) Column.ReadOnly = true;
                    }
                }
            }
        }

        /// <summary> Gets the SQL command text to performa delete of the "physical" row </summary>
        public string GetDeleteCommandText(string ItemKeyFieldData)
        {
            return GetDeleteCommandText(ItemKeyFieldData, talvilixEnum.DeleteMethod.Physical);
        }

        /// <summary> Gets the SQL command text to performa a delete of the given status of the row </summary>
        public string GetDeleteCommandText(string ItemKeyFieldData, talvilixEnum.DeleteMethod deleteMethod)
        {
            // Physical deletes the row. Virtual sets Status to 9 when VirtualDeleteStatus is
            // LiveOnly, and to 0 when it is DeletedOnly. Any other combination falls through and
            // returns "". Each statement matches the key field against the value quoted by MakeStr
            // and is limited to the current user's company.
            switch (deleteMethod)
            {
                case talvilixEnum.DeleteMethod.Physical:
                    return "DELETE FROM " + BaseDataTable + " WHERE [csl_Company] = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber
                        + " AND " + this._KeyField + " = " + talvilixData.MakeStr(ItemKeyFieldData);
                case talvilixEnum.DeleteMethod.Virtual:
                    if (VirtualDeleteStatus == talvilixEnum.VirtualDeleteStatus.LiveOnly)
                    {
                        return "UPDATE " + BaseDataTable + " SET [Status] = 9 WHERE [csl_Company] = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber
                        + " AND " + this._KeyField + " = " + talvilixData.MakeStr(ItemKeyFieldData);
                    }
                    else if (VirtualDeleteStatus == talvilixEnum.VirtualDeleteStatus.DeletedOnly)
                    {
                        return "UPDATE " + BaseDataTable + " SET [Status] = 0 WHERE [csl_Company] = " + talvilixAppVars.ThisApp.CurrentUser.CompanyNumber
                        + " AND " + this._KeyField + " = " + talvilixData.MakeStr(ItemKeyFieldData);
                    }
                    break;
            }
            return "";
        }

        public bool DeleteItem(string itemKeyFieldData)
        {
            return DeleteItem(itemKeyFieldData, talvilixEnum.DeleteMethod.Physical);
        }

        /// <summary>
        /// An empty or null key returns true without logging or running anything. The audit entry
        /// is written before the statement runs, and its reference is used to roll that entry back
        /// when execution fails.
        /// </summary>
        public bool DeleteItem(string itemKeyFieldData, talvilixEnum.DeleteMethod deleteMethod)
        {
            // Check data integrity of ItemKeyFieldData for valid (non-Null) value
            if (string.IsNullOrEmpty(itemKeyFieldData))
                return true;

            // Log the change(s) in the audit log
            int AuditFieldReference = 0;
            string SqlCommand = GetDeleteCommandText(itemKeyFieldData, deleteMethod);
            talvilixAuditLog.Log(AppObject, itemKeyFieldData, talvilixAuditLog.AuditLogChangeTypes.Delete, ref AuditFieldReference);

            if (!talvilixWsHelper.ExecuteSqlStatement(SqlCommand))
            {
                talvilixAuditLog.RollBackLog(AuditFieldReference);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Does nothing when FilterID is empty, when no filters were loaded, or when the ID is
        /// unknown. It uses the fixed key that ClearFilter and IsFiltered also use.
        /// </summary>
        public void SetFilter(string FilterID, string KeyFieldData)
        {
            // exit if no filters are declared or if the filter id is not valid
            if (string.IsNullOrEmpty(FilterID) || _Filters == null) return;

            // get the filter structure to allow value replacement
            talvilixDataViewFilter Filter = _Filters[FilterID];

            // exit if the filter object cannot be found
            if (Filter == null) return;

            // set the value of the filter
            string filterKey = "talvilix_Filter";
            // Single quotes in the value are doubled and null becomes empty. For example, field
            // CustName with value O'Neil gives [CustName] = 'O''Neil'.
            AddSqlConstraint(ref filterKey, "[" + Filter.Field + "] = '" + (KeyFieldData ?? "").Replace("'", "''") + "'");

            // store the filter title (changes the title of the view to match the current filter
            _FilterTitle = Filter.Title + ": " + KeyFieldData;
        }

        /// <summary>
        /// Only the constraint is removed. _FilterTitle keeps its text, but Title stops returning
        /// it because IsFiltered becomes false.
        /// </summary>
        public void ClearFilter()
        {
            RemoveSqlConstraint("talvilix_Filter");
        }

        public bool IsFiltered()
        {
            return HasSqlConstraint("talvilix_Filter");
        }

        /// <summary>
        /// Returns null when the app has no configuration forms. Otherwise it returns one table
        /// with ID and Title columns, listing only forms whose data form exists and whose update
        /// roles and level the current user passes.
        /// </summary>
        private DataSet GetConfigurationFormList()
        {
            if (talvilixAppVars.ThisApp.ConfigurationForms == null || talvilixAppVars.ThisApp.ConfigurationForms.Count <= 0) return null;

            DataSet ds = new DataSet();
            DataTable tbl = new DataTable();
            talvilixDataForm df = null;
            tbl.Columns.Add("ID", typeof(string));
            tbl.Columns.Add("Title", typeof(string));
            foreach(talvilixConfigForm Cf in talvilixAppVars.ThisApp.ConfigurationForms.Items)
            {
                if(string.IsNullOrEmpty(Cf.DataFormId)) continue;
                df = talvilixAppVars.ThisApp.DataForms[Cf.DataFormId];
                if (df == null) continue;
                if (!talvilixUIGeneral.TestRolesAndAccessLevels(df.UpdateRoles, df.UpdateLevel)) continue;
                tbl.Rows.Add(Cf.Id, Cf.Title);
            }
            ds.Tables.Add(tbl);
            return ds;
        }

        /// <summary>
        /// Returns null when no reports are defined. The category filter is the value of the first
        /// SqlConstraints entry enumerated; any further entries are ignored.
        /// </summary>
        private DataSet GetReportList()
        {
            if (talvilixAppVars.ThisApp.Reports == null || talvilixAppVars.ThisApp.Reports.Count <= 0) return null;
            string Category = "";

            // get report category from sql constraints
            if (SqlConstraints != null && SqlConstraints.Count > 0)
            {
                foreach (System.Collections.DictionaryEntry Entry in SqlConstraints)
                {
                    Category = Convert.ToString(Entry.Value);
                    break;
                }
            }

            DataSet ds = new DataSet();
            DataTable tbl = new DataTable();
            tbl.Columns.Add("ID", typeof(string));
            tbl.Columns.Add("Category", typeof(string));
            tbl.Columns.Add("Name", typeof(string));
            tbl.Columns.Add("Description", typeof(string));
            foreach (talvilixReport R in talvilixAppVars.ThisApp.Reports.Items)
            {
                // An empty category lists reports of every category. Reports without a parameter
                // definition are always skipped. The filter compares CategoryCode, while the
                // Category value is what goes into the row.
                if (!string.IsNullOrEmpty(Category)) if (R.CategoryCode != Category) continue;
                if (string.IsNullOrEmpty(R.ParamDefinitionId)) continue;
                tbl.Rows.Add(R.ID, R.Category, R.Name, R.Description);
            }
            ds.Tables.Add(tbl);
            return ds;
        }
        #endregion
    }
}
