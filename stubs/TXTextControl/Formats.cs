// Stand-in for TX Text Control's format filters: plain text, RTF, HTML, Word XML/DOCX text, PDF output and its own internal format.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;
using System.Xml.Linq;

namespace TXTextControl
{
    internal static class Formats
    {
        // The stand-in's internal format: this marker line, then an XML document of text, RTF, fields, tables, headers and footers.
        private const string Marker = "TXSTANDIN-DOC/1\n";
        private static readonly XNamespace W = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";

        internal static string Extension(StreamType t)
        {
            switch (t)
            {
                case StreamType.AdobePDF: return "pdf";
                case StreamType.HTMLFormat: return "htm";
                case StreamType.RichTextFormat: case StreamType.MSWord: return t == StreamType.MSWord ? "doc" : "rtf";
                case StreamType.WordprocessingML: return "docx";
                case StreamType.XMLFormat: return "xml";
                case StreamType.PlainText: case StreamType.UnicodePlainText: return "txt";
                default: return "tx";
            }
        }

        #region Load
        internal static void LoadBytes(TextControl tc, byte[] data, StreamType type, LoadSettings settings)
        {
            if (data == null) throw new ArgumentNullException(nameof(data));
            if (StartsWith(data, Marker)) { LoadInternal(tc, Encoding.UTF8.GetString(data, Marker.Length, data.Length - Marker.Length), settings); return; }
            switch (type)
            {
                case StreamType.InternalFormat:
                case StreamType.InternalUnicodeFormat:
                    throw new FormatException("The data is not in the text control's internal format.");
                case StreamType.AdobePDF:
                    throw new NotSupportedException("PDF documents cannot be loaded.");
                case StreamType.UnicodePlainText:
                case StreamType.HTMLFormat:
                    LoadString(tc, DecodeText(data, type == StreamType.UnicodePlainText ? Encoding.Unicode : null), type == StreamType.UnicodePlainText ? StreamType.PlainText : type, settings);
                    return;
                case StreamType.MSWord:
                case StreamType.WordprocessingML:
                case StreamType.XMLFormat:
                    // A DOCX is read only for its paragraph text, tabs and breaks. Formatting,
                    // fields, tables, headers and footers are lost, unlike TX Text Control's Word
                    // filter.
                    if (data.Length > 1 && data[0] == 'P' && data[1] == 'K') { LoadPlain(tc, DocxText(data), settings); return; }
                    goto default;
                default:
                    LoadString(tc, DecodeText(data, null), type, settings);
                    return;
            }
        }

        internal static void LoadString(TextControl tc, string data, StreamType type, LoadSettings settings)
        {
            data = data ?? "";
            if (data.StartsWith(Marker)) { LoadInternal(tc, data.Substring(Marker.Length), settings); return; }
            if (data.TrimStart().StartsWith(@"{\rtf")) { tc.ResetContents(); tc.Body.Box.Rtf = data; tc.Body.ResetLength(); Fill(tc, settings); return; }
            switch (type)
            {
                case StreamType.HTMLFormat: LoadHtml(tc, data, settings); return;
                case StreamType.XMLFormat:
                case StreamType.MSWord:
                case StreamType.WordprocessingML:
                    if (data.TrimStart().StartsWith("<")) { LoadPlain(tc, WordXmlText(XDocument.Parse(data)), settings); return; }
                    break;
                case StreamType.InternalFormat:
                case StreamType.InternalUnicodeFormat:
                    throw new FormatException("The data is not in the text control's internal format.");
            }
            LoadPlain(tc, data, settings);
        }

        private static void LoadPlain(TextControl tc, string text, LoadSettings settings)
        {
            tc.ResetContents();
            tc.Body.Replace(0, 0, text);
            Fill(tc, settings);
        }

        private static void Fill(TextControl tc, LoadSettings settings)
        {
            if (settings == null) return;
            settings.PageSize = tc.PageSize.Copy();
            settings.PageMargins = tc.PageMargins.Copy();
        }

        private static bool StartsWith(byte[] data, string marker)
        {
            if (data.Length < marker.Length) return false;
            for (int i = 0; i < marker.Length; i++) if (data[i] != marker[i]) return false;
            return true;
        }

