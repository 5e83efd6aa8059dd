// Stand-in for the Infragistics WinForms suite: Infragistics.Win.UltraWinGrid (grid over a bound DataTable, shown through a DataGridView).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>
    /// Imitates the UltraWinGrid object model over ADO.NET data. A layout holds bands built from
    /// DataTables and DataRelations, and each band has its own columns, sort keys, summaries and
    /// column filters. Rows wrap DataRows, and their cells read and write the bound DataRow column,
    /// or for an unbound column a value the cell keeps itself. Many members only store what they
    /// are given. Changes to columns, captions, summaries, sorting and filters call back into the
    /// owning UltraGridBase through LayoutChanged or DataChanged. Selection, activation, editing,
    /// deletion, scrolling and summary values are handed to that grid.
    /// </summary>
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum AllowAddNew { Default, No, Yes, TemplateOnBottom, TemplateOnTop, FixedAddRowOnBottom, FixedAddRowOnTop }
    public enum AllowColMoving { Default, NotAllowed, WithinBand, WithinGroup }
    public enum AllowColSizing { Default, None, Free, Synchronized }
    public enum AllowColSwapping { Default, NotAllowed, WithinBand, WithinGroup }
    public enum AllowRowSummaries { Default, False, True, BasedOnDataType, SingleSummary, SingleSummaryBasedOnDataType }
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum CellClickAction { Default, Edit, RowSelect, CellSelect, EditAndSelectText }
    public enum ChildRow { First, Last }
    public enum ColumnAutoSizeMode { Default, None, VisibleRows, SiblingRowsOnly, AllRowsInBand }
    public enum ColumnStyle { Default, Edit, EditButton, CheckBox, DropDown, DropDownList, DropDownValidate, Button, DropDownCalendar, Date, DateTime, Time, Currency, Double, Integer, URL, FormattedText }
    public enum EditAreaDisplayStyle { Default, DisplayText, DisplayTextAndPicture }
    public enum FilterClearButtonLocation { Default, Row, Cell, RowAndCell, Hidden }
    public enum FilterComparisionOperator { Equals, NotEquals, LessThan, LessThanOrEqualTo, GreaterThan, GreaterThanOrEqualTo, Like, Match, NotLike, DoesNotMatch, StartsWith, Contains, EndsWith, Custom }
    public enum FilterLogicalOperator { And, Or }
    public enum FilterUIType { Default, HeaderIcons, FilterRow }
    public enum FixedHeaderIndicator { Default, Button, None }
    public enum GroupByRowInitialExpansionState { Default, Collapsed, Expanded }
    public enum GroupBySummaryDisplayStyle { Default, Text, SummaryCells, SummaryCellsAlwaysBelowDescription }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti, ExternalSortSingle, ExternalSortMulti }
    public enum HeaderPlacement { Default, RepeatOnBreak, FixedOnTop, OncePerRowIsland, OncePerGroupedRowIsland }
    public enum MergedCellStyle { Default, Never, Always, OnlyWhenSorted }
    public enum NewColumnLoadStyle { Show, Hide }
    public enum PerformAutoSizeType { None, VisibleRows, AllRowsInBand }
    public enum RowScrollAction { LineUp, LineDown, PageUp, PageDown, Top, Bottom }
    public enum RowSizing { Default, Fixed, Free, Sychronized, AutoFixed, AutoFree }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum ScrollStyle { Default, Deferred, Immediate }
    public enum SelectType { Default, None, Single, Extended, SingleAutoDrag, ExtendedAutoDrag }
    public enum SiblingRow { First, Last, Next, Previous }
    public enum SpecialRowSeparator { Default, None, FilterRow, TemplateAddRow, FixedRows, SummaryRow, All }
    [Flags] public enum SummaryDisplayAreas { Default = 0, None = 1, TopFixed = 2, Top = 4, BottomFixed = 8, Bottom = 16, GroupByRowsFooter = 32, InGroupByRows = 64, HideDataRowFooters = 128, RootRowsFootersOnly = 256 }
    public enum SummaryPosition { Left, Center, Right, UseSummaryPositionColumn }
    public enum SummaryType { Average, Count, Formula, Maximum, Minimum, Sum, Custom }
    public enum UltraComboStyle { DropDown, DropDownList }
    public enum UltraGridAction { AboveCell, BelowCell, BelowRow, AboveRow, CommitRow, ExitEditMode, EnterEditMode, NextCell, PrevCell, NextCellByTab, PrevCellByTab, NextRow, PrevRow, FirstRowInGrid, LastRowInGrid, DeleteRows, UndoCell, UndoRow }
    [Flags] public enum UltraGridState { None = 0, Row = 1, Cell = 2, InEdit = 4, IsDroppedDown = 8, CellMultiline = 16, RowFirst = 32, RowLast = 64, AddRow = 128, GroupByRow = 256 }
    public enum UpdateMode { Default, OnRowChange, OnCellChange, OnUpdate, OnRowChangeOrLostFocus, OnCellChangeOrLostFocus }
    public enum ViewStyle { MultiBand, SingleBand }
    public enum ViewStyleBand { Vertical, Horizontal, OutlookGroupBy }

    // ---------- events ----------
    public class InitializeLayoutEventArgs : EventArgs { public InitializeLayoutEventArgs(UltraGridLayout layout) { Layout = layout; } public UltraGridLayout Layout { get; } }
    public delegate void InitializeLayoutEventHandler(object sender, InitializeLayoutEventArgs e);
    public class InitializeRowEventArgs : EventArgs { public InitializeRowEventArgs(UltraGridRow row, bool reInitialize) { Row = row; ReInitialize = reInitialize; } public UltraGridRow Row { get; } public bool ReInitialize { get; } }
    public delegate void InitializeRowEventHandler(object sender, InitializeRowEventArgs e);
    public class RowEventArgs : EventArgs { public RowEventArgs(UltraGridRow row) { Row = row; } public UltraGridRow Row { get; } }
    public delegate void RowEventHandler(object sender, RowEventArgs e);
    public class CancelableRowEventArgs : CancelEventArgs { public CancelableRowEventArgs(UltraGridRow row) { Row = row; } public UltraGridRow Row { get; } }
    public delegate void CancelableRowEventHandler(object sender, CancelableRowEventArgs e);
    public class DoubleClickRowEventArgs : EventArgs { public DoubleClickRowEventArgs(UltraGridRow row) { Row = row; } public UltraGridRow Row { get; } }
    public delegate void DoubleClickRowEventHandler(object sender, DoubleClickRowEventArgs e);
    public class CellEventArgs : EventArgs { public CellEventArgs(UltraGridCell cell) { Cell = cell; } public UltraGridCell Cell { get; } }
    public delegate void CellEventHandler(object sender, CellEventArgs e);
    public class ClickCellEventArgs : CellEventArgs { public ClickCellEventArgs(UltraGridCell cell) : base(cell) { } }
    public delegate void ClickCellEventHandler(object sender, ClickCellEventArgs e);
    public class CancelableCellEventArgs : CancelEventArgs { public CancelableCellEventArgs(UltraGridCell cell) { Cell = cell; } public UltraGridCell Cell { get; } }
    public delegate void CancelableCellEventHandler(object sender, CancelableCellEventArgs e);
    public class BeforeCellUpdateEventArgs : CancelableCellEventArgs { public BeforeCellUpdateEventArgs(UltraGridCell cell, object newValue) : base(cell) { NewValue = newValue; } public object NewValue { get; } }
    public delegate void BeforeCellUpdateEventHandler(object sender, BeforeCellUpdateEventArgs e);
    public class BeforeExitEditModeEventArgs : CancelEventArgs { public BeforeExitEditModeEventArgs(bool forceExit, bool cancellingEditOperation) { ForceExit = forceExit; CancellingEditOperation = cancellingEditOperation; } public bool ForceExit { get; } public bool CancellingEditOperation { get; } }
    public delegate void BeforeExitEditModeEventHandler(object sender, BeforeExitEditModeEventArgs e);
    public class CellDataErrorEventArgs : EventArgs { public CellDataErrorEventArgs(bool forceExit) { ForceExit = forceExit; } public bool ForceExit { get; } public bool RaiseErrorEvent { get; set; } = true; public bool RestoreOriginalValue { get; set; } = true; public bool StayInEditMode { get; set; } }
    public delegate void CellDataErrorEventHandler(object sender, CellDataErrorEventArgs e);
    public class BeforeRowsDeletedEventArgs : CancelEventArgs { public BeforeRowsDeletedEventArgs(UltraGridRow[] rows, bool displayPromptMsg) { Rows = rows; DisplayPromptMsg = displayPromptMsg; } public UltraGridRow[] Rows { get; } public bool DisplayPromptMsg { get; set; } }
    public delegate void BeforeRowsDeletedEventHandler(object sender, BeforeRowsDeletedEventArgs e);
    public class AfterSelectChangeEventArgs : EventArgs { public AfterSelectChangeEventArgs(Type type) { Type = type; } public Type Type { get; } }
    public delegate void AfterSelectChangeEventHandler(object sender, AfterSelectChangeEventArgs e);
    public class RowSelectedEventArgs : EventArgs { public RowSelectedEventArgs(UltraGridRow row) { Row = row; } public UltraGridRow Row { get; } }
    public delegate void RowSelectedEventHandler(object sender, RowSelectedEventArgs e);
    public class DropDownEventArgs : EventArgs { public DropDownEventArgs(bool byMouse) { ByMouse = byMouse; } public bool ByMouse { get; } }
    public delegate void DropDownEventHandler(object sender, DropDownEventArgs e);
    public class LogicalPageLayoutInfo { public string PageHeader { get; set; } = ""; public string PageFooter { get; set; } = ""; public int FitWidthToPages { get; set; } }
    public class CancelablePrintEventArgs : CancelEventArgs
    {
        public CancelablePrintEventArgs(System.Drawing.Printing.PrintDocument document, LogicalPageLayoutInfo info) { PrintDocument = document; DefaultLogicalPageLayoutInfo = info; }
        public System.Drawing.Printing.PrintDocument PrintDocument { get; }
        public LogicalPageLayoutInfo DefaultLogicalPageLayoutInfo { get; }
    }
    public delegate void InitializePrintEventHandler(object sender, CancelablePrintEventArgs e);

    public interface IFilterUIProvider { }
    public interface ICustomSummaryCalculator
    {
        void BeginCustomSummary(SummarySettings summarySettings, RowsCollection rows);
        void AggregateCustomSummary(SummarySettings summarySettings, UltraGridRow row);
        object EndCustomSummary(SummarySettings summarySettings, RowsCollection rows);
    }

    // ---------- layout ----------
    public class RowSelectorImageInfo { public Image ActiveRowImage { get; set; } public Image AddNewRowImage { get; set; } }
    public class GroupByBox
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance BandLabelAppearance { get; set; } = new Appearance();
        public Appearance PromptAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool Hidden { get; set; }
        public string Prompt { get; set; }
    }
    public class AddNewBox { public bool Hidden { get; set; } = true; public string Prompt { get; set; } public Appearance Appearance { get; set; } = new Appearance(); public UIElementBorderStyle BorderStyle { get; set; } }

    public class UltraGridOverride
    {
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance ActiveRowAppearance { get; set; } = new Appearance();
        public Appearance AddRowAppearance { get; set; } = new Appearance();
        public Appearance CardAreaAppearance { get; set; } = new Appearance();
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance GroupByColumnHeaderAppearance { get; set; } = new Appearance();
        public Appearance GroupByRowAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance HotTrackHeaderAppearance { get; set; } = new Appearance();
        public Appearance RowAppearance { get; set; } = new Appearance();
        public Appearance RowPreviewAppearance { get; set; } = new Appearance();
        public Appearance RowSelectorAppearance { get; set; } = new Appearance();
        public Appearance SelectedRowAppearance { get; set; } = new Appearance();
        public Appearance SpecialRowSeparatorAppearance { get; set; } = new Appearance();
        public Appearance SummaryFooterAppearance { get; set; } = new Appearance();
        public Appearance SummaryValueAppearance { get; set; } = new Appearance();
        public Appearance TemplateAddRowAppearance { get; set; } = new Appearance();
        public Appearance TemplateAddRowPromptAppearance { get; set; } = new Appearance();
        public DefaultableBoolean ActiveAppearancesEnabled { get; set; }
        public DefaultableBoolean SelectedAppearancesEnabled { get; set; }
        public AllowAddNew AllowAddNew { get; set; }
        public AllowColMoving AllowColMoving { get; set; }
        public AllowColSizing AllowColSizing { get; set; }
        public AllowColSwapping AllowColSwapping { get; set; }
        public DefaultableBoolean AllowDelete { get; set; }
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public AllowRowSummaries AllowRowSummaries { get; set; }
        public DefaultableBoolean AllowUpdate { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public UIElementBorderStyle BorderStyleRowSelector { get; set; }
        public UIElementButtonStyle ButtonStyle { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public DefaultableBoolean CellMultiLine { get; set; }
        public int CellPadding { get; set; }
        public ColumnAutoSizeMode ColumnAutoSizeMode { get; set; }
        public FilterClearButtonLocation FilterClearButtonLocation { get; set; }
        public IFilterUIProvider FilterUIProvider { get; set; }
        public FilterUIType FilterUIType { get; set; }
        public FixedHeaderIndicator FixedHeaderIndicator { get; set; }
        public GroupByRowInitialExpansionState GroupByRowInitialExpansionState { get; set; }
        public GroupBySummaryDisplayStyle GroupBySummaryDisplayStyle { get; set; }
        public HeaderClickAction HeaderClickAction { get; set; }
        public HeaderPlacement HeaderPlacement { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public HeaderStyle RowSelectorStyle { get; set; }
        public int RowSelectorWidth { get; set; }
        public DefaultableBoolean RowSelectors { get; set; }
        public RowSizing RowSizing { get; set; }
        public SelectType SelectTypeCell { get; set; }
        public SelectType SelectTypeCol { get; set; }
        public SelectType SelectTypeGroupByRow { get; set; }
        public SelectType SelectTypeRow { get; set; }
        public SpecialRowSeparator SpecialRowSeparator { get; set; }
        public int SpecialRowSeparatorHeight { get; set; }
        public DefaultableBoolean SummaryFooterCaptionVisible { get; set; }
        public string TemplateAddRowPrompt { get; set; }
        public DefaultableBoolean WrapHeaderText { get; set; }
    }

    public class UltraGridUIElement : UIElement
    {
        readonly UltraGridBase grid;
        internal UltraGridUIElement(UltraGridBase grid) : base(null) { this.grid = grid; }
        public override UIElement ElementFromPoint(Point point) => grid.HitTest(this, point);
    }
    public class RowSelectorUIElement : UIElement
    {
        internal RowSelectorUIElement(UIElement parent, UltraGridRow row) : base(parent, row) { Row = row; }
        public UltraGridRow Row { get; }
    }
    public class CellUIElement : UIElement
    {
        internal CellUIElement(UIElement parent, UltraGridCell cell) : base(parent, cell, cell.Row, cell.Column) { Cell = cell; }
        public UltraGridCell Cell { get; }
        public UltraGridColumn Column => Cell.Column;
        public UltraGridRow Row => Cell.Row;
    }

    public class UltraGridLayout
    {
        internal UltraGridLayout(UltraGridBase grid) { Grid = grid; UIElement = new UltraGridUIElement(grid); Bands = new BandsCollection(this); }
        public UltraGridBase Grid { get; }
        public BandsCollection Bands { get; internal set; }
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        public Appearance Appearance { get; set; } = new Appearance();
        public AutoFitStyle AutoFitStyle { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean CaptionVisible { get; set; }
        public DefaultableBoolean ColumnChooserEnabled { get; set; }
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public AddNewBox AddNewBox { get; } = new AddNewBox();
        public int InterBandSpacing { get; set; }
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public NewColumnLoadStyle NewColumnLoadStyle { get; set; }
        public Color RowConnectorColor { get; set; }
        public RowSelectorImageInfo RowSelectorImages { get; } = new RowSelectorImageInfo();
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public UltraGridUIElement UIElement { get; }
        public bool UseFixedHeaders { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }
        public RowsCollection Rows => Grid.Rows;
    }

    public class BandEnumerator : IEnumerator
    {
        readonly IList<UltraGridBand> list; int pos = -1;
        internal BandEnumerator(IList<UltraGridBand> list) { this.list = list; }
        public UltraGridBand Current => list[pos];
        object IEnumerator.Current => Current;
        public bool MoveNext() => ++pos < list.Count;
        public void Reset() { pos = -1; }
    }
    public class BandsCollection : IEnumerable
    {
        internal readonly List<UltraGridBand> List = new List<UltraGridBand>();
        readonly UltraGridLayout layout;
        UltraGridBand unbound;
        internal BandsCollection(UltraGridLayout layout = null) { this.layout = layout; }
        public int Count => List.Count;
        // A grid always has its first band, also before data is bound.
        public UltraGridBand this[int index] => index == 0 && List.Count == 0 ? unbound ?? (unbound = new UltraGridBand(layout, null, null, 0)) : List[index];
        public UltraGridBand this[string key] => List.First(b => string.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase));
        public bool Exists(string key) => List.Any(b => string.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase));
        public BandEnumerator GetEnumerator() => new BandEnumerator(List);
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class ColumnHeader
    {
        string caption;
        internal UltraGridColumn Column;
        public string Caption { get => caption ?? Column?.Key; set { caption = value; Column?.Changed(); } }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool Fixed { get; set; }
        /// <summary>
        /// In this stub the value is only stored: setting it neither calls Changed nor reorders
        /// anything. In UltraWinGrid, changing a header's VisiblePosition moves its column to that
        /// place among the displayed columns.
        /// </summary>
        public int VisiblePosition { get; set; }
    }

    public class UltraGridColumn : SubObjectBase
    {
        bool hidden;
        int width = 100;
        string format;
        Activation activation;
        internal UltraGridColumn(UltraGridBand band, string key, DataColumn dataColumn) { Band = band; Key = key; DataColumn = dataColumn; Header = new ColumnHeader { Column = this }; }
        internal readonly DataColumn DataColumn;
        internal void Changed() => Band?.Layout?.Grid?.LayoutChanged();
        public UltraGridBand Band { get; }
        public bool IsBound => DataColumn != null;
        public int Index => Band.Columns.IndexOf(this);
        public Type DataType => DataColumn?.DataType ?? typeof(object);
        public ColumnHeader Header { get; }
        public bool Hidden { get => hidden; set { hidden = value; Changed(); } }
        public int Width { get => width; set { width = value; Changed(); } }
        public string Format { get => format; set { format = value; Changed(); } }
        public Activation CellActivation { get => activation; set { activation = value; Changed(); } }
        public IValueList ValueList { get; set; }
        public ButtonDisplayStyle ButtonDisplayStyle { get; set; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public DefaultableBoolean CellMultiLine { get; set; }
        public Control EditorControl { get; set; }
        public EmbeddableEditorBase Editor { get; set; }
        public string Formula { get; set; }
        public int MaxLength { get; set; }
        public MergedCellStyle MergedCellStyle { get; set; }
        public ColumnStyle Style { get; set; }
        public bool IsGroupByColumn => Band.SortedColumns.IsGroupBy(this);
        /// <summary>
        /// The size type is ignored here, and the grid's AutoSizeColumn decides what is measured.
        /// In UltraWinGrid the argument chooses whether only the visible rows or all rows in the
        /// band are measured.
        /// </summary>
        public void PerformAutoResize(PerformAutoSizeType type) { Band?.Layout?.Grid?.AutoSizeColumn(this); }
        public void PerformAutoResize() => PerformAutoResize(PerformAutoSizeType.VisibleRows);

        /// <summary>The text a value shows in this column: value list text, else the value formatted.</summary>
        internal string TextOf(object value)
        {
            if (value == null || value is DBNull) return "";
            if (ValueList != null) return ValueList.GetText(value);
            if (!string.IsNullOrEmpty(format) && value is IFormattable f) return f.ToString(format, CultureInfo.CurrentCulture);
            if (value is DateTime d && (Style == ColumnStyle.Date || d.TimeOfDay == TimeSpan.Zero)) return d.ToShortDateString();
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }
    }

    public class ColumnEnumerator : IEnumerator
    {
        readonly IList<UltraGridColumn> list; int pos = -1;
        internal ColumnEnumerator(IList<UltraGridColumn> list) { this.list = list; }
        public UltraGridColumn Current => list[pos];
        object IEnumerator.Current => Current;
        public bool MoveNext() => ++pos < list.Count;
        public void Reset() { pos = -1; }
    }

    public class ColumnsCollection : IEnumerable
    {
        readonly UltraGridBand band;
        internal readonly List<UltraGridColumn> List = new List<UltraGridColumn>();
        internal ColumnsCollection(UltraGridBand band) { this.band = band; }
        public int Count => List.Count;
        public UltraGridColumn this[int index] => List[index];
        public UltraGridColumn this[string key] { get { int i = IndexOf(key); if (i < 0) throw new ArgumentException("Key not found: " + key); return List[i]; } }
        public int IndexOf(string key) => List.FindIndex(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
        public int IndexOf(UltraGridColumn column) => List.IndexOf(column);
        public bool Exists(string key) => IndexOf(key) >= 0;
        /// <summary>Adds an unbound column; its cell values are kept by the grid.</summary>
        public UltraGridColumn Add(string key) => Insert(List.Count, key);
        public UltraGridColumn Add(string key, string caption) { var c = Add(key); c.Header.Caption = caption; return c; }
        public UltraGridColumn Insert(int index, string key)
        {
            if (Exists(key)) throw new ArgumentException("Column exists: " + key);
            var c = new UltraGridColumn(band, key, null);
            List.Insert(Math.Min(index, List.Count), c);
            c.Changed();
            return c;
        }
        public void ClearUnbound() { List.RemoveAll(c => !c.IsBound); band.Layout?.Grid?.LayoutChanged(); }
        public ColumnEnumerator GetEnumerator() => new ColumnEnumerator(List);
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class SortedColumnsCollection : IEnumerable<UltraGridColumn>
    {
        readonly UltraGridBand band;
        readonly List<(UltraGridColumn col, bool desc, bool groupBy)> list = new List<(UltraGridColumn, bool, bool)>();
        internal SortedColumnsCollection(UltraGridBand band) { this.band = band; }
        public int Count => list.Count;
        public UltraGridColumn this[int index] => list[index].col;
        public UltraGridColumn Add(string key, bool descending) => Add(band.Columns[key], descending, false);
        public UltraGridColumn Add(string key, bool descending, bool groupBy) => Add(band.Columns[key], descending, groupBy);
        public UltraGridColumn Add(UltraGridColumn column, bool descending) => Add(column, descending, false);
        public UltraGridColumn Add(UltraGridColumn column, bool descending, bool groupBy)
        {
            list.RemoveAll(x => x.col == column);
            // Group-by columns sort ahead of the others, as the rows are grouped by them first.
            int at = groupBy ? list.Count(x => x.groupBy) : list.Count;
            list.Insert(at, (column, descending, groupBy));
            band.Layout?.Grid?.DataChanged();
            return column;
        }
        public void Clear() { list.Clear(); band.Layout?.Grid?.DataChanged(); }
        internal bool IsGroupBy(UltraGridColumn c) => list.Any(x => x.col == c && x.groupBy);
        internal IEnumerable<UltraGridColumn> GroupByColumns => list.Where(x => x.groupBy).Select(x => x.col);
        internal string SortExpression(Func<UltraGridColumn, bool> bound) =>
            string.Join(", ", list.Where(x => bound(x.col)).Select(x => "[" + x.col.Key.Replace("]", "\\]") + "]" + (x.desc ? " DESC" : " ASC")));
        public IEnumerator<UltraGridColumn> GetEnumerator() => list.Select(x => x.col).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class SummarySettings : SubObjectBase
    {
        internal SummarySettings(UltraGridBand band) { Band = band; }
        public UltraGridBand Band { get; }
        public SummaryType SummaryType { get; set; }
        public UltraGridColumn SourceColumn { get; set; }
        public SummaryPosition SummaryPosition { get; set; }
        public UltraGridColumn SummaryPositionColumn { get; set; }
        public SummaryDisplayAreas SummaryDisplayArea { get; set; }
        public string DisplayFormat { get; set; } = "{0}";
        public string Formula { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public ICustomSummaryCalculator CustomSummaryCalculator { get; set; }

        /// <summary>The summary computed over the band's data rows.</summary>
        public object Value => Band.Layout?.Grid?.Compute(this, Band.Layout.Grid.DataRowsOf(Band));
        public string DisplayText => string.Format(CultureInfo.CurrentCulture, DisplayFormat ?? "{0}", Value);
    }

    public class SummarySettingsCollection : KeyedList<SummarySettings>
    {
        readonly UltraGridBand band;
        internal SummarySettingsCollection(UltraGridBand band) { this.band = band; Changed += (s, e) => band.Layout?.Grid?.LayoutChanged(); }
        public new SummarySettings this[int index] => base[index];
        public new SummarySettings this[string key] => base[key];
        public SummarySettings GetItem(int index) => base[index];
        public SummarySettings Add(SummaryType type, UltraGridColumn column) => Add(null, type, null, column, SummaryPosition.UseSummaryPositionColumn, column);
        public SummarySettings Add(SummaryType type, UltraGridColumn column, SummaryPosition position) => Add(null, type, null, column, position, column);
        public SummarySettings Add(string key, SummaryType type, UltraGridColumn column) => Add(key, type, null, column, SummaryPosition.UseSummaryPositionColumn, column);
        public SummarySettings Add(string key, SummaryType type, UltraGridColumn column, SummaryPosition position) => Add(key, type, null, column, position, column);
        public SummarySettings Add(string key, SummaryType type, ICustomSummaryCalculator calculator, UltraGridColumn column, SummaryPosition position, UltraGridColumn positionColumn)
        {
            var s = new SummarySettings(band) { Key = key ?? "Summary" + Count, SummaryType = type, CustomSummaryCalculator = calculator, SourceColumn = column, SummaryPosition = position, SummaryPositionColumn = positionColumn };
            Add(s);
            return s;
        }
    }

    public class FilterCondition
    {
        public FilterCondition(UltraGridColumn column, FilterComparisionOperator comparisionOperator, object compareValue) { Column = column; ComparisionOperator = comparisionOperator; CompareValue = compareValue; }
        public FilterCondition(FilterComparisionOperator comparisionOperator, object compareValue) : this(null, comparisionOperator, compareValue) { }
        public UltraGridColumn Column { get; internal set; }
        public FilterComparisionOperator ComparisionOperator { get; }
        public object CompareValue { get; }
        internal bool Matches(object value)
        {
            string a = Convert.ToString(value is DBNull ? null : value, CultureInfo.CurrentCulture) ?? "", b = Convert.ToString(CompareValue, CultureInfo.CurrentCulture) ?? "";
            switch (ComparisionOperator)
            {
                case FilterComparisionOperator.Equals: return string.Equals(a, b, StringComparison.CurrentCultureIgnoreCase);
                case FilterComparisionOperator.NotEquals: return !string.Equals(a, b, StringComparison.CurrentCultureIgnoreCase);
                case FilterComparisionOperator.Match: return System.Text.RegularExpressions.Regex.IsMatch(a, b, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                case FilterComparisionOperator.DoesNotMatch: return !System.Text.RegularExpressions.Regex.IsMatch(a, b, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                case FilterComparisionOperator.StartsWith: return a.StartsWith(b, StringComparison.CurrentCultureIgnoreCase);
                case FilterComparisionOperator.EndsWith: return a.EndsWith(b, StringComparison.CurrentCultureIgnoreCase);
                case FilterComparisionOperator.Contains: return a.IndexOf(b, StringComparison.CurrentCultureIgnoreCase) >= 0;
                // Only the ordering operators are handled in this branch. If both texts parse as
                // decimal they compare as numbers; otherwise they compare as culture-aware text,
                // ignoring case. For example, with "9" and "10", LessThan is true here, though as
                // plain text "9" sorts after "10".
                default:
                    int c = decimal.TryParse(a, out var x) && decimal.TryParse(b, out var y) ? x.CompareTo(y) : string.Compare(a, b, StringComparison.CurrentCultureIgnoreCase);
                    switch (ComparisionOperator)
                    {
                        case FilterComparisionOperator.LessThan: return c < 0;
                        case FilterComparisionOperator.LessThanOrEqualTo: return c <= 0;
                        case FilterComparisionOperator.GreaterThan: return c > 0;
                        case FilterComparisionOperator.GreaterThanOrEqualTo: return c >= 0;
                        // Like, NotLike and Custom reach this default, so in this stub such a
                        // condition matches every value. In UltraWinGrid, Like and NotLike test
                        // the cell text against a wildcard pattern.
                        default: return true;
                    }
            }
        }
    }

    public class FilterConditionsCollection : List<FilterCondition>
    {
        internal Action Changed;
        public new FilterCondition Add(FilterCondition c) { base.Add(c); Changed?.Invoke(); return c; }
        public FilterCondition Add(FilterComparisionOperator op, object value) => Add(new FilterCondition(op, value));
        public new void Clear() { base.Clear(); Changed?.Invoke(); }
    }

    public class ColumnFilter
    {
        internal ColumnFilter(UltraGridColumn column, Action changed) { Column = column; FilterConditions.Changed = changed; }
        public UltraGridColumn Column { get; }
        public FilterConditionsCollection FilterConditions { get; } = new FilterConditionsCollection();
        public FilterLogicalOperator LogicalOperator { get; set; }
        internal bool Passes(UltraGridRow row)
        {
            if (FilterConditions.Count == 0) return true;
            var v = row.Cells[Column.Key].Value;
            return LogicalOperator == FilterLogicalOperator.Or ? FilterConditions.Any(c => c.Matches(v)) : FilterConditions.All(c => c.Matches(v));
        }
    }

    public class ColumnFiltersCollection : IEnumerable<ColumnFilter>
    {
        readonly UltraGridBand band;
        readonly Dictionary<UltraGridColumn, ColumnFilter> filters = new Dictionary<UltraGridColumn, ColumnFilter>();
        internal ColumnFiltersCollection(UltraGridBand band) { this.band = band; }
        public ColumnFilter this[string key] => this[band.Columns[key]];
        public ColumnFilter this[int index] => this[band.Columns[index]];
        public ColumnFilter this[UltraGridColumn column]
        {
            get
            {
                if (!filters.TryGetValue(column, out var f)) filters[column] = f = new ColumnFilter(column, () => band.Layout?.Grid?.DataChanged());
                return f;
            }
        }
        public bool Exists(string key) => band.Columns.Exists(key);
        public void ClearAllFilters() { foreach (var f in filters.Values) f.FilterConditions.Clear(); }
        internal bool Passes(UltraGridRow row) => filters.Values.All(f => f.Passes(row));
        public IEnumerator<ColumnFilter> GetEnumerator() => filters.Values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraGridBand : SubObjectBase
    {
        internal UltraGridBand(UltraGridLayout layout, DataTable table, DataRelation parentRelation, int index)
        {
            Layout = layout; Table = table; ParentRelation = parentRelation; Index = index; Key = parentRelation?.RelationName ?? table?.TableName ?? "";
            Columns = new ColumnsCollection(this);
            SortedColumns = new SortedColumnsCollection(this);
            Summaries = new SummarySettingsCollection(this);
            ColumnFilters = new ColumnFiltersCollection(this);
            if (table != null) foreach (DataColumn dc in table.Columns) Columns.List.Add(new UltraGridColumn(this, dc.ColumnName, dc) { Hidden = layout.NewColumnLoadStyle == NewColumnLoadStyle.Hide });
        }
        internal readonly DataTable Table;
        internal readonly DataRelation ParentRelation;
        public UltraGridLayout Layout { get; }
        public int Index { get; }
        public UltraGridBand ParentBand => ParentRelation == null ? null : Layout.Bands.List.FirstOrDefault(b => b.Table == ParentRelation.ParentTable);
        public ColumnsCollection Columns { get; }
        public SortedColumnsCollection SortedColumns { get; }
        public SummarySettingsCollection Summaries { get; }
        public ColumnFiltersCollection ColumnFilters { get; }
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        public int AutoPreviewIndentation { get; set; }
        public int AutoPreviewMaxLines { get; set; }
        public int ColHeaderLines { get; set; } = 1;
        public bool Hidden { get; set; }
    }

    // ---------- rows and cells ----------
    public class UltraGridCell
    {
        internal object UnboundValue;
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column) { Row = row; Column = column; }
        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get; }
        public UltraGridBand Band => Column.Band;
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveAppearance { get; set; } = new Appearance();
        public Appearance SelectedAppearance { get; set; } = new Appearance();
        public Activation Activation { get; set; }
        public bool Hidden { get; set; }
        public object Tag { get; set; }
        public IValueList ValueList { get; set; }
        public IValueList ValueListResolved => ValueList ?? Column.ValueList;
        public Control EditorControl { get; set; }
        public bool IsInEditMode => Grid?.IsEditing(this) ?? false;
        public bool Activated { get => Grid?.ActiveCell == this; set { if (value) Activate(); else if (Activated) Grid.ActiveCell = null; } }
        UltraGridBase Grid => Column.Band.Layout?.Grid;

        public EmbeddableEditorBase EditorResolved
        {
            get
            {
                var c = EditorControl ?? Column.EditorControl;
                if (c is UltraWinEditors.UltraTextEditorBase t) { t.EditorContextValue = this; return new EmbeddableEditorButtonBase(t, t.ButtonsRight); }
                return Column.Editor ?? new EmbeddableEditorBase(c);
            }
        }

        /// <summary>The value in the bound data row (or kept by the grid for an unbound column).</summary>
        public object Value
        {
            get
            {
                if (Column.DataColumn != null && Row.DataRow != null)
                {
                    var dr = Row.DataRow;
                    if (dr.RowState == DataRowState.Deleted || dr.RowState == DataRowState.Detached && dr.Table == null) return null;
                    var v = dr.RowState == DataRowState.Deleted ? dr[Column.DataColumn, DataRowVersion.Original] : dr[Column.DataColumn];
                    return v is DBNull && dr.Table.ExtendedProperties.ContainsKey("ItemList") ? null : v; // a list's item holds Nothing, not DBNull
                }
                return UnboundValue;
            }
            set => SetValue(value, true);
        }

        public bool SetValue(object value, bool storeInUndo)
        {
            var grid = Grid;
            var before = new BeforeCellUpdateEventArgs(this, value);
            grid?.OnBeforeCellUpdate(before);
            if (before.Cancel) return false;
            if (Column.DataColumn != null && Row.DataRow != null)
                Row.DataRow[Column.DataColumn] = value == null ? DBNull.Value : ConvertTo(value, Column.DataColumn.DataType);
            else UnboundValue = value;
            grid?.OnAfterCellUpdate(this);
            return true;
        }

        static object ConvertTo(object v, Type t)
        {
            if (v is DBNull || t.IsInstanceOfType(v)) return v;
            if (v is string s && s == "" && t != typeof(string)) return DBNull.Value;
            return Convert.ChangeType(v, t, CultureInfo.CurrentCulture);
        }

        public string Text => ValueList != null ? ValueList.GetText(Value) : Column.TextOf(Value);
        public void Activate() { if (Grid != null) Grid.ActiveCell = this; }
    }

    public class CellsCollection : IEnumerable<UltraGridCell>
    {
        readonly UltraGridRow row;
        readonly Dictionary<UltraGridColumn, UltraGridCell> cells = new Dictionary<UltraGridColumn, UltraGridCell>();
        internal CellsCollection(UltraGridRow row) { this.row = row; }
        public int Count => row.Band.Columns.Count;
        public UltraGridCell this[UltraGridColumn column]
        {
            get
            {
                if (!cells.TryGetValue(column, out var c)) cells[column] = c = new UltraGridCell(row, column);
                return c;
            }
        }
        public UltraGridCell this[string key] => this[row.Band.Columns[key]];
        public UltraGridCell this[int index] => this[row.Band.Columns[index]];
        public bool Exists(string key) => row.Band.Columns.Exists(key);
        public IEnumerator<UltraGridCell> GetEnumerator() => row.Band.Columns.List.Select(c => this[c]).ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraGridRow
    {
        internal UltraGridRow(UltraGridBand band, DataRow dataRow, UltraGridRow parent) { Band = band; DataRow = dataRow; ParentRow = parent; Cells = new CellsCollection(this); }
        internal readonly DataRow DataRow;
        internal RowsCollection ParentCollection;
        internal RowsCollection ChildRows;
        public UltraGridBand Band { get; }
        public UltraGridRow ParentRow { get; }
        public CellsCollection Cells { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Activation Activation { get; set; }
        public bool Hidden { get; set; }
        public bool HiddenResolved => Hidden || IsFilteredOut;
        public bool IsFilteredOut => IsDataRow && !Band.ColumnFilters.Passes(this);
        public virtual bool IsGroupByRow => false;
        public bool IsDataRow => !IsGroupByRow && DataRow != null;
        public bool IsAddRow => DataRow != null && DataRow.RowState == DataRowState.Detached;
        public bool Expanded { get; set; } = true;
        public string ToolTipText { get; set; }
        public object ListObject => DataRow;
        public int Index => ParentCollection?.IndexOf(this) ?? -1;
        public int VisibleIndex => ParentCollection?.Where(r => !r.HiddenResolved).ToList().IndexOf(this) ?? -1;
        UltraGridBase Grid => Band.Layout?.Grid;

        public bool Selected
        {
            get => Grid?.IsRowSelected(this) ?? false;
            set => Grid?.SelectRow(this, value);
        }

        /// <summary>The row's child bands (here one, holding the child rows of every child band), each with its Rows.</summary>
        public UltraGridChildBand[] ChildBands => ChildRows == null ? new UltraGridChildBand[0] : new[] { new UltraGridChildBand(ChildRows) };
        public bool HasChild() => ChildRows != null && ChildRows.Count > 0;
        /// <summary>
        /// includeHidden is ignored, so hidden and filtered-out child rows count the same as
        /// visible ones. In UltraWinGrid hidden child rows are left out unless includeHidden is
        /// true.
        /// </summary>
        public bool HasChild(bool includeHidden) => HasChild();
        public UltraGridRow GetChild(ChildRow which) => !HasChild() ? null : which == ChildRow.First ? ChildRows[0] : ChildRows[ChildRows.Count - 1];
        public UltraGridRow GetSibling(SiblingRow which)
        {
            var list = ParentCollection; if (list == null) return null;
            int i = list.IndexOf(this);
            switch (which)
            {
                case SiblingRow.First: return list.Count > 0 ? list[0] : null;
                case SiblingRow.Last: return list.Count > 0 ? list[list.Count - 1] : null;
                case SiblingRow.Next: return i + 1 < list.Count ? list[i + 1] : null;
                default: return i > 0 ? list[i - 1] : null;
            }
        }
        /// <summary>
        /// spanBands and includeHidden are both ignored: only the next row in the same
        /// RowsCollection is checked, even when that row is hidden. In UltraWinGrid, spanBands lets
        /// the search continue into sibling bands and includeHidden decides whether hidden rows
        /// count.
        /// </summary>
        public bool HasNextSibling(bool spanBands, bool includeHidden) => GetSibling(SiblingRow.Next) != null;
        public bool HasNextSibling() => HasNextSibling(false, false);
        /// <summary>
        /// As with HasNextSibling, both flags are ignored and hidden rows count as siblings.
        /// </summary>
        public bool HasPrevSibling(bool spanBands, bool includeHidden) => GetSibling(SiblingRow.Previous) != null;
        public bool HasPrevSibling() => HasPrevSibling(false, false);
        public bool HasCell(string key) => Band.Columns.Exists(key);
        public object GetCellValue(UltraGridColumn column) => Cells[column].Value;
        public string GetCellText(UltraGridColumn column) => Cells[column].Text;
        public void CollapseAll() { Expanded = false; if (ChildRows != null) foreach (var r in ChildRows) r.CollapseAll(); }
        public void ExpandAll() { Expanded = true; if (ChildRows != null) foreach (var r in ChildRows) r.ExpandAll(); }
        public bool Activate() { var g = Grid; if (g == null) return false; g.ActiveRow = this; return g.ActiveRow == this; }
        public bool Activated { get => Grid?.ActiveRow == this; set { if (value) Activate(); else if (Activated) Grid.ActiveRow = null; } }
        /// <summary>
        /// A pending edit is ended and AfterRowUpdate is raised, and the result is always true. In
        /// UltraWinGrid, Update returns false when the row's changes cannot be committed.
        /// </summary>
        public bool Update() { if (DataRow != null && DataRow.HasVersion(DataRowVersion.Proposed)) DataRow.EndEdit(); Grid?.OnAfterRowUpdate(this); return true; }
        public bool Delete() => Delete(true);
        public bool Delete(bool displayPrompt) => Grid?.DeleteRows(new[] { this }, displayPrompt) ?? false;
        public void Refresh() => Grid?.LayoutChanged();
    }

    /// <summary>A child band of a row: its rows.</summary>
    public class UltraGridChildBand
    {
        internal UltraGridChildBand(RowsCollection rows) { Rows = rows; }
        public RowsCollection Rows { get; }
    }

    /// <summary>A row standing for the data rows that share a value of a group-by column.</summary>
    public class UltraGridGroupByRow : UltraGridRow
    {
        internal UltraGridGroupByRow(UltraGridBand band, UltraGridColumn column, object value, UltraGridRow parent) : base(band, null, parent) { Column = column; Value = value; }
        public UltraGridColumn Column { get; }
        public object Value { get; }
        public RowsCollection Rows => ChildRows;
        public override bool IsGroupByRow => true;
        public string Description => Column.Header.Caption + ": " + Column.TextOf(Value) + " (" + (Rows?.Count ?? 0) + " items)";
    }

    public class RowsCollection : IEnumerable<UltraGridRow>
    {
        internal readonly List<UltraGridRow> List = new List<UltraGridRow>();
        internal RowsCollection(UltraGridBand band) { Band = band; }
        public UltraGridBand Band { get; }
        public int Count => List.Count;
        public UltraGridRow this[int index] => List[index];
        public int IndexOf(UltraGridRow row) => List.IndexOf(row);
        /// <summary>The rows as an object array.</summary>
        public object[] All => List.ToArray<object>();
        internal void Add(UltraGridRow r) { r.ParentCollection = this; List.Add(r); }
        public void ExpandAll(bool recursive) { foreach (var r in List) if (recursive) r.ExpandAll(); else r.Expanded = true; }
        public void CollapseAll(bool recursive) { foreach (var r in List) if (recursive) r.CollapseAll(); else r.Expanded = false; }
        /// <summary>Moves a row to another position among its siblings.</summary>
        public void Move(UltraGridRow row, int newIndex) { List.Remove(row); List.Insert(Math.Max(0, Math.Min(newIndex, List.Count)), row); }
        public UltraGridRow GetRowWithListIndex(int index) => List.FirstOrDefault(r => r.DataRow != null && r.DataRow.Table.Rows.IndexOf(r.DataRow) == index);
        public RowEnumerator GetEnumerator() => new RowEnumerator(List.ToList());
        IEnumerator<UltraGridRow> IEnumerable<UltraGridRow>.GetEnumerator() => GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class SelectedRowsCollection : IEnumerable<UltraGridRow>
    {
        readonly UltraGridBase grid;
        internal SelectedRowsCollection(UltraGridBase grid) { this.grid = grid; }
        List<UltraGridRow> Rows => grid.SelectedRowList();
        public int Count => Rows.Count;
        public UltraGridRow this[int index] => Rows[index];
        public void Add(UltraGridRow row) => grid.SelectRow(row, true);
        public void AddRange(UltraGridRow[] rows) { foreach (var r in rows) Add(r); }
        public void Remove(UltraGridRow row) => grid.SelectRow(row, false);
        public void Clear() => grid.ClearSelection();
        public UltraGridRow[] All => Rows.ToArray();
        public IEnumerator<UltraGridRow> GetEnumerator() => Rows.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Selected { internal Selected(UltraGridBase grid) { Rows = new SelectedRowsCollection(grid); } public SelectedRowsCollection Rows { get; } }

    public class RowScrollRegion
    {
        readonly UltraGridBase grid;
        internal RowScrollRegion(UltraGridBase grid) { this.grid = grid; }
        public void Scroll(RowScrollAction action) => grid.ScrollRows(action);
    }

    public class GridKeyActionMapping
    {
        public GridKeyActionMapping(Keys keyCode, UltraGridAction actionCode, UltraGridState stateDisallowed, UltraGridState stateRequired, SpecialKeys specialKeysDisallowed, SpecialKeys specialKeysRequired)
        { KeyCode = keyCode; ActionCode = actionCode; StateDisallowed = stateDisallowed; StateRequired = stateRequired; SpecialKeysDisallowed = specialKeysDisallowed; SpecialKeysRequired = specialKeysRequired; }
        public Keys KeyCode { get; set; }
        public UltraGridAction ActionCode { get; set; }
        public UltraGridState StateDisallowed { get; set; }
        public UltraGridState StateRequired { get; set; }
        public SpecialKeys SpecialKeysDisallowed { get; set; }
        public SpecialKeys SpecialKeysRequired { get; set; }
        public bool Disposed { get; private set; }
        public void Dispose() { Disposed = true; }
    }
    public class GridKeyActionMappings : List<GridKeyActionMapping>
    {
        public new int Add(GridKeyActionMapping m) { base.Add(m); return Count - 1; }
    }
}
