// Stand-in for the Infragistics WinForms suite: grid printing and export, print preview, and Infragistics.Documents.Excel (hands on to ClosedXML).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>Prints a grid's visible columns and rows as a table, with the page header and footer the grid's InitializePrint handler sets.</summary>
    public class UltraGridPrintDocument : PrintDocument
    {
        LogicalPageLayoutInfo info;
        List<UltraGridRow> rows;
        int next;
        public UltraGridPrintDocument() { }
        public UltraGridPrintDocument(IContainer container) { container?.Add(this); }
        public UltraGrid Grid { get; set; }
        public string SettingsKey { get; set; }

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            info = new LogicalPageLayoutInfo();
            var args = new CancelablePrintEventArgs(this, info);
            Grid?.RaiseInitializePrint(args);
            if (args.Cancel) { e.Cancel = true; return; }
            // Only visible rows of the first band are printed, so child-band rows are left out,
            // unlike Infragistics, which prints the grid's child bands under their parent rows.
            rows = Grid == null ? new List<UltraGridRow>() : UltraGridBase.AllDataRows(Grid.Rows).Where(r => r.Band.Index == 0 && !r.HiddenResolved).ToList();
            next = 0;
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            var g = e.Graphics; var m = e.MarginBounds;
            // Mono's printer graphics clip away text drawn in a rectangle; trimming keeps it in its column.
            var cell = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip) { Trimming = StringTrimming.EllipsisCharacter };
            var cols = Grid == null || Grid.DisplayLayout.Bands.Count == 0 ? new List<UltraGridColumn>() : Grid.DisplayLayout.Bands[0].Columns.List.Where(c => !c.Hidden).ToList();
            using (var font = new Font(Grid?.Font ?? SystemFonts.DefaultFont, FontStyle.Regular))
            using (var bold = new Font(font, FontStyle.Bold))
            {
                float y = m.Top, lh = font.GetHeight(g) + 2;
                if (!string.IsNullOrEmpty(info.PageHeader)) { g.DrawString(info.PageHeader, bold, Brushes.Black, m.Left, y); y += lh * 2; }
                float total = Math.Max(1, cols.Sum(c => c.Width)), scale = m.Width / total;
                float x = m.Left;
                foreach (var c in cols) { g.DrawString(c.Header.Caption, bold, Brushes.Black, new RectangleF(x, y, c.Width * scale, lh), cell); x += c.Width * scale; }
                y += lh; g.DrawLine(Pens.Black, m.Left, y, m.Right, y); y += 2;
                float bottom = m.Bottom - (string.IsNullOrEmpty(info.PageFooter) ? 0 : lh * 2);
                while (next < rows.Count && y + lh <= bottom)
                {
                    x = m.Left;
                    foreach (var c in cols) { g.DrawString(rows[next].Cells[c].Text, font, Brushes.Black, new RectangleF(x, y, c.Width * scale, lh), cell); x += c.Width * scale; }
                    y += lh; next++;
                }
                // The "[Page #]" token is removed here rather than replaced, unlike Infragistics,
                // which puts the current page number in its place, so printed footers carry no
                // page number in this stub.
                if (!string.IsNullOrEmpty(info.PageFooter)) g.DrawString(info.PageFooter.Replace("[Page #]", "").Trim(), font, Brushes.Black, m.Left, m.Bottom - lh);
            }
            e.HasMorePages = next < rows.Count;
        }
    }
}

