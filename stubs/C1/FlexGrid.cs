// Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): an unbound cell grid shown through a DataGridView in virtual mode.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid.Util.BaseControls
{
    public enum BorderStyleEnum { None = 0, FixedSingle = 1, Fixed3D = 2, Light3D = 3, XpThemes = 4 }
}

namespace C1.Win.C1FlexGrid
{
    public enum AllowDraggingEnum { None = 0, Columns = 1, Rows = 2, Both = 3 }
    public enum AllowMergingEnum { None = 0, Free = 1, RestrictRows = 2, RestrictCols = 3, RestrictAll = 4, Spill = 5, Nodes = 6, FixedOnly = 7, Custom = 8 }
    public enum AllowSortingEnum { None = 0, SingleColumn = 1, MultiColumn = 2 }
    public enum BorderDirEnum { Both = 0, Horizontal = 1, Vertical = 2 }
    public enum DropModeEnum { None = 0, Manual = 1, Automatic = 2 }
    public enum FocusRectEnum { None = 0, Light = 1, Heavy = 2, Solid = 3, Raised = 4, Inset = 5 }
    public enum HighLightEnum { Never = 0, Always = 1, WithFocus = 2 }
    public enum KeyActionEnum { None = 0, MoveDown = 1, MoveAcross = 2, MoveAcrossOut = 3 }
    public enum SelectionModeEnum { Default = 0, Cell = 1, CellRange = 2, Row = 3, RowRange = 4, Column = 5, ColumnRange = 6, ListBox = 7 }
    public enum TextAlignEnum { LeftTop, LeftCenter, LeftBottom, CenterTop, CenterCenter, CenterBottom, RightTop, RightCenter, RightBottom, GeneralTop, GeneralCenter, GeneralBottom }
    [Flags] public enum PrintGridFlags { None = 0, ActualSize = 0, FitToPageWidth = 1, FitToPage = 2, ExtendLastCol = 4, ShowPreviewDialog = 8, ShowPageSetupDialog = 16, ShowPrintDialog = 32 }

    public class RowColEventArgs : EventArgs
    {
        public RowColEventArgs(int row, int col) { Row = row; Col = col; }
        public int Row { get; }
        public int Col { get; }
        public bool Cancel { get; set; }
    }
    public delegate void RowColEventHandler(object sender, RowColEventArgs e);

    public class CellBorder
    {
        public Color Color { get; set; } = Color.Black;
        public BorderDirEnum Direction { get; set; }
        public int Width { get; set; } = 1;
    }

    public class CellStyle
    {
        internal CellStyle(string name) { Name = name; }
        public string Name { get; }
        public CellBorder Border { get; } = new CellBorder();
        public Font Font { get; set; }
        public Color ForeColor { get; set; } = Color.Empty;
        public Color BackColor { get; set; } = Color.Empty;
        public TextAlignEnum TextAlign { get; set; } = TextAlignEnum.GeneralCenter;
        public bool WordWrap { get; set; }
    }

    public class CellStyleCollection
    {
        private readonly Dictionary<string, CellStyle> _styles = new Dictionary<string, CellStyle>();
        public CellStyle Normal { get; } = new CellStyle("Normal");
        public CellStyle Add(string name) { var s = new CellStyle(name) { Font = Normal.Font ?? System.Windows.Forms.Control.DefaultFont }; _styles[name] = s; return s; }
        /// <summary>
        /// A name other than Normal or one made with Add gives null in this stub, unlike the
        /// ComponentOne grid, which also has built-in styles such as Fixed, Highlight and
        /// Alternate.
        /// </summary>
        public CellStyle this[string name] => name == "Normal" ? Normal : _styles.TryGetValue(name, out var s) ? s : null;
    }

    /// <summary>
    /// These tree settings are only stored in this stub and no outline is drawn, unlike the
    /// ComponentOne grid.
    /// </summary>
    public class GridTree
    {
        public Color LineColor { get; set; }
        public System.Drawing.Image NodeImageCollapsed { get; set; }
        public System.Drawing.Image NodeImageExpanded { get; set; }
        public int Column { get; set; } = -1;
    }

