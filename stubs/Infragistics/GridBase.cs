// Stand-in for the Infragistics WinForms suite: UltraGrid, UltraCombo and UltraDropDown controls over the grid data model.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>Data model shared by the grid controls: bands from the bound table and its child relations, rows, cells, sorting, grouping, filters, summaries.</summary>
    public class UltraGridBase : UltraControlBase
    {
        object dataSource;
        string dataMember = "";
        DataTable table;
        DataView view;
        RowsCollection rows;
        readonly Dictionary<DataRow, UltraGridRow> rowCache = new Dictionary<DataRow, UltraGridRow>();
        internal bool Binding;

        public UltraGridBase() { DisplayLayout = new UltraGridLayout(this); }
        public UltraGridLayout DisplayLayout { get; }
        /// <summary>
        /// CalcManager is only stored and never read in this stub, so formula columns are never
        /// computed, unlike the suite, where assigning a calculation manager lets the grid evaluate
        /// column formulas.
        /// </summary>
        public object CalcManager { get; set; }
        /// <summary>
        /// UpdateMode is only stored in this stub; edits reach the bound table whenever the
        /// DataGridView commits them, whereas in the suite this setting decides when changes are
        /// written back to the data source, such as on cell change or on row change.
        /// </summary>
        public UpdateMode UpdateMode { get; set; }
        public event InitializeLayoutEventHandler InitializeLayout;
        public event InitializeRowEventHandler InitializeRow;

        public object DataSource { get => dataSource; set => SetDataBinding(value, dataMember); }
        public string DataMember { get => dataMember; set => SetDataBinding(dataSource, value); }
        public void SetDataBinding(object dataSource, string dataMember) => SetDataBinding(dataSource, dataMember, false);
        public void SetDataBinding(object dataSource, string dataMember, bool hideNewColumns)
        {
            this.dataSource = dataSource; this.dataMember = dataMember ?? "";
            if (hideNewColumns) DisplayLayout.NewColumnLoadStyle = NewColumnLoadStyle.Hide;
            DataBind();
        }

        /// <summary>Rebuilds bands and rows from the data source and raises InitializeLayout and InitializeRow.</summary>
        public void DataBind()
        {
            if (view != null) view.ListChanged -= OnListChanged;
            table = ResolveTable(dataSource, dataMember);
            view = table == null ? null : new DataView(table);
            var bands = new BandsCollection(DisplayLayout);
            if (table != null) AddBands(bands, table, null, new HashSet<DataTable>());
            // As the suite: on a new binding a band keeps the layout of the columns it still has; only new columns take NewColumnLoadStyle.
            foreach (var b in bands.List)
                if (DisplayLayout.Bands?.List.ElementAtOrDefault(b.Index) is UltraGridBand ob)
                    foreach (var c in b.Columns.List.Where(c => ob.Columns.Exists(c.Key)))
                    { var oc = ob.Columns[c.Key]; c.Hidden = oc.Hidden; c.Width = oc.Width; c.Header.Caption = oc.Header.Caption; c.Format = oc.Format; c.CellActivation = oc.CellActivation; c.ValueList = oc.ValueList; }
            DisplayLayout.Bands = bands;
            rowCache.Clear();
            rows = null;
            Binding = true;
            try
            {
                OnBound();
                InitializeLayout?.Invoke(this, new InitializeLayoutEventArgs(DisplayLayout));
                ApplySort();
                foreach (var r in AllDataRows(Rows)) InitializeRow?.Invoke(this, new InitializeRowEventArgs(r, false));
            }
            finally { Binding = false; }
            if (view != null) view.ListChanged += OnListChanged;
            LayoutChanged();
        }

        void AddBands(BandsCollection bands, DataTable t, DataRelation rel, HashSet<DataTable> seen)
        {
            if (!seen.Add(t)) return;
            bands.List.Add(new UltraGridBand(DisplayLayout, t, rel, bands.Count));
            foreach (DataRelation r in t.ChildRelations) AddBands(bands, r.ChildTable, r, seen);
        }

        internal static DataTable ResolveTable(object source, string member)
        {
            switch (source)
            {
                case null: return null;
                case DataTable t: return t;
                case DataView v: return v.Table;
                case DataSet ds:
                    if (!string.IsNullOrEmpty(member) && ds.Tables.Contains(member)) return ds.Tables[member];
                    return ds.Tables.Count > 0 ? ds.Tables[0] : null;
                case BindingSource bs: return ResolveTable(bs.DataSource, string.IsNullOrEmpty(member) ? bs.DataMember : member);
            }
            // Any other list: a table copied from its items' properties.
            var list = ListBindingHelper.GetList(source, member) as IEnumerable;
            if (list == null) return null;
            var props = ListBindingHelper.GetListItemProperties(list);
            // A list that is not a table, view, set or BindingSource is copied into a new
            // DataTable, so an edit made in this grid changes the copy and never the list's items,
            // unlike the suite, which binds to the list itself and writes edits back through its
            // item properties.
            var dt = new DataTable("List");
            dt.ExtendedProperties["ItemList"] = true;
            foreach (PropertyDescriptor p in props) dt.Columns.Add(p.Name, (Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType) is Type t && !t.IsEnum ? t : typeof(object)); // an enum value stays itself
            foreach (var item in list) dt.Rows.Add(props.Cast<PropertyDescriptor>().Select(p => p.GetValue(item) ?? DBNull.Value).ToArray());
            dt.AcceptChanges();
            return dt;
        }

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemChanged) { LayoutChanged(); return; }
            DataChanged();
        }

        internal DataTable BoundTable => table;
        internal DataView BoundView => view;
        protected virtual void OnBound() { }

        /// <summary>Top-level rows, grouped when the first band has group-by columns.</summary>
        public RowsCollection Rows
        {
            get
            {
                if (rows == null) rows = BuildRows();
                return rows;
            }
        }

        internal void DataChanged()
        {
            ApplySort();
            var old = rows; rows = null;
            if (old != null && !Binding && InitializeRow != null)
                foreach (var r in AllDataRows(Rows)) if (!old.Any(o => o == r)) InitializeRow(this, new InitializeRowEventArgs(r, false));
            LayoutChanged();
        }

        void ApplySort()
        {
            if (view == null || DisplayLayout.Bands.Count == 0) return;
            var b = DisplayLayout.Bands[0];
            // Setting the same order again would end the row being added in the add-row line.
            try { var sort = b.SortedColumns.SortExpression(c => c.IsBound); if (view.Sort != sort) view.Sort = sort; } catch (Exception) { view.Sort = ""; }
        }

        RowsCollection BuildRows()
        {
            if (view == null || DisplayLayout.Bands.Count == 0) return new RowsCollection(null);
            var band = DisplayLayout.Bands[0];
            // The add-row line (a row being added) is not one of the grid's rows until it is committed.
            var data = view.Cast<DataRowView>().Where(v => !v.IsNew).Select(v => RowFor(band, v.Row, null)).ToList();
            return Group(band, data, band.SortedColumns.GroupByColumns.ToList(), 0, null);
        }

        RowsCollection Group(UltraGridBand band, List<UltraGridRow> data, List<UltraGridColumn> by, int level, UltraGridRow parent)
        {
            var rc = new RowsCollection(band);
            if (level >= by.Count || DisplayLayout.ViewStyleBand != ViewStyleBand.OutlookGroupBy && level == 0 && by.Count == 0)
            {
                foreach (var r in data) rc.Add(r);
                return rc;
            }
            if (level >= by.Count) { foreach (var r in data) rc.Add(r); return rc; }
            var col = by[level];
            bool expanded = band.Override.GroupByRowInitialExpansionState != GroupByRowInitialExpansionState.Collapsed
                && DisplayLayout.Override.GroupByRowInitialExpansionState != GroupByRowInitialExpansionState.Collapsed;
            foreach (var g in data.GroupBy(r => r.Cells[col].Value ?? DBNull.Value))
            {
                var gr = new UltraGridGroupByRow(band, col, g.Key, parent) { Expanded = expanded };
                gr.ChildRows = Group(band, g.ToList(), by, level + 1, gr);
                rc.Add(gr);
            }
            return rc;
        }

        UltraGridRow RowFor(UltraGridBand band, DataRow dr, UltraGridRow parent)
        {
            if (!rowCache.TryGetValue(dr, out var r)) rowCache[dr] = r = new UltraGridRow(band, dr, parent);
            // Child rows of each child band, in table order.
            var childBands = DisplayLayout.Bands.List.Where(b => b.ParentBand == band).ToList();
            if (childBands.Count > 0)
            {
                var rc = new RowsCollection(childBands[0]);
                foreach (var cb in childBands)
                    if (dr.RowState != DataRowState.Deleted && dr.RowState != DataRowState.Detached)
                        foreach (var child in dr.GetChildRows(cb.ParentRelation)) rc.Add(RowFor(cb, child, r));
                r.ChildRows = rc;
            }
            return r;
        }

        internal UltraGridRow RowOf(DataRow dr) => dr != null && rowCache.TryGetValue(dr, out var r) ? r : null;
        internal UltraGridRow NewRowOf(DataRow dr) => DisplayLayout.Bands.Count == 0 ? null : RowFor(DisplayLayout.Bands[0], dr, null);

        internal static IEnumerable<UltraGridRow> AllDataRows(RowsCollection rc)
        {
            foreach (var r in rc)
            {
                if (r.IsDataRow) yield return r;
                if (r.ChildRows != null) foreach (var c in AllDataRows(r.ChildRows)) yield return c;
            }
        }

        internal List<UltraGridRow> DataRowsOf(UltraGridBand band) => AllDataRows(Rows).Where(r => r.Band == band && !r.HiddenResolved).ToList();

        /// <summary>Computes a summary over rows.</summary>
        internal object Compute(SummarySettings s, List<UltraGridRow> list)
        {
            var rc = new RowsCollection(s.Band);
            foreach (var r in list) rc.List.Add(r);
            if (s.SummaryType == SummaryType.Custom && s.CustomSummaryCalculator != null)
            {
                s.CustomSummaryCalculator.BeginCustomSummary(s, rc);
                foreach (var r in list) s.CustomSummaryCalculator.AggregateCustomSummary(s, r);
                return s.CustomSummaryCalculator.EndCustomSummary(s, rc);
            }
            if (s.SummaryType == SummaryType.Count) return list.Count;
            if (s.SourceColumn == null) return null;
            var values = list.Select(r => r.Cells[s.SourceColumn].Value).Where(v => v != null && !(v is DBNull)).ToList();
            switch (s.SummaryType)
            {
                case SummaryType.Sum: return values.Sum(v => Convert.ToDecimal(v, CultureInfo.CurrentCulture));
                case SummaryType.Average: return values.Count == 0 ? null : values.Average(v => Convert.ToDecimal(v, CultureInfo.CurrentCulture));
                case SummaryType.Minimum: return values.Count == 0 ? null : values.Min();
                case SummaryType.Maximum: return values.Count == 0 ? null : values.Max();
                default: return null;
            }
        }

        // ---------- hooks for the display ----------
        internal virtual void LayoutChanged() { }
        internal virtual void AutoSizeColumn(UltraGridColumn c) { }
        internal virtual bool IsEditing(UltraGridCell c) => false;
        internal virtual bool IsRowSelected(UltraGridRow r) => false;
        internal virtual void SelectRow(UltraGridRow r, bool selected) { }
        internal virtual List<UltraGridRow> SelectedRowList() => new List<UltraGridRow>();
        internal virtual void ClearSelection() { }
        internal virtual void ScrollRows(RowScrollAction action) { }
        internal virtual UIElement HitTest(UIElement root, Point p) => null;
        internal virtual void OnBeforeCellUpdate(BeforeCellUpdateEventArgs e) { }
        internal virtual void OnAfterCellUpdate(UltraGridCell c) { }
        internal virtual void OnAfterRowUpdate(UltraGridRow r) { }
        internal virtual bool DeleteRows(UltraGridRow[] list, bool prompt)
        {
            foreach (var r in list) if (r.DataRow != null && r.DataRow.RowState != DataRowState.Deleted && r.DataRow.RowState != DataRowState.Detached) r.DataRow.Delete();
            DataChanged();
            return true;
        }
        UltraGridRow activeRow;
        UltraGridCell activeCell;
        public virtual UltraGridRow ActiveRow { get => activeRow; set => activeRow = value; }
        public virtual UltraGridCell ActiveCell { get => activeCell; set { activeCell = value; if (value != null) activeRow = value.Row; } }
        public bool ApplyPresetFromXml(string fileName) => ApplyPresetFromXml(fileName, true);
        /// <summary>Reads a preset file: column captions, widths and hidden flags keyed by column.</summary>
        public bool ApplyPresetFromXml(string fileName, bool applyAll)
        {
            if (!System.IO.File.Exists(fileName)) return false;
            var doc = System.Xml.Linq.XDocument.Load(fileName);
            foreach (var e in doc.Descendants("Column"))
            {
                var key = (string)e.Attribute("Key");
                foreach (var b in DisplayLayout.Bands.List.Where(b => key != null && b.Columns.Exists(key)))
                {
                    var c = b.Columns[key];
                    if (e.Attribute("Caption") != null) c.Header.Caption = (string)e.Attribute("Caption");
                    if (e.Attribute("Width") != null) c.Width = (int)e.Attribute("Width");
                    if (e.Attribute("Hidden") != null) c.Hidden = (bool)e.Attribute("Hidden");
                }
            }
            return true;
        }
    }

    /// <summary>The grid: shows band 0's rows in a DataGridView bound to the table, with child rows reachable in the model.</summary>
    public class UltraGrid : UltraGridBase
    {
        /// <summary>
        /// Only band 0's rows are drawn, as a flat DataGridView bound to the view: child bands and
        /// group-by rows exist in the model but are never shown, unlike the suite's grid, which
        /// displays child bands as an expandable hierarchy and shows group-by rows on screen.
        /// </summary>
        readonly DataGridView dgv;
        readonly Label summaryBar;
        bool layoutPending, syncing;
        // The add-row line of an AllowAddNew template: a row the bound view is adding, and whether it is being ended as typed.
        DataRowView addRow;
        bool addRowTyped;
        UltraGridRow lastActive;
        UIElement lastHover;

        public UltraGrid()
        {
            dgv = new DataGridView
            {
                Dock = DockStyle.Fill, AutoGenerateColumns = false, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect, RowHeadersWidth = 24, BackgroundColor = SystemColors.Window,
                EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2,
            };
            summaryBar = new Label { Dock = DockStyle.Bottom, AutoSize = false, Height = 0, TextAlign = ContentAlignment.MiddleLeft };
            Controls.Add(dgv);
            Controls.Add(summaryBar);
            Selected = new Selected(this);
            ActiveRowScrollRegion = new RowScrollRegion(this);
            dgv.CellFormatting += OnCellFormatting;
            dgv.CellPainting += OnCellPainting;
            dgv.CellValueChanged += OnCellCommitted;
            dgv.CellBeginEdit += (s, e) => { var c = CellAt(e.RowIndex, e.ColumnIndex); var a = new CancelEventArgs(); if (c != null && (ActivationOf(c) != UltraWinGrid.Activation.AllowEdit)) a.Cancel = true; BeforeEnterEditMode?.Invoke(this, a); e.Cancel = a.Cancel; };
            dgv.CellValidating += OnCellValidating;
            dgv.CellEndEdit += (s, e) => { var c = CellAt(e.RowIndex, e.ColumnIndex); if (c != null && !c.Column.IsBound) { c.UnboundValue = dgv[e.ColumnIndex, e.RowIndex].Value; OnAfterCellUpdate(c); } AfterExitEditMode?.Invoke(this, EventArgs.Empty); };
            dgv.CellValueChanged += (s, e) => { if (syncing || e.RowIndex < 0) return; if (addRow != null && dgv.Rows[e.RowIndex].DataBoundItem == addRow) NextAddRow(); var c = CellAt(e.RowIndex, e.ColumnIndex); if (c != null && c.Column.IsBound) AfterCellUpdate?.Invoke(this, new CellEventArgs(c)); };
            dgv.CurrentCellDirtyStateChanged += (s, e) => { var c = ActiveCell; if (c != null && dgv.IsCurrentCellDirty) CellChange?.Invoke(this, new CellEventArgs(c)); };
            dgv.CurrentCellChanged += OnCurrentCellChanged;
            dgv.CellClick += (s, e) => { var c = CellAt(e.RowIndex, e.ColumnIndex); if (c != null) ClickCell?.Invoke(this, new ClickCellEventArgs(c)); };
            dgv.CellContentClick += (s, e) => { var c = CellAt(e.RowIndex, e.ColumnIndex); if (c != null && dgv.Columns[e.ColumnIndex] is DataGridViewButtonColumn) ClickCellButton?.Invoke(this, new CellEventArgs(c)); };
            dgv.CellDoubleClick += (s, e) => { var r = RowAt(e.RowIndex); if (r != null) DoubleClickRow?.Invoke(this, new DoubleClickRowEventArgs(r)); };
            dgv.RowHeaderMouseDoubleClick += (s, e) => { var r = RowAt(e.RowIndex); if (r != null) DoubleClickRow?.Invoke(this, new DoubleClickRowEventArgs(r)); };
            dgv.SelectionChanged += (s, e) => { if (!syncing) AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs(typeof(UltraGridRow))); };
            dgv.RowValidated += (s, e) => { var r = RowAt(e.RowIndex); if (r?.DataRow != null && r.DataRow.RowState == DataRowState.Modified) AfterRowUpdate?.Invoke(this, new RowEventArgs(r)); };
            dgv.UserDeletingRow += (s, e) => { var r = RowAt(e.Row.Index); if (r != null) { e.Cancel = true; DeleteRows(new[] { r }, true); } };
            dgv.DataError += (s, e) => { var a = new CellDataErrorEventArgs(false); CellDataError?.Invoke(this, a); e.ThrowException = false; if (a.RestoreOriginalValue) dgv.CancelEdit(); };
            dgv.CellMouseEnter += (s, e) => { var c = CellAt(e.RowIndex, e.ColumnIndex); if (c == null) return; lastHover = new CellUIElement(DisplayLayout.UIElement, c); MouseEnterElement?.Invoke(this, new UIElementEventArgs(lastHover)); };
            dgv.CellMouseLeave += (s, e) => { if (lastHover != null) MouseLeaveElement?.Invoke(this, new UIElementEventArgs(lastHover)); lastHover = null; };
            dgv.ColumnHeaderMouseClick += OnHeaderClick;
            dgv.MouseDown += (s, e) => OnMouseDown(new MouseEventArgs(e.Button, e.Clicks, e.X + dgv.Left, e.Y + dgv.Top, e.Delta));
            dgv.MouseUp += (s, e) => OnMouseUp(new MouseEventArgs(e.Button, e.Clicks, e.X + dgv.Left, e.Y + dgv.Top, e.Delta));
            dgv.KeyDown += (s, e) => OnKeyDown(e);
            dgv.KeyUp += (s, e) => OnKeyUp(e);
            dgv.DoubleClick += (s, e) => OnDoubleClick(e);
        }

        public Selected Selected { get; }
        public RowScrollRegion ActiveRowScrollRegion { get; }
        /// <summary>
        /// This collection is created empty and never consulted here, so keys get the
        /// DataGridView's own handling, unlike the suite, where the key action mappings decide what
        /// each key press does in the grid.
        /// </summary>
        public GridKeyActionMappings KeyActionMappings { get; } = new GridKeyActionMappings();
        public AlphaBlendMode AlphaBlendMode { get; set; }

        public event CellEventHandler AfterCellUpdate, CellChange, ClickCellButton;
        public event BeforeCellUpdateEventHandler BeforeCellUpdate;
        public event EventHandler AfterCellActivate, AfterRowActivate, AfterExitEditMode;
        public event CancelableCellEventHandler BeforeCellActivate;
        public event RowEventHandler AfterRowInsert, AfterRowUpdate, BeforeRowActivate;
        public event AfterSelectChangeEventHandler AfterSelectChange;
        public event BeforeRowsDeletedEventHandler BeforeRowsDeleted;
        public event EventHandler AfterRowsDeleted;
        public event CellDataErrorEventHandler CellDataError;
        public event DoubleClickRowEventHandler DoubleClickRow;
        public event ClickCellEventHandler ClickCell;
        public event InitializePrintEventHandler InitializePrint;
        public event UIElementEventHandler MouseEnterElement, MouseLeaveElement;
        public event CancelEventHandler SelectionDrag, BeforeEnterEditMode;
        public event BeforeExitEditModeEventHandler BeforeExitEditMode;

        internal void RaiseInitializePrint(CancelablePrintEventArgs e) => InitializePrint?.Invoke(this, e);

        protected override void OnBound()
        {
            syncing = true;
            addRow = null;
            dgv.DataSource = null;
            dgv.Columns.Clear();
            if (BoundView != null) dgv.DataSource = BoundView;
            syncing = false;
        }

        Activation ActivationOf(UltraGridCell c)
        {
            if (c.Activation != UltraWinGrid.Activation.AllowEdit) return c.Activation;
            if (c.Row.Activation != UltraWinGrid.Activation.AllowEdit) return c.Row.Activation;
            if (c.Column.CellActivation != UltraWinGrid.Activation.AllowEdit) return c.Column.CellActivation;
            return DisplayLayout.Override.AllowUpdate == DefaultableBoolean.False || c.Band.Override.AllowUpdate == DefaultableBoolean.False ? UltraWinGrid.Activation.NoEdit : UltraWinGrid.Activation.AllowEdit;
        }

        internal override void LayoutChanged()
        {
            // The add-row line committed untyped (the current row moved off it) is dropped at once, before a save can read it.
            if (addRow != null && !addRow.IsNew && !addRowTyped && addRow.Row.RowState == DataRowState.Added) addRow.Row.Delete();
            if (layoutPending || Binding) return;
            if (!IsHandleCreated) { SyncColumns(); return; }
            layoutPending = true;
            BeginInvoke((MethodInvoker)(() => { layoutPending = false; SyncColumns(); }));
        }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); SyncColumns(); }

        // A line typed into is one of the band's rows at once, with its index, and a new line to type in follows it (the view's
        // AddNew ends the row being added). Mono's DataGridView takes the ended row for one more item: that extra line is dropped.
        void NextAddRow()
        {
            addRowTyped = true; addRow = BoundView.AddNew(); addRowTyped = false;
            while (dgv.Rows.Count > BoundView.Count) dgv.Rows.RemoveAt(dgv.Rows.Count - 1);
            _ = Rows;
        }

        void SyncColumns()
        {
            if (DisplayLayout.Bands.Count == 0) return;
            syncing = true;
            var band = DisplayLayout.Bands[0];
            var wanted = band.Columns.List;
            foreach (var dc in dgv.Columns.Cast<DataGridViewColumn>().Where(c => !wanted.Any(w => w.Key == c.Name)).ToList()) dgv.Columns.Remove(dc);
            for (int i = 0; i < wanted.Count; i++)
            {
                var col = wanted[i];
                var dc = dgv.Columns[col.Key];
                if (dc == null)
                {
                    dc = col.Style == ColumnStyle.Button || col.Style == ColumnStyle.EditButton ? new DataGridViewButtonColumn() :
                         col.IsBound && col.DataType == typeof(bool) ? new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
                    dc.Name = col.Key;
                    if (col.IsBound) dc.DataPropertyName = col.Key;
                    dgv.Columns.Add(dc);
                }
                dc.DisplayIndex = Math.Min(i, dgv.Columns.Count - 1);
                dc.HeaderText = col.Header.Caption;
                dc.Visible = !col.Hidden;
                dc.Width = Math.Max(col.Width, 5);
                dc.ReadOnly = col.CellActivation != UltraWinGrid.Activation.AllowEdit;
                dc.DefaultCellStyle.Format = col.Format ?? "";
                dc.Frozen = false;
                if (DisplayLayout.AutoFitStyle == AutoFitStyle.ResizeAllColumns) dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            }
            if (DisplayLayout.AutoFitStyle == AutoFitStyle.ExtendLastColumn)
            {
                var last = dgv.Columns.GetLastColumn(DataGridViewElementStates.Visible, DataGridViewElementStates.None);
                if (last != null) last.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            }
            dgv.ReadOnly = DisplayLayout.Override.AllowUpdate == DefaultableBoolean.False;
            dgv.RowHeadersVisible = DisplayLayout.Override.RowSelectors != DefaultableBoolean.False;
            dgv.MultiSelect = DisplayLayout.Override.SelectTypeRow != SelectType.Single;
            dgv.AllowUserToDeleteRows = DisplayLayout.Override.AllowDelete == DefaultableBoolean.True;
            // The add-row templates give a line to type a new row in (kept as the view's row being added; Mono's own
            // new-row line commits rows as it is entered). A typed line committed becomes a row and a new line follows.
            var addNew = band.Override.AllowAddNew != AllowAddNew.Default ? band.Override.AllowAddNew : DisplayLayout.Override.AllowAddNew;
            if (addRow != null && !addRow.IsNew)
            {
                addRow = null;
                ((CurrencyManager)BindingContext[BoundView]).Refresh();
            }
            if (addNew > AllowAddNew.Yes && !dgv.ReadOnly && addRow == null && IsHandleCreated && BoundView != null && BoundView.AllowNew) { addRowTyped = false; addRow = BoundView.AddNew(); }
            DisplayLayout.Appearance.ApplyTo(dgv);
            foreach (DataGridViewRow gr in dgv.Rows) ApplyRowLook(gr);
            var sums = band.Summaries.Select(s => (s.SourceColumn?.Header.Caption ?? s.Key) + ": " + s.DisplayText).ToList();
            summaryBar.Text = string.Join("    ", sums);
            summaryBar.Height = sums.Count == 0 ? 0 : 20;
            syncing = false;
        }

        void ApplyRowLook(DataGridViewRow gr)
        {
            var r = RowAt(gr.Index);
            if (r == null) return;
            gr.Visible = !r.HiddenResolved || gr.Selected;
            if (!r.Appearance.BackColor.IsEmpty) gr.DefaultCellStyle.BackColor = r.Appearance.BackColor;
            if (!r.Appearance.ForeColor.IsEmpty) gr.DefaultCellStyle.ForeColor = r.Appearance.ForeColor;
            if (r.ToolTipText != null) gr.HeaderCell.ToolTipText = r.ToolTipText;
        }

        /// <summary>A cell's text is drawn as it reads: an "&" is a character, not a mnemonic prefix.</summary>
        void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (e.RowIndex < 0 || !(e.FormattedValue is string text) || text.IndexOf('&') < 0) return;
            e.Paint(e.CellBounds, DataGridViewPaintParts.All & ~DataGridViewPaintParts.ContentForeground);
            var style = e.CellStyle;
            string align = style.Alignment.ToString();
            var flags = TextFormatFlags.NoPrefix | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine
                | (align.EndsWith("Right") ? TextFormatFlags.Right : align.EndsWith("Center") ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left);
            bool selected = (e.State & DataGridViewElementStates.Selected) != 0;
            var bounds = new Rectangle(e.CellBounds.X + style.Padding.Left + 2, e.CellBounds.Y + style.Padding.Top, e.CellBounds.Width - style.Padding.Horizontal - 4, e.CellBounds.Height - style.Padding.Vertical - 1);
            TextRenderer.DrawText(e.Graphics, text, style.Font, bounds, selected ? style.SelectionForeColor : style.ForeColor, flags);
            e.Handled = true;
        }

        void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            var c = CellAt(e.RowIndex, e.ColumnIndex);
            if (c == null) return;
            if (!c.Column.IsBound) e.Value = c.UnboundValue;
            if (c.ValueListResolved != null) { e.Value = c.ValueListResolved.GetText(c.Value); e.FormattingApplied = true; }
            if (!c.Appearance.BackColor.IsEmpty) e.CellStyle.BackColor = c.Appearance.BackColor;
            if (!c.Appearance.ForeColor.IsEmpty) e.CellStyle.ForeColor = c.Appearance.ForeColor;
            else if (!c.Column.CellAppearance.ForeColor.IsEmpty) e.CellStyle.ForeColor = c.Column.CellAppearance.ForeColor;
        }

        /// <summary>Mono commits an edited cell without raising CellParsing: a typed text that is an item's display text is stored as its value here, before AfterCellUpdate.
        /// A DropDownList column takes only an item of its list: a text that is neither an item's display text nor its value leaves the cell empty.</summary>
        void OnCellCommitted(object sender, DataGridViewCellEventArgs e)
        {
            if (syncing || !dgv.IsCurrentCellInEditMode || dgv.CurrentCellAddress != new Point(e.ColumnIndex, e.RowIndex)) return;
            var cell = dgv[e.ColumnIndex, e.RowIndex];
            var c = CellAt(e.RowIndex, e.ColumnIndex);
            var t = cell.Value as string;
            var v = t != null ? c?.ValueListResolved?.GetValue(t) : null;
            if (v != null && t != "" && c.Column.Style == ColumnStyle.DropDownList && !InList(c.ValueListResolved, t)) v = DBNull.Value;
            if (v == null || Equals(v, cell.Value)) return;
            syncing = true;
            try { cell.Value = v; } finally { syncing = false; }
        }

        static bool InList(IValueList list, string t) => list is ValueList l ? l.ValueListItems.FindByText(t) != null || l.ValueListItems.FindByValue(t) != null
            : !(list is UltraDropDownBase d) || d.FindByText(t) != null || d.FindByValue(t) != null;

        void OnCellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if (syncing || !dgv.IsCurrentCellInEditMode) return;
            var c = CellAt(e.RowIndex, e.ColumnIndex);
            if (c == null) return;
            var x = new BeforeExitEditModeEventArgs(false, false);
            BeforeExitEditMode?.Invoke(this, x);
            if (x.Cancel) { e.Cancel = true; return; }
            object nv = c.ValueListResolved != null ? c.ValueListResolved.GetValue(Convert.ToString(e.FormattedValue)) : e.FormattedValue;
            var b = new BeforeCellUpdateEventArgs(c, nv);
            BeforeCellUpdate?.Invoke(this, b);
            if (b.Cancel) { e.Cancel = true; dgv.CancelEdit(); }
        }

        void OnCurrentCellChanged(object sender, EventArgs e)
        {
            if (syncing) return;
            var r = ActiveRow;
            if (r != lastActive)
            {
                if (r != null) BeforeRowActivate?.Invoke(this, new RowEventArgs(r));
                lastActive = r;
                AfterRowActivate?.Invoke(this, EventArgs.Empty);
            }
            if (ActiveCell != null) AfterCellActivate?.Invoke(this, EventArgs.Empty);
        }

        void OnHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            var a = DisplayLayout.Override.HeaderClickAction;
            if (a != HeaderClickAction.SortSingle && a != HeaderClickAction.SortMulti && a != HeaderClickAction.Default) return;
            var band = DisplayLayout.Bands[0];
            var col = band.Columns[dgv.Columns[e.ColumnIndex].Name];
            bool desc = band.SortedColumns.Contains(col) && !col.IsGroupByColumn && dgv.SortOrder == SortOrder.Ascending;
            if (a == HeaderClickAction.SortSingle || (ModifierKeys & Keys.Control) == 0)
            {
                var groups = band.SortedColumns.GroupByColumns.ToList();
                band.SortedColumns.Clear();
                foreach (var g in groups) band.SortedColumns.Add(g, false, true);
            }
            band.SortedColumns.Add(col, desc);
        }

        UltraGridRow RowAt(int index)
        {
            if (index < 0 || index >= dgv.Rows.Count) return null;
            return dgv.Rows[index].DataBoundItem is DataRowView v ? (v.IsNew ? NewRowOf(v.Row) : RowOf(v.Row)) : null;
        }
        UltraGridCell CellAt(int row, int col)
        {
            var r = RowAt(row);
            if (r == null || col < 0) return null;
            var name = dgv.Columns[col].Name;
            return r.Band.Columns.Exists(name) ? r.Cells[name] : null;
        }
        DataGridViewRow GridRowOf(UltraGridRow r) => r?.DataRow == null ? null : dgv.Rows.Cast<DataGridViewRow>().FirstOrDefault(g => (g.DataBoundItem as DataRowView)?.Row == r.DataRow);

        public override UltraGridRow ActiveRow
        {
            get => dgv.CurrentRow == null ? null : RowAt(dgv.CurrentRow.Index);
            set
            {
                var g = GridRowOf(value);
                if (g == null) { if (value == null) dgv.CurrentCell = null; return; }
                var first = g.Cells.Cast<DataGridViewCell>().FirstOrDefault(c => c.Visible);
                // A grid with no room for a row (its tab not the active one) still takes the row: Mono's DataGridView
                // makes the cell current, then fails scrolling it into view.
                try { if (first != null) dgv.CurrentCell = first; } catch (ArgumentOutOfRangeException) when (dgv.DisplayedRowCount(false) == 0) { }
            }
        }

        public override UltraGridCell ActiveCell
        {
            get => dgv.CurrentCell == null ? null : CellAt(dgv.CurrentCell.RowIndex, dgv.CurrentCell.ColumnIndex);
            set
            {
                if (value == null) { dgv.CurrentCell = null; return; }
                var a = new CancelableCellEventArgs(value);
                BeforeCellActivate?.Invoke(this, a);
                if (a.Cancel) return;
                var g = GridRowOf(value.Row);
                var dc = dgv.Columns[value.Column.Key];
                if (g != null && dc != null && dc.Visible) dgv.CurrentCell = g.Cells[dc.Index];
            }
        }

        internal override bool IsEditing(UltraGridCell c) => dgv.IsCurrentCellInEditMode && ActiveCell == c;
        internal override bool IsRowSelected(UltraGridRow r) => GridRowOf(r)?.Selected ?? false;
        internal override void SelectRow(UltraGridRow r, bool selected) { var g = GridRowOf(r); if (g != null) g.Selected = selected; }
        internal override List<UltraGridRow> SelectedRowList() => dgv.SelectedRows.Cast<DataGridViewRow>().OrderBy(g => g.Index).Select(g => RowAt(g.Index)).Where(r => r != null).ToList();
        internal override void ClearSelection() => dgv.ClearSelection();
        internal override void AutoSizeColumn(UltraGridColumn c) { if (layoutPending || dgv.Columns[c.Key] == null) SyncColumns(); var dc = dgv.Columns[c.Key]; if (dc != null) { dc.Width = dc.GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, true); c.Width = dc.Width; } }

        internal override void ScrollRows(RowScrollAction action)
        {
            if (dgv.RowCount == 0) return;
            int i = dgv.FirstDisplayedScrollingRowIndex;
            int page = Math.Max(1, dgv.DisplayedRowCount(false));
            switch (action)
            {
                case RowScrollAction.LineUp: i--; break;
                case RowScrollAction.LineDown: i++; break;
                case RowScrollAction.PageUp: i -= page; break;
                case RowScrollAction.PageDown: i += page; break;
                case RowScrollAction.Top: i = 0; break;
                case RowScrollAction.Bottom: i = dgv.RowCount - 1; break;
            }
            dgv.FirstDisplayedScrollingRowIndex = Math.Max(0, Math.Min(dgv.RowCount - 1, i));
        }

        internal override UIElement HitTest(UIElement root, Point p)
        {
            var h = dgv.HitTest(p.X - dgv.Left, p.Y - dgv.Top);
            if (h.Type == DataGridViewHitTestType.Cell) { var c = CellAt(h.RowIndex, h.ColumnIndex); if (c != null) return new CellUIElement(root, c); }
            if (h.Type == DataGridViewHitTestType.RowHeader) { var r = RowAt(h.RowIndex); if (r != null) return new RowSelectorUIElement(root, r); }
            return root;
        }

        internal override void OnBeforeCellUpdate(BeforeCellUpdateEventArgs e) => BeforeCellUpdate?.Invoke(this, e);
        // As the suite's grid: an event is not raised again from inside its own handler (a cell set there fires no second AfterCellUpdate).
        bool inAfterCellUpdate;
        internal override void OnAfterCellUpdate(UltraGridCell c)
        {
            if (!c.Column.IsBound) dgv.InvalidateColumn(dgv.Columns[c.Column.Key]?.Index ?? 0);
            if (inAfterCellUpdate) return;
            inAfterCellUpdate = true;
            try { AfterCellUpdate?.Invoke(this, new CellEventArgs(c)); } finally { inAfterCellUpdate = false; }
        }
        internal override void OnAfterRowUpdate(UltraGridRow r) => AfterRowUpdate?.Invoke(this, new RowEventArgs(r));

        internal override bool DeleteRows(UltraGridRow[] list, bool prompt)
        {
            if (list.Length == 0) return false;
            var e = new BeforeRowsDeletedEventArgs(list, prompt);
            BeforeRowsDeleted?.Invoke(this, e);
            if (e.Cancel) return false;
            if (e.DisplayPromptMsg && MessageBox.Show(this, "You have selected " + list.Length + " row(s) for deletion.\nChoose Yes to delete the row(s) or No to exit.", "Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return false;
            base.DeleteRows(list, false);
            AfterRowsDeleted?.Invoke(this, EventArgs.Empty);
            return true;
        }
        public bool DeleteSelectedRows(bool displayPrompt) => DeleteRows(SelectedRowList().ToArray(), displayPrompt);
        public bool DeleteSelectedRows() => DeleteSelectedRows(true);

        /// <summary>Adds a new data row to band 0 and makes it active.</summary>
        public UltraGridRow AddNewRow()
        {
            if (BoundTable == null) return null;
            var dr = BoundTable.NewRow();
            BoundTable.Rows.Add(dr);
            var r = RowOf(dr) ?? Rows.FirstOrDefault(x => x.DataRow == dr);
            if (r != null) { AfterRowInsert?.Invoke(this, new RowEventArgs(r)); ActiveRow = r; }
            return r;
        }

        public bool PerformAction(UltraGridAction action)
        {
            switch (action)
            {
                case UltraGridAction.ExitEditMode: return dgv.EndEdit();
                case UltraGridAction.EnterEditMode: return dgv.BeginEdit(true);
                case UltraGridAction.CommitRow: dgv.EndEdit(); if (addRowTyped || addRow == null || dgv.CurrentRow?.DataBoundItem != addRow) BindingContext[BoundView ?? (object)new object[0]].EndCurrentEdit(); return true;
                case UltraGridAction.UndoCell: case UltraGridAction.UndoRow: return dgv.CancelEdit();
                case UltraGridAction.DeleteRows: return DeleteSelectedRows(true);
            }
            var cur = dgv.CurrentCell;
            if (cur == null) return false;
            int row = cur.RowIndex, col = cur.ColumnIndex;
            var visible = dgv.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).OrderBy(c => c.DisplayIndex).Select(c => c.Index).ToList();
            int vi = visible.IndexOf(col);
            switch (action)
            {
                case UltraGridAction.AboveCell: case UltraGridAction.AboveRow: case UltraGridAction.PrevRow: row--; break;
                case UltraGridAction.BelowCell: case UltraGridAction.BelowRow: case UltraGridAction.NextRow: row++; break;
                case UltraGridAction.NextCell: case UltraGridAction.NextCellByTab: if (vi + 1 < visible.Count) col = visible[vi + 1]; else { row++; col = visible[0]; } break;
                case UltraGridAction.PrevCell: case UltraGridAction.PrevCellByTab: if (vi > 0) col = visible[vi - 1]; else { row--; col = visible[visible.Count - 1]; } break;
                case UltraGridAction.FirstRowInGrid: row = 0; break;
                case UltraGridAction.LastRowInGrid: row = dgv.RowCount - 1; break;
            }
            if (row < 0 || row >= dgv.RowCount) return false;
            dgv.CurrentCell = dgv[col, row];
            return true;
        }

        internal DataGridView View => dgv;
        public void Print() { using (var d = new UltraGridPrintDocument { Grid = this }) d.Print(); }
    }

    /// <summary>Base of the list-style grids (combo and drop-down): value and display members over the rows.</summary>
    public class UltraDropDownBase : UltraGridBase, IValueList
    {
        UltraGridRow selectedRow;
        public string ValueMember { get; set; } = "";
        public string DisplayMember { get; set; } = "";
        public int DropDownWidth { get; set; }
        public int MaxDropDownItems { get; set; } = 8;
        public event CancelEventHandler BeforeDropDown;
        public event RowSelectedEventHandler RowSelected;
        protected void OnBeforeDropDown(CancelEventArgs e) => BeforeDropDown?.Invoke(this, e);

        public virtual UltraGridRow SelectedRow
        {
            get => selectedRow;
            set { if (selectedRow == value) return; selectedRow = value; ActiveRow = value; RowSelected?.Invoke(this, new RowSelectedEventArgs(value)); OnSelectedRowChanged(); }
        }
        protected virtual void OnSelectedRowChanged() { }

        internal string MemberOf(string member) => !string.IsNullOrEmpty(member) ? member : DisplayLayout.Bands.Count > 0 && DisplayLayout.Bands[0].Columns.Count > 0 ? DisplayLayout.Bands[0].Columns[0].Key : null;
        internal object ValueOf(UltraGridRow r) => r == null ? null : MemberOf(ValueMember) is string m && r.HasCell(m) ? r.Cells[m].Value : null;
        internal string DisplayOf(UltraGridRow r) => r == null ? "" : MemberOf(DisplayMember) is string m && r.HasCell(m) ? r.Cells[m].Text : "";
        internal UltraGridRow FindByValue(object v) => AllDataRows(Rows).FirstOrDefault(r => ValueListItemsCollection.ValuesEqual(ValueOf(r), v));
        internal UltraGridRow FindByText(string t) => AllDataRows(Rows).FirstOrDefault(r => string.Equals(DisplayOf(r), t, StringComparison.CurrentCultureIgnoreCase));

        public string GetText(object dataValue) { var r = FindByValue(dataValue); return r != null ? DisplayOf(r) : Convert.ToString(dataValue is DBNull ? null : dataValue); }
        public object GetValue(string text) { var r = FindByText(text); return r != null ? ValueOf(r) : text; }
    }

    /// <summary>A list used as a grid column's value list; not shown on its own.</summary>
    public partial class UltraDropDown : UltraDropDownBase
    {
        public UltraDropDown() { Visible = false; }
        public override string Text { get => DisplayOf(SelectedRow); set => SelectedRow = FindByText(value); }
    }

    /// <summary>A combo box whose list is the bound rows; Value is the ValueMember of the selected row.</summary>
    public class UltraCombo : UltraDropDownBase
    {
        /// <summary>
        /// The list is a plain ComboBox that shows one display text per row, unlike the suite's
        /// combo, whose drop-down is a multi-column grid of the bound rows.
        /// </summary>
        readonly ComboBox box = new ComboBox { Dock = DockStyle.Fill, DropDownStyle = ComboBoxStyle.DropDown };
        bool filling;
        public UltraCombo()
        {
            Controls.Add(box);
            Height = box.PreferredHeight;
            box.SelectedIndexChanged += (s, e) => { if (!filling && box.SelectedIndex >= 0) SelectedRow = (UltraGridRow)((Item)box.SelectedItem).Row; };
            box.TextChanged += (s, e) => { if (!filling) { base.OnTextChanged(e); if (box.SelectedIndex < 0) ValueChanged?.Invoke(this, e); } };
            box.DropDown += (s, e) => { var a = new CancelEventArgs(); OnBeforeDropDown(a); if (a.Cancel) BeginInvoke((MethodInvoker)(() => box.DroppedDown = false)); };
            box.DropDownClosed += (s, e) => AfterCloseUp?.Invoke(this, new DropDownEventArgs(false));
            box.Validating += (s, e) =>
            {
                if (!LimitToList || box.Text == "" || FindByText(box.Text) != null) return;
                var a = new UltraWinEditors.ValidationErrorEventArgs(box.Text);
                ItemNotInList?.Invoke(this, a);
                e.Cancel = a.RetainFocus;
            };
            box.KeyDown += (s, e) => OnKeyDown(e);
            box.Enter += (s, e) => OnEnter(e);
            box.Leave += (s, e) => OnLeave(e);
        }

        sealed class Item { public object Row; public string Text; public override string ToString() => Text; }

        /// <summary>
        /// AutoEdit, CharacterCasing, DisplayStyle, EditAreaDisplayStyle and AutoCompleteMode are
        /// only stored in this stub and change nothing in the box, whereas in the suite they drive
        /// auto-completion of typed text, letter casing and how the edit area is drawn.
        /// </summary>
        public bool AutoEdit { get; set; } = true;
        public bool LimitToList { get; set; }
        public CharacterCasing CharacterCasing { get; set; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public EditAreaDisplayStyle EditAreaDisplayStyle { get; set; }
        public Infragistics.Win.AutoCompleteMode AutoCompleteMode { get; set; }
        public int MaxLength { get => box.MaxLength; set => box.MaxLength = value; }
        /// <summary>
        /// The buttons added to this collection are never drawn or clicked in this stub, unlike the
        /// suite, which shows editor buttons at the right of the edit area.
        /// </summary>
        public UltraWinEditors.EditorButtonsCollection ButtonsRight { get; } = new UltraWinEditors.EditorButtonsCollection();
        public UltraComboStyle DropDownStyle { get => box.DropDownStyle == ComboBoxStyle.DropDownList ? UltraComboStyle.DropDownList : UltraComboStyle.DropDown; set => box.DropDownStyle = value == UltraComboStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        /// <summary>
        /// AutoSize is only stored here and has no effect; the height is taken once from the box in
        /// the constructor.
        /// </summary>
        public new bool AutoSize { get; set; }
        public event EventHandler ValueChanged;
        public event DropDownEventHandler AfterCloseUp;
        public event UltraWinEditors.ValidationErrorEventHandler ItemNotInList;
        public bool IsItemInList() => FindByText(box.Text) != null;
        public bool IsDroppedDown { get => box.DroppedDown; set => box.DroppedDown = value; }

        internal override void LayoutChanged()
        {
            filling = true;
            var sel = SelectedRow;
            box.Items.Clear();
            foreach (var r in AllDataRows(Rows).Where(r => r.Band.Index == 0 && !r.HiddenResolved)) box.Items.Add(new Item { Row = r, Text = DisplayOf(r) });
            box.MaxDropDownItems = Math.Max(1, MaxDropDownItems);
            if (DropDownWidth > 0) box.DropDownWidth = DropDownWidth;
            if (sel != null) box.SelectedIndex = box.Items.Cast<Item>().ToList().FindIndex(i => i.Row == sel);
            filling = false;
        }

        protected override void OnSelectedRowChanged()
        {
            filling = true;
            var sel = SelectedRow;
            box.SelectedIndex = sel == null ? -1 : box.Items.Cast<Item>().ToList().FindIndex(i => i.Row == sel);
            if (sel == null && box.DropDownStyle != ComboBoxStyle.DropDownList) box.Text = "";
            filling = false;
            ValueChanged?.Invoke(this, EventArgs.Empty);
        }

        public object Value
        {
            get => SelectedRow != null ? ValueOf(SelectedRow) : (box.Text == "" ? null : (object)box.Text);
            set
            {
                var r = value == null || value is DBNull ? null : FindByValue(value);
                if (r == null && value != null && !(value is DBNull) && box.DropDownStyle != ComboBoxStyle.DropDownList) { SelectedRow = null; filling = true; box.Text = Convert.ToString(value); filling = false; ValueChanged?.Invoke(this, EventArgs.Empty); }
                else SelectedRow = r;
            }
        }

        public override string Text
        {
            get => box.Text;
            set
            {
                var r = FindByText(value);
                if (r != null) SelectedRow = r;
                else { SelectedRow = null; filling = true; box.Text = value ?? ""; filling = false; }
            }
        }
    }
}
