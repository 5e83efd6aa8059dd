// Stand-in for the Infragistics WinForms suite: the grid's document exporter (PDF and XPS) and the Infragistics.Documents.Reports page settings it takes.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Security;
using System.Text;
using Infragistics.Documents.Reports.Report;

namespace Infragistics.Documents.Reports.Report
{
    public enum PageOrientation { Portrait, Landscape }

    /// <summary>Page margins in points.</summary>
    public class PageMargins
    {
        public PageMargins(float left, float top, float right, float bottom) { Left = left; Top = top; Right = right; Bottom = bottom; }
        public float Left { get; }
        public float Top { get; }
        public float Right { get; }
        public float Bottom { get; }
    }

    /// <summary>A paper size in points.</summary>
    public class PageSize
    {
        public PageSize(float width, float height) { Width = width; Height = height; }
        public float Width { get; }
        public float Height { get; }
    }

    public static class PageSizes
    {
        static readonly Dictionary<string, PageSize> Sizes = new Dictionary<string, PageSize>(StringComparer.OrdinalIgnoreCase)
        {
            ["A3"] = new PageSize(842, 1191), ["A4"] = new PageSize(595, 842), ["A5"] = new PageSize(420, 595),
            ["B4"] = new PageSize(729, 1032), ["B5"] = new PageSize(516, 729), ["Letter"] = new PageSize(612, 792),
            ["Legal"] = new PageSize(612, 1008), ["Executive"] = new PageSize(522, 756), ["Tabloid"] = new PageSize(792, 1224),
        };
        public static PageSize Letter => Sizes["Letter"];
        /// <summary>The size named by a printer paper name ("A4", "Letter", "A4 210 x 297 mm", ...); null when the name is unknown.</summary>
        public static PageSize GetPageSize(string name)
        {
            if (string.IsNullOrWhiteSpace(name)) return null;
            var first = name.Trim().Split(' ')[0];
            return Sizes.TryGetValue(name.Trim(), out var s) || Sizes.TryGetValue(first, out s) ? s : null;
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.DocumentExport
{
    public enum GridExportFileFormat { PDF, XPS }

    /// <summary>Writes a grid's visible columns and rows as a paged table to a PDF or XPS file.</summary>
    public class UltraGridDocumentExporter : Component
    {
        const float FontSize = 9, LineHeight = 12;
        public PageMargins Margins { get; set; } = new PageMargins(36, 36, 36, 36);
        public PageOrientation TargetPaperOrientation { get; set; }
        public PageSize TargetPaperSize { get; set; } = PageSizes.Letter;

        /// <summary>
        /// Each cell becomes a bare text run in one of two fixed fonts, with no borders, fills or
        /// colors. UltraGridDocumentExporter reproduces the grid's cell appearance in the document.
        /// </summary>
        struct Run { public float X, Y; public string Text; public bool Bold; }

        public void Export(UltraGrid grid, string fileName, GridExportFileFormat format)
        {
            var size = TargetPaperSize ?? PageSizes.Letter;
            float w = size.Width, h = size.Height;
            if (TargetPaperOrientation == PageOrientation.Landscape ^ w > h) { var t = w; w = h; h = t; }
            var pages = Layout(grid, w, h);
            if (format == GridExportFileFormat.PDF) File.WriteAllBytes(fileName, Pdf(pages, w, h));
            else Xps(pages, w, h, fileName);
        }

        /// <summary>Lays the table out in pages of text runs, positions in points from the page's top left.</summary>
        List<List<Run>> Layout(UltraGrid grid, float w, float h)
        {
            var m = Margins ?? new PageMargins(36, 36, 36, 36);
            // Only the first band's columns and rows are exported in this stub.
            // UltraGridDocumentExporter also writes child-band rows of hierarchical data.
            var cols = grid.DisplayLayout.Bands.Count == 0 ? new List<UltraGridColumn>() : grid.DisplayLayout.Bands[0].Columns.List.Where(c => !c.Hidden).ToList();
            var rows = UltraGridBase.AllDataRows(grid.Rows).Where(r => r.Band.Index == 0 && !r.HiddenResolved)
                .Select(r => cols.Select(c => r.Cells[c].Text).ToArray()).ToList();
            if (grid.DisplayLayout.Bands.Count > 0 && grid.DisplayLayout.Bands[0].Summaries.Count > 0)
            {
                var line = new string[cols.Count];
                foreach (var s in grid.DisplayLayout.Bands[0].Summaries)
                {
                    int i = cols.IndexOf(s.SummaryPositionColumn ?? s.SourceColumn);
                    if (i >= 0) line[i] = s.DisplayText;
                }
                rows.Add(line);
            }
            float avail = w - m.Left - m.Right, total = Math.Max(1, cols.Sum(c => c.Width));
            var xs = new List<float>(); var widths = new List<float>();
            float x = m.Left;
            foreach (var c in cols) { xs.Add(x); widths.Add(c.Width * avail / total); x += c.Width * avail / total; }
            string Fit(string s, int i) { int n = Math.Max(1, (int)(widths[i] / (FontSize * 0.5f)) - 1); s = (s ?? "").Replace('\r', ' ').Replace('\n', ' '); return s.Length > n ? s.Substring(0, n) : s; }

            var pages = new List<List<Run>>();
            int next = 0;
            do
            {
                var page = new List<Run>();
                float y = m.Top;
                if (!string.IsNullOrEmpty(grid.Text) && pages.Count == 0) { page.Add(new Run { X = m.Left, Y = y, Text = grid.Text, Bold = true }); y += LineHeight * 2; }
                for (int i = 0; i < cols.Count; i++) page.Add(new Run { X = xs[i], Y = y, Text = Fit(cols[i].Header.Caption, i), Bold = true });
                y += LineHeight * 1.5f;
                while (next < rows.Count && y + LineHeight <= h - m.Bottom - LineHeight)
                {
                    for (int i = 0; i < cols.Count; i++) page.Add(new Run { X = xs[i], Y = y, Text = Fit(rows[next][i], i) });
                    y += LineHeight; next++;
                }
                pages.Add(page);
            } while (next < rows.Count);
            for (int p = 0; p < pages.Count; p++)
                pages[p].Add(new Run { X = m.Left, Y = h - m.Bottom - LineHeight, Text = "Page " + (p + 1) + " of " + pages.Count });
            return pages;
        }

        static string F(float v) => v.ToString("0.##", CultureInfo.InvariantCulture);

        static byte[] Pdf(List<List<Run>> pages, float w, float h)
        {
            var objs = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" + string.Join(" ", pages.Select((p, i) => (5 + i * 2) + " 0 R")) + "] /Count " + pages.Count + " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica-Bold /Encoding /WinAnsiEncoding >>"
            };
            foreach (var page in pages)
            {
                var sb = new StringBuilder();
                foreach (var r in page.Where(r => !string.IsNullOrEmpty(r.Text)))
                    sb.Append("BT /").Append(r.Bold ? "F2 " : "F1 ").Append(F(FontSize)).Append(" Tf ").Append(F(r.X)).Append(' ').Append(F(h - r.Y - FontSize)).Append(" Td ").Append(PdfFile.Text(r.Text)).Append(" Tj ET\n");
                objs.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + F(w) + " " + F(h) + "] /Resources << /Font << /F1 3 0 R /F2 4 0 R >> >> /Contents " + (objs.Count + 2) + " 0 R >>");
                objs.Add("<< /Length " + sb.Length + " >>\nstream\n" + sb + "endstream");
            }
            return PdfFile.Write(objs);
        }