    public class Row
    {
        internal readonly C1FlexGrid Grid;
        internal readonly Dictionary<int, object> Values = new Dictionary<int, object>();
        internal readonly Dictionary<int, object> UserData = new Dictionary<int, object>();
        internal readonly Dictionary<int, CellStyle> Styles = new Dictionary<int, CellStyle>();
        internal Row(C1FlexGrid grid) { Grid = grid; }
        public int Index => Grid.RowList.IndexOf(this);
        /// <summary>
        /// Height and Visible are stored but the view ignores them, so hidden rows still show on
        /// screen and still print, unlike the ComponentOne grid.
        /// </summary>
        public int Height { get; set; } = -1;
        public bool Visible { get; set; } = true;
        public bool AllowMerging { get; set; }
        public object this[int col] { get => Values.TryGetValue(col, out var v) ? v : null; set { Values[col] = value; Grid.Invalidate(true); } }
        public object this[string colName] { get => this[Grid.Cols.IndexOf(colName)]; set => this[Grid.Cols.IndexOf(colName)] = value; }
    }

    public class Column
    {
        internal readonly C1FlexGrid Grid;
        internal Column(C1FlexGrid grid) { Grid = grid; }
        public int Index => Grid.ColList.IndexOf(this);
        public string Name { get; set; } = "";
        public string Caption { get => Convert.ToString(Grid.RowList.Count > 0 ? Grid.RowList[0][Index] : Name); set { if (Grid.RowList.Count > 0) Grid.RowList[0][Index] = value; } }
        public int Width { get; set; } = -1;
        public bool Visible { get; set; } = true;
        public Type DataType { get; set; }
        public string Format { get; set; }
        public string ComboList { get; set; }
        public IDictionary DataMap { get; set; }
        public TextAlignEnum TextAlign { get; set; } = TextAlignEnum.GeneralCenter;
        public bool AllowMerging { get; set; }
    }

    public class RowCollection : IEnumerable
    {
        private readonly C1FlexGrid _grid;
        internal RowCollection(C1FlexGrid grid) { _grid = grid; }
        public int Count
        {
            get => _grid.RowList.Count;
            set
            {
                while (_grid.RowList.Count > value) _grid.RowList.RemoveAt(_grid.RowList.Count - 1);
                while (_grid.RowList.Count < value) _grid.RowList.Add(new Row(_grid));
                _grid.Refit();
            }
        }
        public int Fixed { get => _grid.FixedRows; set { _grid.FixedRows = value; _grid.Refit(); } }
        public int DefaultSize { get; set; } = 17;
        public Row this[int index] => _grid.RowList[index];
        public Row Add() { var r = new Row(_grid); _grid.RowList.Add(r); _grid.Refit(); return r; }
        public Row Insert(int index) { var r = new Row(_grid); _grid.RowList.Insert(index, r); _grid.Refit(); return r; }
        public void Remove(int index) { _grid.RowList.RemoveAt(index); _grid.Refit(); }
        public void RemoveRange(int index, int count) { _grid.RowList.RemoveRange(index, count); _grid.Refit(); }
        public IEnumerator GetEnumerator() => _grid.RowList.ToList().GetEnumerator();
    }

    public class ColumnCollection : IEnumerable
    {
        private readonly C1FlexGrid _grid;
        internal ColumnCollection(C1FlexGrid grid) { _grid = grid; }
        public int Count
        {
            get => _grid.ColList.Count;
            set
            {
                while (_grid.ColList.Count > value) _grid.ColList.RemoveAt(_grid.ColList.Count - 1);
                while (_grid.ColList.Count < value) _grid.ColList.Add(new Column(_grid));
                _grid.Refit();
            }
        }
        public int Fixed { get => _grid.FixedCols; set { _grid.FixedCols = value; _grid.Refit(); } }
        public Column this[int index] => _grid.ColList[index];
        public Column this[string name] => _grid.ColList.FirstOrDefault(c => c.Name == name);
        public int IndexOf(string name) => _grid.ColList.FindIndex(c => c.Name == name);
        public IEnumerator GetEnumerator() => _grid.ColList.ToList().GetEnumerator();
    }