        private static string DecodeText(byte[] data, Encoding enc)
        {
            if (enc != null) return enc.GetString(data);
            if (data.Length >= 2 && data[0] == 0xFF && data[1] == 0xFE) return Encoding.Unicode.GetString(data, 2, data.Length - 2);
            if (data.Length >= 2 && data[1] == 0 && data[0] != 0) return Encoding.Unicode.GetString(data);
            if (data.Length >= 3 && data[0] == 0xEF && data[1] == 0xBB && data[2] == 0xBF) return Encoding.UTF8.GetString(data, 3, data.Length - 3);
            return Encoding.UTF8.GetString(data);
        }
        #endregion

        #region Internal format
        private static XElement PartXml(string name, TextPart p, params XAttribute[] extra)
        {
            return new XElement(name, extra,
                new XElement("Text", p.Text),
                new XElement("Rtf", p.Box.Rtf),
                p.Fields.Select(f => new XElement("Field", new XAttribute("Name", f.Name ?? ""), new XAttribute("Start", f.Pos), new XAttribute("Length", f.Len),
                    new XAttribute("Editable", f.Editable), new XAttribute("Deleteable", f.Deleteable), new XAttribute("ShowActivated", f.ShowActivated),
                    new XAttribute("DoubledInputPosition", f.DoubledInputPosition), new XAttribute("DoubleClickEvent", f.DoubleClickEvent))),
                p.Tables.Select(t => new XElement("Table", new XAttribute("ID", t.ID), new XAttribute("Start", t.Pos), new XAttribute("Rows", t.RowCount))));
        }

        private static void ReadPart(XElement x, TextPart p)
        {
            p.Clear();
            string text = (string)x.Element("Text") ?? "";
            string rtf = (string)x.Element("Rtf");
            if (!string.IsNullOrEmpty(rtf))
            {
                try { p.Box.Rtf = rtf; } catch (ArgumentException) { }
            }
            if (p.Box.Text != text.Replace("\r\n", "\n")) { p.Clear(); p.Replace(0, 0, text); }
            p.ResetLength();
            foreach (var f in x.Elements("Field"))
                p.Fields.Add(new TextField
                {
                    Part = p, Name = (string)f.Attribute("Name"), Pos = (int)f.Attribute("Start"), Len = (int)f.Attribute("Length"),
                    Editable = (bool)f.Attribute("Editable"), Deleteable = (bool)f.Attribute("Deleteable"), ShowActivated = (bool)f.Attribute("ShowActivated"),
                    DoubledInputPosition = (bool)f.Attribute("DoubledInputPosition"), DoubleClickEvent = (bool)f.Attribute("DoubleClickEvent")
                });
            foreach (var t in x.Elements("Table"))
                p.Tables.Add(new Table(p, (int)t.Attribute("Start"), (int)t.Attribute("Rows")) { ID = (int)t.Attribute("ID") });
        }

        private static string SaveInternal(TextControl tc, SaveSettings s)
        {
            var ps = s?.PageSize ?? tc.PageSize;
            var pm = s?.PageMargins ?? tc.PageMargins;
            var doc = new XElement("Document",
                new XElement("Page", new XAttribute("Width", ps.Width), new XAttribute("Height", ps.Height),
                    new XAttribute("Left", pm.Left), new XAttribute("Top", pm.Top), new XAttribute("Right", pm.Right), new XAttribute("Bottom", pm.Bottom)),
                PartXml("Body", tc.Body),
                tc.HeadersAndFooters.Items.Select(h => PartXml("HeaderFooter", h.Part, new XAttribute("Type", (int)h.Type))));
            return Marker + doc.ToString(SaveOptions.DisableFormatting);
        }