        /// <summary>A TrueType font of the machine, embedded in the XPS package for its glyphs.</summary>
        static string FindFont()
        {
            var dirs = new[] { Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "/usr/share/fonts", "/usr/local/share/fonts", "/Library/Fonts" }.Where(d => !string.IsNullOrEmpty(d) && Directory.Exists(d));
            var files = dirs.SelectMany(d => Directory.EnumerateFiles(d, "*.ttf", SearchOption.AllDirectories)).ToList();
            return files.FirstOrDefault(f => new[] { "arial.ttf", "DejaVuSans.ttf", "LiberationSans-Regular.ttf" }.Contains(Path.GetFileName(f), StringComparer.OrdinalIgnoreCase))
                ?? files.FirstOrDefault() ?? throw new NotSupportedException("XPS export needs a TrueType font on this machine.");
        }

        static void Xps(List<List<Run>> pages, float w, float h, string fileName)
        {
            const string ns = "http://schemas.microsoft.com/xps/2005/06", rel = "http://schemas.openxmlformats.org/package/2006/relationships";
            float k = 96f / 72f;
            var font = FindFont();
            if (File.Exists(fileName)) File.Delete(fileName);
            using (var zip = ZipFile.Open(fileName, ZipArchiveMode.Create))
            {
                void Put(string name, string text) { using (var s = new StreamWriter(zip.CreateEntry(name).Open(), new UTF8Encoding(false))) s.Write(text); }
                Put("[Content_Types].xml", "<?xml version=\"1.0\" encoding=\"utf-8\"?><Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\">" +
                    "<Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/>" +
                    "<Default Extension=\"fdseq\" ContentType=\"application/vnd.ms-package.xps-fixeddocumentsequence+xml\"/>" +
                    "<Default Extension=\"fdoc\" ContentType=\"application/vnd.ms-package.xps-fixeddocument+xml\"/>" +
                    "<Default Extension=\"fpage\" ContentType=\"application/vnd.ms-package.xps-fixedpage+xml\"/>" +
                    "<Default Extension=\"ttf\" ContentType=\"application/vnd.ms-opentype\"/></Types>");
                Put("_rels/.rels", "<?xml version=\"1.0\" encoding=\"utf-8\"?><Relationships xmlns=\"" + rel + "\"><Relationship Id=\"R0\" Type=\"http://schemas.microsoft.com/xps/2005/06/fixedrepresentation\" Target=\"/FixedDocSeq.fdseq\"/></Relationships>");
                Put("FixedDocSeq.fdseq", "<FixedDocumentSequence xmlns=\"" + ns + "\"><DocumentReference Source=\"/Documents/1/FixedDoc.fdoc\"/></FixedDocumentSequence>");
                Put("Documents/1/FixedDoc.fdoc", "<FixedDocument xmlns=\"" + ns + "\">" + string.Concat(pages.Select((p, i) => "<PageContent Source=\"/Documents/1/Pages/" + (i + 1) + ".fpage\"/>")) + "</FixedDocument>");
                zip.CreateEntryFromFile(font, "Resources/Font.ttf");
                for (int i = 0; i < pages.Count; i++)
                {
                    var sb = new StringBuilder("<FixedPage xmlns=\"" + ns + "\" xml:lang=\"und\" Width=\"" + F(w * k) + "\" Height=\"" + F(h * k) + "\">");
                    foreach (var r in pages[i].Where(r => !string.IsNullOrEmpty(r.Text)))
                        sb.Append("<Glyphs Fill=\"#FF000000\" FontUri=\"/Resources/Font.ttf\" FontRenderingEmSize=\"").Append(F(FontSize * k))
                          .Append("\" OriginX=\"").Append(F(r.X * k)).Append("\" OriginY=\"").Append(F((r.Y + FontSize) * k)).Append('"')
                          .Append(r.Bold ? " StyleSimulations=\"BoldSimulation\"" : "")
                          .Append(" UnicodeString=\"").Append(r.Text.StartsWith("{") ? "{}" : "").Append(SecurityElement.Escape(r.Text)).Append("\"/>");
                    Put("Documents/1/Pages/" + (i + 1) + ".fpage", sb.Append("</FixedPage>").ToString());
                    Put("Documents/1/Pages/_rels/" + (i + 1) + ".fpage.rels", "<?xml version=\"1.0\" encoding=\"utf-8\"?><Relationships xmlns=\"" + rel + "\"><Relationship Id=\"R1\" Type=\"http://schemas.microsoft.com/xps/2005/06/required-resource\" Target=\"/Resources/Font.ttf\"/></Relationships>");
                }
            }
        }
    }
}