    public class CellRange
    {
        private readonly C1FlexGrid _grid;
        internal CellRange(C1FlexGrid grid, int r1, int c1, int r2, int c2) { _grid = grid; r1_ = Math.Min(r1, r2); r2_ = Math.Max(r1, r2); c1_ = Math.Min(c1, c2); c2_ = Math.Max(c1, c2); }
        private readonly int r1_, c1_, r2_, c2_;
        private IEnumerable<(int r, int c)> Cells() { for (int r = r1_; r <= r2_; r++) for (int c = c1_; c <= c2_; c++) yield return (r, c); }

        /// <summary>The top-left value; setting it fills every cell of the range.</summary>
        public object Data
        {
            get => _grid[r1_, c1_];
            set { foreach (var (r, c) in Cells()) _grid.RowList[r].Values[c] = value; _grid.Invalidate(true); }
        }
        public CellStyle Style
        {
            get => _grid.RowList[r1_].Styles.TryGetValue(c1_, out var s) ? s : null;
            set { foreach (var (r, c) in Cells()) _grid.SetCellStyle(r, c, value); }
        }
        /// <summary>The range as text: cells split by tabs, rows by new lines.</summary>
        public string Clip
        {
            get => string.Join("\r", Enumerable.Range(r1_, r2_ - r1_ + 1).Select(r => string.Join("\t", Enumerable.Range(c1_, c2_ - c1_ + 1).Select(c => Convert.ToString(_grid[r, c])))));
            set
            {
                var lines = (value ?? "").Replace("\r\n", "\r").Split('\r', '\n');
                for (int i = 0; i < lines.Length && r1_ + i <= r2_; i++)
                {
                    var cells = lines[i].Split('\t');
                    for (int j = 0; j < cells.Length && c1_ + j <= c2_; j++) _grid[r1_ + i, c1_ + j] = cells[j];
                }
            }
        }
    }

    public partial class C1FlexGrid : Control, System.ComponentModel.ISupportInitialize
    {
        internal readonly List<Row> RowList = new List<Row>();
        internal readonly List<Column> ColList = new List<Column>();
        internal int FixedRows = 1, FixedCols = 1;
        private readonly DataGridView _view = new DataGridView
        {
            Dock = DockStyle.Fill, VirtualMode = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
            RowHeadersVisible = false, BackgroundColor = SystemColors.Window
        };
        private bool _redraw = true;
        private string _columnInfo;
        private int _printRow;

        public C1FlexGrid()
        {
            Controls.Add(_view);
            Rows = new RowCollection(this);
            Cols = new ColumnCollection(this);
            Rows.Count = 50; Cols.Count = 10;
            _view.CellValueNeeded += (s, e) => { var v = this[e.RowIndex + FixedRows, e.ColumnIndex + FixedCols]; var col = ColList[e.ColumnIndex + FixedCols]; e.Value = col.DataMap != null && v != null && col.DataMap.Contains(v) ? col.DataMap[v] : v; };
            _view.CellValuePushed += (s, e) => this[e.RowIndex + FixedRows, e.ColumnIndex + FixedCols] = e.Value;
            _view.CellBeginEdit += (s, e) =>
            {
                var a = new RowColEventArgs(e.RowIndex + FixedRows, e.ColumnIndex + FixedCols);
                if (!AllowEditing) { e.Cancel = true; return; }
                BeforeEdit?.Invoke(this, a);
                if (!a.Cancel) StartEdit?.Invoke(this, a);
                e.Cancel = a.Cancel;
            };
            _view.CellFormatting += (s, e) =>
            {
                if (e.RowIndex < 0) return;
                var row = RowList[e.RowIndex + FixedRows];
                var col = ColList[e.ColumnIndex + FixedCols];
                if (!string.IsNullOrEmpty(col.Format) && e.Value is IFormattable f) { e.Value = f.ToString(col.Format, null); e.FormattingApplied = true; }
                if (row.Styles.TryGetValue(e.ColumnIndex + FixedCols, out var st))
                {
                    if (st.Font != null) e.CellStyle.Font = st.Font;
                    if (!st.ForeColor.IsEmpty) e.CellStyle.ForeColor = st.ForeColor;
                    if (!st.BackColor.IsEmpty) e.CellStyle.BackColor = st.BackColor;
                    e.CellStyle.WrapMode = st.WordWrap ? DataGridViewTriState.True : DataGridViewTriState.False;
                    // Only the two right-aligned values change the alignment, and Border is never
                    // drawn on screen; the ComponentOne grid honours every TextAlignEnum value and
                    // draws cell borders.
                    if (st.TextAlign == TextAlignEnum.RightCenter || st.TextAlign == TextAlignEnum.RightTop) e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                }
            };
            _view.MouseMove += (s, e) => { var h = _view.HitTest(e.X, e.Y); MouseRow = h.RowIndex < 0 ? (h.Type == DataGridViewHitTestType.ColumnHeader ? 0 : -1) : h.RowIndex + FixedRows; MouseCol = h.ColumnIndex < 0 ? -1 : h.ColumnIndex + FixedCols; };
            _view.CurrentCellChanged += (s, e) => { if (_view.CurrentCell != null) _row = _view.CurrentCell.RowIndex + FixedRows; };
            _view.MouseDown += (s, e) => OnMouseDown(e);
            _view.DoubleClick += (s, e) => OnDoubleClick(e);
        }