        private static void LoadInternal(TextControl tc, string xml, LoadSettings settings)
        {
            var doc = XElement.Parse(xml);
            tc.ResetContents();
            var page = doc.Element("Page");
            tc.PageSize = new PageSize((double)page.Attribute("Width"), (double)page.Attribute("Height"));
            tc.PageMargins = new PageMargins((double)page.Attribute("Left"), (double)page.Attribute("Top"), (double)page.Attribute("Right"), (double)page.Attribute("Bottom"));
            ReadPart(doc.Element("Body"), tc.Body);
            foreach (var h in doc.Elements("HeaderFooter"))
            {
                var type = (HeaderFooterType)(int)h.Attribute("Type");
                tc.HeadersAndFooters.Add(type);
                ReadPart(h, tc.HeadersAndFooters.GetItem(type).Part);
            }
            Fill(tc, settings);
        }

        /// <summary>Copies the fields and tables of one part into another whose text holds the first part's text at an offset.</summary>
        internal static void CopyLayout(TextPart from, TextPart to, int offset)
        {
            foreach (var f in from.Fields)
                to.Fields.Add(new TextField { Part = to, Name = f.Name, Pos = f.Pos + offset, Len = f.Len, Editable = f.Editable, Deleteable = f.Deleteable, ShowActivated = f.ShowActivated, DoubleClickEvent = f.DoubleClickEvent });
            foreach (var t in from.Tables)
                to.Tables.Add(new Table(to, t.Pos + offset, t.RowCount) { ID = to.Tables.Count + 1 });
        }
        #endregion

        #region Save
        internal static byte[] SaveBytes(TextControl tc, StreamType type, SaveSettings settings)
        {
            switch (type)
            {
                case StreamType.AdobePDF: return Pdf(tc);
                // Only the body's plain text goes into the DOCX. Formatting, fields, tables,
                // headers and footers are dropped, whereas TX Text Control writes them into the
                // file.
                case StreamType.WordprocessingML: return Docx(tc.Body.Text);
                case StreamType.UnicodePlainText: return Encoding.Unicode.GetBytes(tc.Body.Text.Replace("\n", "\r\n"));
                case StreamType.MSWord:
                // MSWord is saved as the RichTextBox's RTF in ASCII. TX Text Control writes a
                // binary Word document for this type.
                case StreamType.RichTextFormat: return Encoding.ASCII.GetBytes(tc.Body.Box.Rtf);
                default: return Encoding.UTF8.GetBytes(SaveString(tc, type, settings));
            }
        }

        internal static string SaveString(TextControl tc, StreamType type, SaveSettings settings)
        {
            switch (type)
            {
                case StreamType.PlainText: case StreamType.UnicodePlainText: return tc.Body.Text.Replace("\n", "\r\n");
                // This is the RichTextBox's own RTF of the body. Fields, tables, headers and
                // footers are not written into it, unlike TX Text Control's RTF filter.
                case StreamType.RichTextFormat: case StreamType.MSWord: return tc.Body.Box.Rtf;
                // Only the body text and table rows reach the HTML. Character formatting,
                // paragraph formatting and fields are dropped, unlike TX Text Control's HTML
                // filter.
                case StreamType.HTMLFormat: return Html(tc.Body);
                case StreamType.XMLFormat: return WordXml(tc.Body.Text).ToString();
                default: return SaveInternal(tc, settings);
            }
        }
        #endregion

        #region HTML
        private static string Html(TextPart p)
        {
            var sb = new StringBuilder("<html><head><meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf-8\" /></head><body>\n");
            var lines = p.Text.Split('\n');
            int pos = 0;
            Table open = null;
            for (int i = 0; i < lines.Length; i++)
            {
                var t = p.Tables.FirstOrDefault(x => pos >= x.Pos && pos <= x.End);
                if (t != open)
                {
                    if (open != null) sb.Append("</table>\n");
                    if (t != null) sb.Append("<table border=\"1\" cellspacing=\"0\">\n");
                    open = t;
                }
                if (t != null)
                    sb.Append("<tr>").Append(string.Concat(lines[i].Split('\t').Select(c => "<td>" + WebUtility.HtmlEncode(c) + "</td>"))).Append("</tr>\n");
                else
                    sb.Append(lines[i].Length == 0 ? "<br />" : WebUtility.HtmlEncode(lines[i]) + (i < lines.Length - 1 ? "<br />" : "")).Append('\n');
                pos += lines[i].Length + 1;
            }
            if (open != null) sb.Append("</table>\n");
            return sb.Append("</body></html>").ToString();
        }