namespace Infragistics.Win.Printing
{
    /// <summary>Print preview of a print document, through the WinForms preview dialog.</summary>
    public class UltraPrintPreviewDialog : Component
    {
        public UltraPrintPreviewDialog() { }
        public UltraPrintPreviewDialog(IContainer container) { container?.Add(this); }
        public PrintDocument Document { get; set; }
        public string Name { get; set; }
        public int Style { get; set; }
        public DialogResult ShowDialog() => ShowDialog(null);
        public DialogResult ShowDialog(IWin32Window owner)
        {
            using (var d = new PrintPreviewDialog { Document = Document, WindowState = FormWindowState.Maximized })
            {
                // Mono's preview Print button prints nothing, and its preview leaves its own print controller on the document.
                var bar = d.Controls.OfType<ToolBar>().FirstOrDefault();
                if (bar != null) bar.ButtonClick += (s, e) => { if (e.Button == bar.Buttons[0]) { Document.PrintController = new StandardPrintController(); Document.Print(); } };
                return d.ShowDialog(owner);
            }
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.ExcelExport
{
    public class BeginExportEventArgs : CancelEventArgs { public BeginExportEventArgs(UltraGridLayout layout, Infragistics.Documents.Excel.Workbook workbook) { Layout = layout; Workbook = workbook; } public UltraGridLayout Layout { get; } public Infragistics.Documents.Excel.Workbook Workbook { get; } }
    public delegate void BeginExportEventHandler(object sender, BeginExportEventArgs e);
    public class ExportStartedEventArgs : CancelEventArgs { public ExportStartedEventArgs(UltraGridLayout layout) { Layout = layout; } public UltraGridLayout Layout { get; } }
    public delegate void ExportStartedEventHandler(object sender, ExportStartedEventArgs e);
    public class InitializeColumnEventArgs : EventArgs { public InitializeColumnEventArgs(UltraGridColumn column) { Column = column; } public UltraGridColumn Column { get; } public string ExcelFormatStr { get; set; } public string FrameworkFormatStr => Column.Format; }
    public delegate void InitializeColumnEventHandler(object sender, InitializeColumnEventArgs e);

    /// <summary>Writes a grid's visible columns and rows (grouped rows flattened) to an .xlsx file.</summary>
    public class UltraGridExcelExporter : Component
    {
        public UltraGridExcelExporter() { }
        public UltraGridExcelExporter(IContainer container) { container?.Add(this); }
        public event BeginExportEventHandler BeginExport;
        public event ExportStartedEventHandler ExportStarted;
        public event InitializeColumnEventHandler InitializeColumn;

        public Infragistics.Documents.Excel.Workbook Export(UltraGrid grid, string fileName)
        {
            var wb = new Infragistics.Documents.Excel.Workbook();
            var started = new ExportStartedEventArgs(grid.DisplayLayout);
            ExportStarted?.Invoke(this, started);
            if (started.Cancel) return wb;
            BeginExport?.Invoke(this, new BeginExportEventArgs(grid.DisplayLayout, wb));
            var ws = wb.Worksheets.Add(string.IsNullOrEmpty(grid.Text) ? "Sheet1" : grid.Text);
            // Only the first band's visible columns and rows are written, so child-band rows never
            // reach the sheet, unlike Infragistics, which exports child bands beneath their parent
            // rows.
            var cols = grid.DisplayLayout.Bands.Count == 0 ? new List<UltraGridColumn>() : grid.DisplayLayout.Bands[0].Columns.List.Where(c => !c.Hidden).ToList();
            var formats = new List<string>();
            for (int i = 0; i < cols.Count; i++)
            {
                var a = new InitializeColumnEventArgs(cols[i]);
                InitializeColumn?.Invoke(this, a);
                formats.Add(a.ExcelFormatStr);
                ws.Sheet.Cell(1, i + 1).Value = cols[i].Header.Caption;
                ws.Sheet.Cell(1, i + 1).Style.Font.Bold = true;
            }
            int row = 2;
            foreach (var r in UltraGridBase.AllDataRows(grid.Rows).Where(r => r.Band.Index == 0 && !r.HiddenResolved))
            {
                for (int i = 0; i < cols.Count; i++)
                {
                    var v = r.Cells[cols[i]].Value;
                    var cell = ws.Sheet.Cell(row, i + 1);
                    if (cols[i].ValueList != null) cell.Value = r.Cells[cols[i]].Text;
                    else Infragistics.Documents.Excel.WorksheetCell.Store(cell, v);
                    if (!string.IsNullOrEmpty(formats[i])) cell.Style.NumberFormat.Format = formats[i];
                }
                row++;
            }
            foreach (var s in grid.DisplayLayout.Bands.Count == 0 ? Enumerable.Empty<SummarySettings>() : grid.DisplayLayout.Bands[0].Summaries)
            {
                int i = cols.IndexOf(s.SummaryPositionColumn ?? s.SourceColumn);
                if (i >= 0) Infragistics.Documents.Excel.WorksheetCell.Store(ws.Sheet.Cell(row, i + 1), s.Value);
            }
            ws.Sheet.Columns().AdjustToContents();
            if (!string.IsNullOrEmpty(fileName)) wb.Save(fileName);
            return wb;
        }
    }
}

namespace Infragistics.Documents.Excel
{
    public enum WorkbookFormat { Excel97To2003, Excel2007 }
    public enum CellReferenceMode { A1, R1C1 }

    public class WorksheetCell
    {
        readonly ClosedXML.Excel.IXLCell cell;
        internal WorksheetCell(ClosedXML.Excel.IXLCell cell) { this.cell = cell; }
        public int RowIndex => cell.Address.RowNumber - 1;
        public int ColumnIndex => cell.Address.ColumnNumber - 1;
        /// <summary>The cell's value: Nothing when blank, else a Double, String, Boolean or DateTime.</summary>
        public object Value
        {
            get
            {
                var v = cell.Value;
                if (v.IsBlank) return null;
                if (v.IsNumber) return v.GetNumber();
                if (v.IsBoolean) return v.GetBoolean();
                if (v.IsDateTime) return v.GetDateTime();
                if (v.IsTimeSpan) return v.GetTimeSpan();
                return v.ToString(CultureInfo.CurrentCulture);
            }
            set => Store(cell, value);
        }
        internal static void Store(ClosedXML.Excel.IXLCell c, object v)
        {
            switch (v)
            {
                case null: case DBNull _: c.Value = ClosedXML.Excel.Blank.Value; break;
                case DateTime d: c.Value = d; break;
                case bool b: c.Value = b; break;
                case string s: c.Value = s; break;
                case TimeSpan t: c.Value = t; break;
                default:
                    if (v is IConvertible && !(v is char)) { try { c.Value = Convert.ToDouble(v, CultureInfo.InvariantCulture); break; } catch (FormatException) { } catch (InvalidCastException) { } }
                    c.Value = Convert.ToString(v, CultureInfo.CurrentCulture); break;
            }
        }
    }

    public class WorksheetCellCollection : IEnumerable<WorksheetCell>
    {
        readonly ClosedXML.Excel.IXLRow row;
        internal WorksheetCellCollection(ClosedXML.Excel.IXLRow row) { this.row = row; }
        public WorksheetCell this[int index] => new WorksheetCell(row.Cell(index + 1));
        public int Count => row.LastCellUsed()?.Address.ColumnNumber ?? 0;
        public IEnumerator<WorksheetCell> GetEnumerator() => Enumerable.Range(0, Count).Select(i => this[i]).GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class WorksheetRow
    {
        readonly ClosedXML.Excel.IXLRow row;
        internal WorksheetRow(ClosedXML.Excel.IXLRow row) { this.row = row; Cells = new WorksheetCellCollection(row); }
        public int Index => row.RowNumber() - 1;
        public WorksheetCellCollection Cells { get; }
    }

    public class WorksheetColumn
    {
        readonly ClosedXML.Excel.IXLColumn col;
        internal WorksheetColumn(ClosedXML.Excel.IXLColumn col) { this.col = col; }
        public int Index => col.ColumnNumber() - 1;
        public int Width { get => (int)(col.Width * 256); set => col.Width = value / 256.0; }
    }

    /// <summary>The rows that hold data, in order.</summary>
    public class WorksheetRowCollection : IEnumerable<WorksheetRow>
    {
        readonly ClosedXML.Excel.IXLWorksheet sheet;
        internal WorksheetRowCollection(ClosedXML.Excel.IXLWorksheet sheet) { this.sheet = sheet; }
        public WorksheetRow this[int index] => new WorksheetRow(sheet.Row(index + 1));
        public IEnumerator<WorksheetRow> GetEnumerator() => sheet.RowsUsed().Select(r => new WorksheetRow(r)).ToList().GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class WorksheetColumnCollection : IEnumerable<WorksheetColumn>
    {
        readonly ClosedXML.Excel.IXLWorksheet sheet;
        internal WorksheetColumnCollection(ClosedXML.Excel.IXLWorksheet sheet) { this.sheet = sheet; }
        public WorksheetColumn this[int index] => new WorksheetColumn(sheet.Column(index + 1));
        public IEnumerator<WorksheetColumn> GetEnumerator() => sheet.ColumnsUsed().Select(c => new WorksheetColumn(c)).ToList().GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Worksheet
    {
        internal readonly ClosedXML.Excel.IXLWorksheet Sheet;
        internal Worksheet(Workbook book, ClosedXML.Excel.IXLWorksheet sheet) { Workbook = book; Sheet = sheet; Rows = new WorksheetRowCollection(sheet); Columns = new WorksheetColumnCollection(sheet); }
        public Workbook Workbook { get; }
        public string Name { get => Sheet.Name; set => Sheet.Name = value; }
        public int Index => Sheet.Position - 1;
        public WorksheetRowCollection Rows { get; }
        public WorksheetColumnCollection Columns { get; }
        public WorksheetCell GetCell(string address) => GetCell(address, CellReferenceMode.A1);
        public WorksheetCell GetCell(string address, CellReferenceMode mode)
        {
            if (mode == CellReferenceMode.R1C1)
            {
                var m = System.Text.RegularExpressions.Regex.Match(address, @"^R(\d+)C(\d+)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                return new WorksheetCell(Sheet.Cell(int.Parse(m.Groups[1].Value), int.Parse(m.Groups[2].Value)));
            }
            return new WorksheetCell(Sheet.Cell(address));
        }
    }

    public class WorksheetCollection : IEnumerable<Worksheet>
    {
        readonly Workbook book;
        internal WorksheetCollection(Workbook book) { this.book = book; }
        public int Count => book.Book.Worksheets.Count;
        public Worksheet this[int index] => new Worksheet(book, book.Book.Worksheet(index + 1));
        public Worksheet this[string name] => new Worksheet(book, book.Book.Worksheet(name));
        public Worksheet Add(string name)
        {
            name = new string((name ?? "Sheet").Where(ch => "[]*?/\\:".IndexOf(ch) < 0).Take(31).ToArray());
            if (name == "") name = "Sheet" + (Count + 1);
            return new Worksheet(book, book.Book.Worksheets.Add(name));
        }
        public IEnumerator<Worksheet> GetEnumerator() => Enumerable.Range(0, Count).Select(i => this[i]).GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>An Excel workbook, kept as a ClosedXML workbook; loads and saves .xlsx.</summary>
    public class Workbook
    {
        internal readonly ClosedXML.Excel.XLWorkbook Book;
        public Workbook() : this(new ClosedXML.Excel.XLWorkbook()) { }
        /// <summary>
        /// A workbook made with no format here is Excel2007, unlike Infragistics, whose
        /// parameterless constructor gives Excel97To2003.
        /// </summary>
        public Workbook(WorkbookFormat format) : this() { CurrentFormat = format; }
        public WorkbookFormat CurrentFormat { get; private set; } = WorkbookFormat.Excel2007;
        Workbook(ClosedXML.Excel.XLWorkbook book) { Book = book; Worksheets = new WorksheetCollection(this); }
        public WorksheetCollection Worksheets { get; }
        public static Workbook Load(string fileName) => new Workbook(new ClosedXML.Excel.XLWorkbook(fileName));
        public static Workbook Load(System.IO.Stream stream) => new Workbook(new ClosedXML.Excel.XLWorkbook(stream));
        public void Save(string fileName) { using (var file = System.IO.File.Create(fileName)) Save(file); } // through a stream: ClosedXML refuses the .xls name the programs' save dialogs offer
        /// <summary>
        /// CurrentFormat is never read when saving: this stub always writes .xlsx through
        /// ClosedXML, unlike Infragistics, which writes the binary .xls format for an Excel97To2003
        /// workbook.
        /// </summary>
        public void Save(System.IO.Stream stream) { if (Book.Worksheets.Count == 0) Book.Worksheets.Add("Sheet1"); Book.SaveAs(stream); }
    }
}
