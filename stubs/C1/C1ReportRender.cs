// Stand-in for ComponentOne C1Report rendering: lays the sections out into pages over the rows given and draws their fields.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Globalization;
using System.Linq;
using System.Text;

namespace C1.C1Report
{
    internal class PageItem
    {
        public Section Section;
        public DataRow Row;
        public double Top;
    }

    internal class ReportPage
    {
        public readonly List<PageItem> Items = new List<PageItem>();
        public DataRow FirstRow;
    }

    /// <summary>Prints the report's pages.</summary>
    internal class ReportDocument : PrintDocument
    {
        private readonly C1Report _report;
        private int _page;
        public ReportDocument(C1Report report) { _report = report; }

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            _report.LayoutPages();
            _page = 0;
            var size = _report.PageSize;
            DefaultPageSettings.Landscape = size.Width > size.Height;
            if (_report.Pages.Count == 0) e.Cancel = true;
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            e.Graphics.PageUnit = GraphicsUnit.Display;
            _report.DrawPage(e.Graphics, _page++, 0, 0, 100f / 72f);
            e.HasMorePages = _page < _report.Pages.Count && !_report.Cancel;
        }
    }

    public partial class C1Report
    {
        internal List<ReportPage> Pages = new List<ReportPage>();
        /// <summary>Page size in twips.</summary>
        internal SizeF PageSize { get; private set; }

        private SizeF PaperSizeTwips()
        {
            SizeF s;
            switch (Layout.PaperSize)
            {
                case PaperKind.Letter: s = new SizeF(850, 1100); break;
                case PaperKind.Legal: s = new SizeF(850, 1400); break;
                case PaperKind.A4: s = new SizeF(827, 1169); break;
                case PaperKind.A3: s = new SizeF(1169, 1654); break;
                case PaperKind.A5: s = new SizeF(583, 827); break;
                case PaperKind.Executive: s = new SizeF(725, 1050); break;
                case PaperKind.Tabloid: s = new SizeF(1100, 1700); break;
                default:
                    try
                    {
                        var p = new PrinterSettings().DefaultPageSettings.PaperSize;
                        s = new SizeF(p.Width, p.Height);
                    }
                    catch (InvalidPrinterException) { s = new SizeF(827, 1169); }
                    break;
            }
            s = new SizeF(s.Width * 14.4f, s.Height * 14.4f);
            bool landscape = Layout.Orientation == OrientationEnum.Landscape ||
                             (Layout.Orientation == OrientationEnum.Auto && Layout.Width + Layout.MarginLeft + Layout.MarginRight > s.Width);
            return landscape ? new SizeF(Math.Max(s.Width, s.Height), Math.Min(s.Width, s.Height)) : s;
        }

        private static DataTable TableOf(object recordset)
        {
            switch (recordset)
            {
                case DataTable t: return t;
                case DataView v: return v.ToTable();
                case DataSet ds: return ds.Tables.Count > 0 ? ds.Tables[0] : null;
                default: return null;
            }
        }

        private static string ColumnName(DataTable t, string expr)
        {
            if (t == null || string.IsNullOrWhiteSpace(expr)) return null;
            string n = expr.Trim();
            if (n.StartsWith("[") && n.EndsWith("]")) n = n.Substring(1, n.Length - 2);
            return t.Columns.Contains(n) ? t.Columns[n].ColumnName : null;
        }

        /// <summary>Lays the sections out into pages: report header, page headers, group headers and footers on change of
        /// their group value, one detail band a row, report footer; page footers are drawn on each page.</summary>
        internal void LayoutPages()
        {
            IsBusy = true;
            try
            {
                PageSize = PaperSizeTwips();
                var table = TableOf(DataSource.Recordset);
                var rows = new List<DataRow>();
                if (table != null)
                {
                    var view = new DataView(table);
                    var sort = Groups.List.Where(g => g.Sort != SortEnum.NoSort && ColumnName(table, g.GroupBy) != null)
                                     .Select(g => "[" + ColumnName(table, g.GroupBy) + "]" + (g.Sort == SortEnum.Descending ? " DESC" : " ASC"));
                    view.Sort = string.Join(", ", sort);
                    rows.AddRange(view.Cast<DataRowView>().Select(r => r.Row));
                }

                Pages = new List<ReportPage>();
                var header = Sections[SectionTypeEnum.Header];
                var pageHeader = Sections[SectionTypeEnum.PageHeader];
                var pageFooter = Sections[SectionTypeEnum.PageFooter];
                double bottom = PageSize.Height - Layout.MarginBottom - (Shown(pageFooter) ? pageFooter.Height : 0);
                ReportPage page = null;
                double y = 0;

                // Each section takes exactly its set Height here, whereas C1Report grows or
                // shrinks sections and fields marked CanGrow or CanShrink to fit their content, so
                // long text never pushes later bands down in this stub.
                void Add(Section s, DataRow row) { page.Items.Add(new PageItem { Section = s, Row = row, Top = y }); y += s.Height; }
                void NewPage(DataRow row)
                {
                    page = new ReportPage { FirstRow = row };
                    Pages.Add(page);
                    y = Layout.MarginTop;
                    if (Pages.Count == 1 && Shown(header)) Add(header, row);
                    if (Shown(pageHeader)) Add(pageHeader, row);
                }
                void Place(Section s, DataRow row)
                {
                    if (!Shown(s)) return;
                    // The only page break is an overflow past the footer line; C1Report also
                    // breaks before or after a section by its ForcePageBreak setting and can keep
                    // a group together, and this stub ignores both.
                    if (y + s.Height > bottom && page.Items.Any(i => i.Section != pageHeader && i.Section != header)) NewPage(row);
                    Add(s, row);
                }

                NewPage(rows.FirstOrDefault());
                string[] keys = null;
                DataRow last = null;
                foreach (var row in rows)
                {
                    if (Cancel) break;
                    var now = Groups.List.Select(g => Evaluate(g.GroupBy, row, 0, 0)).ToArray();
                    int changed = keys == null ? 0 : Enumerable.Range(0, now.Length).Where(k => now[k] != keys[k]).DefaultIfEmpty(now.Length).First();
                    if (keys != null)
                        for (int k = now.Length - 1; k >= changed; k--) Place(Groups.List[k].SectionFooter, last);
                    for (int k = changed; k < now.Length; k++) Place(Groups.List[k].SectionHeader, row);
                    Place(Sections[SectionTypeEnum.Detail], row);
                    keys = now;
                    last = row;
                }
                if (last != null)
                    for (int k = Groups.List.Count - 1; k >= 0; k--) Place(Groups.List[k].SectionFooter, last);
                Place(Sections[SectionTypeEnum.Footer], last);
            }
            finally { IsBusy = false; }
        }

        private static bool Shown(Section s) => s.Visible && s.Height > 0;

        private float _ox, _oy, _k;

        /// <summary>Maps a rectangle in twips on the page to the graphics' units.</summary>
        private RectangleF Map(double left, double top, double width, double height) =>
            new RectangleF(_ox + (float)(left / 20) * _k, _oy + (float)(top / 20) * _k, (float)(width / 20) * _k, (float)(height / 20) * _k);

        /// <summary>Draws one laid-out page with its top left corner at (ox, oy) and k graphics units to the point.</summary>
        internal void DrawPage(Graphics g, int index, float ox, float oy, float k)
        {
            if (index < 0 || index >= Pages.Count) return;
            _ox = ox; _oy = oy; _k = k;
            var page = Pages[index];
            foreach (var item in page.Items) DrawSection(g, item.Section, item.Row, item.Top, index + 1);
            var pf = Sections[SectionTypeEnum.PageFooter];
            if (Shown(pf)) DrawSection(g, pf, page.FirstRow, PageSize.Height - Layout.MarginBottom - pf.Height, index + 1);
        }

        private void DrawSection(Graphics g, Section s, DataRow row, double top, int page)
        {
            if (s.BackColor.A > 0)
                using (var b = new SolidBrush(s.BackColor)) g.FillRectangle(b, Map(Layout.MarginLeft, top, Layout.Width, s.Height));
            foreach (var f in s.Fields.List.Where(f => f.Visible)) DrawField(g, f, row, top, page);
        }

        private void DrawField(Graphics g, Field f, DataRow row, double top, int page)
        {
            var r = Map(Layout.MarginLeft + f.Left, top + f.Top, f.Width, f.Height);
            float penWidth = (float)(f.LineWidth / 20) * _k;
            if (f.LineSlant != LineSlantEnum.NoSlant)
            {
                using (var pen = new Pen(f.BorderStyle == BorderStyleEnum.Transparent ? f.ForeColor : f.BorderColor, penWidth))
                {
                    if (f.LineSlant == LineSlantEnum.Forward) g.DrawLine(pen, r.Left, r.Bottom, r.Right, r.Top);
                    else g.DrawLine(pen, r.Left, r.Top, r.Right, r.Bottom);
                }
                return;
            }
            if (f.BackStyle == BackStyleEnum.Opaque)
                using (var b = new SolidBrush(f.BackColor)) g.FillRectangle(b, r);
            object value = f.Calculated ? EvaluateValue(f.Text, row, page, Pages.Count) : f.Text;
            // FormatValue gets no format string, so a field's Format setting in C1Report
            // (currency, percent, custom date patterns) has no effect here, and values print in
            // the current culture's default text.
            string text = FormatValue(value);
            if (text.Length > 0)
            {
                int a = (int)f.Align;
                var horizontal = a >= 9 ? (IsNumber(value) ? StringAlignment.Far : StringAlignment.Near)
                                        : (StringAlignment)(a % 3);
                var vertical = a >= 9 ? (StringAlignment)(a - 9) : (StringAlignment)(a / 3);
                float inset = (float)(f.MarginLeft / 20) * _k;
                using (var font = f.Font.ToFont(_k))
                using (var brush = new SolidBrush(f.ForeColor))
                using (var fmt = new StringFormat { Alignment = horizontal, LineAlignment = vertical, Trimming = StringTrimming.EllipsisCharacter })
                {
                    if (!f.WordWrap) fmt.FormatFlags |= StringFormatFlags.NoWrap;
                    // a line taller than the field still shows, overflowing it a little
                    var textRect = new RectangleF(r.X + inset, r.Y, Math.Max(0, r.Width - inset), Math.Max(r.Height, font.GetHeight(g)));
                    g.DrawString(text, font, brush, textRect, fmt);
                }
            }
            if (f.BorderStyle != BorderStyleEnum.Transparent)
                using (var pen = new Pen(f.BorderColor, penWidth) { DashStyle = (DashStyle)Math.Max(0, (int)f.BorderStyle - 1) })
                    g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
        }

        private static bool IsNumber(object v) => v is int || v is long || v is short || v is decimal || v is double || v is float || v is byte;

        private static string FormatValue(object v)
        {
            if (v == null || v is DBNull) return "";
            if (v is DateTime d) return d.TimeOfDay == TimeSpan.Zero ? d.ToShortDateString() : d.ToString();
            return Convert.ToString(v, CultureInfo.CurrentCulture);
        }

        private string Evaluate(string expr, DataRow row, int page, int pages) => FormatValue(EvaluateValue(expr, row, page, pages));

        /// <summary>Evaluates a field expression: terms joined by &amp;, each a "string", a [column] or bare column name, Page, Pages or Now.</summary>
        private static object EvaluateValue(string expr, DataRow row, int page, int pages)
        {
            if (string.IsNullOrWhiteSpace(expr)) return "";
            var table = row?.Table;
            string whole = ColumnName(table, expr);
            if (whole != null) return row[whole];
            // Only & joins are split here, whereas C1Report evaluates full VBScript expressions.
            // Operators such as + or comparisons, and functions such as IIf or Format, don't match
            // a column, Page, Pages, Now or a plain number, so in this stub they come out as
            // #Error.
            var terms = DataSource.SplitOutside(expr, '&');
            if (terms.Count == 1) return Term(terms[0].Trim(), row, page, pages);
            var sb = new StringBuilder();
            foreach (var t in terms) sb.Append(FormatValue(Term(t.Trim(), row, page, pages)));
            return sb.ToString();
        }

        private static object Term(string t, DataRow row, int page, int pages)
        {
            if (t.Length >= 2 && t[0] == '"' && t[t.Length - 1] == '"') return t.Substring(1, t.Length - 2).Replace("\"\"", "\"");
            string col = ColumnName(row?.Table, t);
            if (col != null) return row[col];
            switch (t.ToLowerInvariant())
            {
                case "page": return page;
                case "pages": return pages;
                case "now": case "now()": return DateTime.Now;
            }
            if (double.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, out double n)) return n;
            return "#Error";
        }
    }
}