        /// <summary>Reads the text of an HTML page: block tags become line breaks, table rows become table rows.</summary>
        private static void LoadHtml(TextControl tc, string html, LoadSettings settings)
        {
            html = Regex.Replace(html, @"<(head|style|script)[^>]*>.*?</\1\s*>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            html = Regex.Replace(html, @"<!--.*?-->", "", RegexOptions.Singleline);
            var sb = new StringBuilder();
            var tables = new List<(int start, int rows)>();
            int tableStart = -1, rows = 0;
            bool firstCell = true;
            foreach (Match m in Regex.Matches(html, @"<(/?)([a-zA-Z0-9]+)[^>]*>|([^<]+)"))
            {
                if (m.Groups[3].Success)
                {
                    string txt = WebUtility.HtmlDecode(Regex.Replace(m.Groups[3].Value, @"\s+", " "));
                    if (sb.Length == 0 || sb[sb.Length - 1] == '\n' || sb[sb.Length - 1] == '\t') txt = txt.TrimStart();
                    if (tableStart >= 0 && rows == 0) continue;
                    sb.Append(txt);
                    continue;
                }
                bool close = m.Groups[1].Value == "/";
                string tag = m.Groups[2].Value.ToLowerInvariant();
                switch (tag)
                {
                    case "br": sb.Append('\n'); break;
                    case "p": case "div": case "h1": case "h2": case "h3": case "h4": case "h5": case "h6": case "li":
                        if (close || (sb.Length > 0 && sb[sb.Length - 1] != '\n')) { if (tableStart < 0) sb.Append('\n'); }
                        break;
                    case "table":
                        if (!close) { if (sb.Length > 0 && sb[sb.Length - 1] != '\n') sb.Append('\n'); tableStart = sb.Length; rows = 0; }
                        else if (tableStart >= 0) { if (rows > 0) tables.Add((tableStart, rows)); tableStart = -1; }
                        break;
                    case "tr":
                        if (!close && tableStart >= 0) { if (rows > 0) sb.Append('\n'); rows++; firstCell = true; }
                        else if (close && tableStart < 0) sb.Append('\n');
                        break;
                    case "td": case "th":
                        if (!close && tableStart >= 0) { if (!firstCell) sb.Append('\t'); firstCell = false; }
                        break;
                }
            }
            string text = sb.ToString().TrimEnd('\n', ' ');
            tc.ResetContents();
            tc.Body.Replace(0, 0, text);
            int id = 1;
            foreach (var t in tables) tc.Body.Tables.Add(new Table(tc.Body, Math.Min(t.start, text.Length), t.rows) { ID = id++ });
            Fill(tc, settings);
        }
        #endregion

        #region Word XML and DOCX
        private static string WordXmlText(XDocument doc)
        {
            var paras = doc.Descendants().Where(e => e.Name.LocalName == "p");
            return string.Join("\n", paras.Select(p => string.Concat(p.Descendants().Select(e =>
                e.Name.LocalName == "t" ? e.Value : e.Name.LocalName == "tab" ? "\t" : e.Name.LocalName == "br" ? "\n" : ""))));
        }

        private static string DocxText(byte[] data)
        {
            using (var zip = new ZipArchive(new MemoryStream(data), ZipArchiveMode.Read))
            {
                var entry = zip.GetEntry("word/document.xml") ?? throw new FormatException("The file is not a Word document.");
                using (var s = entry.Open()) return WordXmlText(XDocument.Load(s));
            }
        }

        private static XDocument WordXml(string text)
        {
            return new XDocument(new XElement(W + "document", new XAttribute(XNamespace.Xmlns + "w", W.NamespaceName),
                new XElement(W + "body", text.Split('\n').Select(l => new XElement(W + "p",
                    new XElement(W + "r", l.Split('\t').Select((t, i) => new object[] { i > 0 ? new XElement(W + "tab") : null, new XElement(W + "t", new XAttribute(XNamespace.Xml + "space", "preserve"), t) })))))));
        }

        private static byte[] Docx(string text)
        {
            var ms = new MemoryStream();
            using (var zip = new ZipArchive(ms, ZipArchiveMode.Create, true))
            {
                void Add(string name, string content)
                {
                    using (var w = new StreamWriter(zip.CreateEntry(name).Open(), new UTF8Encoding(false))) w.Write(content);
                }
                Add("[Content_Types].xml", "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/word/document.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml\"/></Types>");
                Add("_rels/.rels", "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"word/document.xml\"/></Relationships>");
                Add("word/document.xml", "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>" + WordXml(text).ToString(SaveOptions.DisableFormatting));
            }
            return ms.ToArray();
        }
        #endregion

        #region PDF
        internal static string[] Wrap(string text, int width)
        {
            var result = new List<string>();
            foreach (var para in text.Split('\n'))
            {
                string rest = para;
                while (rest.Length > width)
                {
                    int cut = rest.LastIndexOf(' ', width);
                    if (cut <= 0) cut = width;
                    result.Add(rest.Substring(0, cut));
                    rest = rest.Substring(cut).TrimStart(' ');
                }
                result.Add(rest);
            }
            return result.ToArray();
        }

        /// <summary>Writes the document as a PDF: Helvetica text, wrapped lines, header and footer on each page.</summary>
        private static byte[] Pdf(TextControl tc)
        {
            var lines = tc.LayoutLines(tc.Body);
            float w = tc.PagePoints(tc.PageSize.Width), h = tc.PagePoints(tc.PageSize.Height);
            float left = tc.PagePoints(tc.PageMargins.Left), top = h - tc.PagePoints(tc.PageMargins.Top), bottom = tc.PagePoints(tc.PageMargins.Bottom);
            int perPage = tc.LinesPerPage;
            var pages = new List<string>();
            int li = 0;
            do
            {
                int n = pages.Count + 1;
                var sb = new StringBuilder("BT /F1 10 Tf " + TextControl.LineHeight.ToString(CultureInfo.InvariantCulture) + " TL\n");
                var hdr = tc.HeadersAndFooters.GetItem(n == 1 && tc.HeadersAndFooters.GetItem(HeaderFooterType.FirstPageHeader) != null ? HeaderFooterType.FirstPageHeader : HeaderFooterType.Header);
                var ftr = tc.HeadersAndFooters.GetItem(n == 1 && tc.HeadersAndFooters.GetItem(HeaderFooterType.FirstPageFooter) != null ? HeaderFooterType.FirstPageFooter : HeaderFooterType.Footer);
                sb.Append(F(left)).Append(' ').Append(F(top)).Append(" Td\n");
                if (hdr != null) foreach (var l in hdr.Part.Text.Split('\n')) sb.Append(PdfFile.Text(l)).Append(" Tj T*\n");
                for (int k = 0; k < perPage && li < lines.Length; k++)
                {
                    string l = lines[li++];
                    if (l.StartsWith("\f")) break;
                    sb.Append(PdfFile.Text(l)).Append(" Tj T*\n");
                }
                sb.Append("ET\n");
                if (ftr != null)
                {
                    var fl = ftr.Part.Text.Split('\n');
                    sb.Append("BT /F1 10 Tf 14 TL ").Append(F(left)).Append(' ').Append(F(bottom + 14 * (fl.Length - 1))).Append(" Td\n");
                    foreach (var l in fl) sb.Append(PdfFile.Text(l)).Append(" Tj T*\n");
                    sb.Append("ET\n");
                }
                pages.Add(sb.ToString());
            } while (li < lines.Length);

            var objs = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" + string.Join(" ", pages.Select((p, i) => (4 + i * 2) + " 0 R")) + "] /Count " + pages.Count + " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"
            };
            for (int i = 0; i < pages.Count; i++)
            {
                objs.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + F(w) + " " + F(h) + "] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (5 + i * 2) + " 0 R >>");
                var content = Encoding.GetEncoding(28591).GetBytes(pages[i]);
                objs.Add("<< /Length " + content.Length + " >>\nstream\n" + pages[i] + "endstream");
            }
            return PdfFile.Write(objs);
        }

        private static string F(float v) => v.ToString("0.##", CultureInfo.InvariantCulture);
        #endregion
    }
}