        #region Data
        public RowCollection Rows { get; }
        public ColumnCollection Cols { get; }
        public CellStyleCollection Styles { get; } = new CellStyleCollection();
        public GridTree Tree { get; } = new GridTree();

        public object this[int row, int col]
        {
            // An out-of-range row or column gives null in this stub, while the ComponentOne grid
            // throws for an index outside the grid.
            get => row >= 0 && row < RowList.Count ? RowList[row][col] : null;
            set => RowList[row][col] = value;
        }
        public object this[int row, string colName]
        {
            get => this[row, Cols.IndexOf(colName)];
            set => this[row, Cols.IndexOf(colName)] = value;
        }
        public object GetData(int row, int col) => this[row, col];
        /// <summary>
        /// The value is stored as given, never converted to the column's DataType, and true is
        /// always returned; the ComponentOne grid coerces the value and returns false when that
        /// fails.
        /// </summary>
        public bool SetData(int row, int col, object value) { this[row, col] = value; return true; }
        public bool SetUserData(int row, int col, object data) { RowList[row].UserData[col] = data; return true; }
        public object GetUserData(int row, int col) => RowList[row].UserData.TryGetValue(col, out var d) ? d : null;
        public CellRange GetCellRange(int row, int col) => new CellRange(this, row, col, row, col);
        public CellRange GetCellRange(int row1, int col1, int row2, int col2) => new CellRange(this, row1, col1, row2, col2);
        public void SetCellStyle(int row, int col, CellStyle style) { if (style == null) RowList[row].Styles.Remove(col); else RowList[row].Styles[col] = style; Invalidate(true); }

        private int _row = -1;
        /// <summary>The row of the cursor cell.</summary>
        public int Row
        {
            get => _row;
            set
            {
                _row = value;
                if (value >= FixedRows && value - FixedRows < _view.RowCount && _view.ColumnCount > 0)
                    _view.CurrentCell = _view[Math.Max(0, _view.CurrentCell?.ColumnIndex ?? 0), value - FixedRows];
            }
        }
        public int MouseRow { get; private set; } = -1;
        public int MouseCol { get; private set; } = -1;
        #endregion

        #region Look and behaviour
        /// <summary>
        /// AllowDragging, AllowMerging, AllowSorting, BorderStyle, DropMode, FocusRect, HighLight,
        /// KeyActionTab, SelectionMode, ShowCellLabels and StyleInfo are only stored in this stub
        /// and change nothing the grid shows or does, unlike the ComponentOne grid.
        /// </summary>
        public AllowDraggingEnum AllowDragging { get; set; }
        public AllowMergingEnum AllowMerging { get; set; }
        public AllowSortingEnum AllowSorting { get; set; }
        public bool AllowEditing { get; set; } = true;
        public new Util.BaseControls.BorderStyleEnum BorderStyle { get; set; }
        public DropModeEnum DropMode { get; set; }
        public bool ExtendLastCol { get; set; }
        public FocusRectEnum FocusRect { get; set; }
        public HighLightEnum HighLight { get; set; }
        public KeyActionEnum KeyActionTab { get; set; }
        public SelectionModeEnum SelectionMode { get; set; }
        public ScrollBars ScrollBars { get => _view.ScrollBars; set => _view.ScrollBars = value; }
        public bool ShowCellLabels { get; set; }
        public string StyleInfo { get; set; }
        public bool Redraw { get => _redraw; set { _redraw = value; if (value) Refit(); } }

        /// <summary>Column layout as "count,fixed,...,defaultWidth,Columns:i{Width:w;Caption:"c";}".</summary>
        public string ColumnInfo
        {
            get => _columnInfo;
            set
            {
                _columnInfo = value;
                var head = (value ?? "").Split(new[] { "Columns:" }, StringSplitOptions.None);
                var nums = head[0].Split(',');
                // Only the column count, the fixed count, Width and Caption are read back; other
                // values in the string are ignored, unlike the ComponentOne grid, which restores
                // the rest of the column layout.
                if (nums.Length > 1 && int.TryParse(nums[0], out int count) && int.TryParse(nums[1], out int fixedCols))
                {
                    Cols.Count = count;
                    Cols.Fixed = Math.Min(fixedCols, count);
                }
                if (head.Length < 2) return;
                foreach (Match m in Regex.Matches(head[1], @"(\d+)\{([^}]*)\}"))
                {
                    int i = int.Parse(m.Groups[1].Value);
                    if (i >= ColList.Count) continue;
                    var w = Regex.Match(m.Groups[2].Value, @"Width:(\d+);");
                    if (w.Success) ColList[i].Width = int.Parse(w.Groups[1].Value);
                    var c = Regex.Match(m.Groups[2].Value, "Caption:\"([^\"]*)\";");
                    if (c.Success) ColList[i].Caption = c.Groups[1].Value;
                }
                Refit();
            }
        }

        public event RowColEventHandler BeforeEdit;
        public event RowColEventHandler StartEdit;

        public void BeginInit() { _redraw = false; }
        public void EndInit() { Redraw = true; }

        public void AutoSizeRows() => _view.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells);

        /// <summary>Lays the view out again after rows or columns changed.</summary>
        internal void Refit()
        {
            if (!_redraw) return;
            // Fixed columns are left out of the view, and only row 0 becomes the header, so fixed
            // rows after the first never show; the ComponentOne grid displays all fixed rows and
            // columns.
            int cols = Math.Max(0, ColList.Count - FixedCols);
            while (_view.ColumnCount > cols) _view.Columns.RemoveAt(_view.ColumnCount - 1);
            while (_view.ColumnCount < cols) _view.Columns.Add(new DataGridViewTextBoxColumn { SortMode = DataGridViewColumnSortMode.NotSortable });
            for (int i = 0; i < cols; i++)
            {
                var c = ColList[i + FixedCols];
                var vc = _view.Columns[i];
                vc.HeaderText = FixedRows > 0 ? Convert.ToString(RowList.Count > 0 ? RowList[0][i + FixedCols] : "") : "";
                if (c.Width > 0) vc.Width = c.Width;
                vc.Visible = c.Visible;
                if (ExtendLastCol && i == cols - 1) vc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            }
            _view.ColumnHeadersVisible = FixedRows > 0;
            _view.RowCount = cols == 0 ? 0 : Math.Max(0, RowList.Count - FixedRows);
            _view.Invalidate();
        }
        #endregion

        #region Excel and printing
        /// <summary>Writes the cells to an Excel workbook.</summary>
        public void SaveExcel(string fileName)
        {
            using (var wb = new ClosedXML.Excel.XLWorkbook())
            {
                var ws = wb.AddWorksheet("Sheet1");
                for (int r = 0; r < RowList.Count; r++)
                    for (int c = 0; c < ColList.Count; c++)
                    {
                        var v = this[r, c];
                        if (v == null || v is DBNull) continue;
                        var cell = ws.Cell(r + 1, c + 1);
                        if (v is DateTime d) cell.Value = d;
                        else if (v is IConvertible && !(v is string) && !(v is bool) && !(v is char)) cell.Value = Convert.ToDouble(v);
                        else cell.Value = Convert.ToString(v);
                        if (RowList[r].Styles.TryGetValue(c, out var st) && st.Font != null) cell.Style.Font.Bold = st.Font.Bold;
                    }
                using (var file = System.IO.File.Create(fileName)) wb.SaveAs(file); // an .xls name gets the workbook too
            }
        }

        /// <summary>Fills the grid from the first sheet of an Excel workbook.</summary>
        public void LoadExcel(string fileName)
        {
            using (var wb = new ClosedXML.Excel.XLWorkbook(fileName))
            {
                var ws = wb.Worksheet(1);
                var used = ws.RangeUsed();
                bool old = _redraw; _redraw = false;
                RowList.Clear(); ColList.Clear();
                Rows.Count = used == null ? 0 : used.LastRow().RowNumber();
                Cols.Count = used == null ? 0 : used.LastColumn().ColumnNumber();
                Rows.Fixed = 0; Cols.Fixed = 0;
                if (used != null)
                    foreach (var cell in used.CellsUsed())
                        RowList[cell.Address.RowNumber - 1].Values[cell.Address.ColumnNumber - 1] = cell.Value.IsBlank ? null : (object)cell.Value.ToString();
                Redraw = old;
            }
        }

        /// <summary>Prints the cells as a table; the flags choose the preview and print dialogs.</summary>
        public bool PrintGrid(string docName, PrintGridFlags flags, string header, string footer)
        {
            using (var doc = new PrintDocument { DocumentName = docName ?? "" })
            {
                doc.BeginPrint += (s, e) => _printRow = 0;
                doc.PrintPage += (s, e) => PrintPage(e, header, footer, flags);
                if ((flags & PrintGridFlags.ShowPreviewDialog) != 0)
                {
                    using (var dlg = new PrintPreviewDialog { Document = doc }) dlg.ShowDialog(FindForm());
                    return true;
                }
                if ((flags & PrintGridFlags.ShowPrintDialog) != 0)
                    using (var dlg = new PrintDialog { Document = doc })
                        if (dlg.ShowDialog(FindForm()) != DialogResult.OK) return false;
                doc.Print();
                return true;
            }
        }
        public bool PrintGrid(string docName, PrintGridFlags flags) => PrintGrid(docName, flags, "", "");
        public bool PrintGrid(string docName) => PrintGrid(docName, PrintGridFlags.None, "", "");

        private void PrintPage(PrintPageEventArgs e, string header, string footer, PrintGridFlags flags)
        {
            var m = e.MarginBounds;
            var cols = ColList.Where(c => c.Visible).ToList();
            float total = cols.Sum(c => c.Width > 0 ? c.Width : 100);
            // FitToPage only fits the width, as FitToPageWidth does, and ExtendLastCol and
            // ShowPageSetupDialog have no effect here; the ComponentOne grid fits FitToPage output
            // onto one page.
            float scale = (flags & (PrintGridFlags.FitToPageWidth | PrintGridFlags.FitToPage)) != 0 || total > m.Width ? m.Width / total : 1f;
            float y = m.Top;
            var font = Font;
            float lh = font.GetHeight(e.Graphics) + 2;
            // Mono's printer graphics clip away text drawn in a rectangle; trimming keeps it in its column.
            var cell = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip) { Trimming = StringTrimming.EllipsisCharacter };
            // Tabs become spaces, so the header and footer print as one left-aligned string; the
            // ComponentOne grid uses tabs to split them into left, centre and right parts.
            if (!string.IsNullOrEmpty(header)) e.Graphics.DrawString(header.Replace("\t", "   "), font, Brushes.Black, m.Left, m.Top - lh * 1.5f);
            while (_printRow < RowList.Count && y + lh <= m.Bottom)
            {
                var row = RowList[_printRow];
                float x = m.Left;
                foreach (var c in cols)
                {
                    float w = (c.Width > 0 ? c.Width : 100) * scale;
                    var st = row.Styles.TryGetValue(c.Index, out var s) ? s : null;
                    e.Graphics.DrawString(Convert.ToString(row[c.Index]), st?.Font ?? font, Brushes.Black, new RectangleF(x, y, w, lh), cell);
                    if (st != null && st.Border.Direction == BorderDirEnum.Horizontal) e.Graphics.DrawLine(Pens.Black, x, y + lh - 1, x + w, y + lh - 1);
                    x += w;
                }
                y += lh;
                _printRow++;
            }
            if (!string.IsNullOrEmpty(footer)) e.Graphics.DrawString(footer.Replace("\t", "   "), font, Brushes.Black, m.Left, m.Bottom + lh * 0.5f);
            e.HasMorePages = _printRow < RowList.Count;
        }
        #endregion
    }
}
