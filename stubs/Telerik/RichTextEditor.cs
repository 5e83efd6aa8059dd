// Stand-in for Telerik's RadRichTextEditor, RadDocument and HtmlFormatProvider: a RichTextBox editor with HTML import and export.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Telerik.WinForms.Documents.Model
{
    /// <summary>A document as its paragraphs of text.</summary>
    public class RadDocument
    {
        public RadDocument() { }
        internal RadDocument(IEnumerable<string> paragraphs) { Paragraphs.AddRange(paragraphs); }
        internal List<string> Paragraphs { get; } = new List<string>();
        internal string Text => string.Join("\n", Paragraphs);
    }
}

namespace Telerik.WinForms.Documents.FormatProviders.Html
{
    using Telerik.WinForms.Documents.Model;

    public enum ImageExportMode { None = 0, AutomaticInline = 1, Base64EncodedSrc = 2, ImageExportingEvent = 3 }

    public class HtmlExportSettings
    {
        public ImageExportMode ImageExportMode { get; set; }
    }

    public class HtmlFormatProvider
    {
        public HtmlExportSettings ExportSettings { get; set; } = new HtmlExportSettings();

        /// <summary>
        /// Writes only each paragraph's plain text in a p element and never reads ExportSettings,
        /// while Telerik's exporter also writes formatting and images as ImageExportMode chooses.
        /// </summary>
        public string Export(RadDocument document)
        {
            var sb = new StringBuilder("<html><head><meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf-8\" /></head><body>");
            foreach (var p in document?.Paragraphs ?? new List<string>())
                sb.Append("<p>").Append(p.Length == 0 ? "&nbsp;" : WebUtility.HtmlEncode(p)).Append("</p>");
            return sb.Append("</body></html>").ToString();
        }

        /// <summary>Reads the paragraphs of an HTML page: block tags and line breaks end a paragraph.</summary>
        public RadDocument Import(string html)
        {
            html = Regex.Replace(html ?? "", @"<(head|style|script)[^>]*>.*?</\1\s*>|<!--.*?-->", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            html = Regex.Replace(html, @"<br\s*/?>|</(p|div|li|tr|h[1-6])\s*>", "\n", RegexOptions.IgnoreCase);
            html = Regex.Replace(html, @"</t[dh]\s*>", "\t", RegexOptions.IgnoreCase);
            html = Regex.Replace(html, @"<[^>]*>", "");
            var lines = html.Split('\n').Select(l => WebUtility.HtmlDecode(Regex.Replace(l, @"[ \r]+", " ")).Replace('\u00a0', ' ').Trim().TrimEnd('\t')).ToList();
            while (lines.Count > 0 && lines[lines.Count - 1].Length == 0) lines.RemoveAt(lines.Count - 1);
            return new RadDocument(lines);
        }
    }
}

namespace Telerik.WinControls.RichTextEditor.UI
{
    public class FontFamily
    {
        public FontFamily(string familyName) { Source = familyName; }
        public string Source { get; }
    }
}

namespace Telerik.WinControls.UI
{
    using Telerik.WinForms.Documents.Model;

    public class RichTextEditorElement
    {
        private readonly RichTextBox _box;
        internal RichTextEditorElement(RichTextBox box) { _box = box; }
        public void ChangeFontFamily(Telerik.WinControls.RichTextEditor.UI.FontFamily fontFamily)
        {
            // Changes the font of all the text in the box, unlike Telerik, which applies the
            // family to the selection.
            _box.Font = new System.Drawing.Font(fontFamily.Source, _box.Font.Size);
        }
    }

    /// <summary>Rich text editor control whose document is the text of its inner RichTextBox.</summary>
    public class RadRichTextEditor : Control
    {
        private readonly RichTextBox _box = new RichTextBox { Dock = DockStyle.Fill, BorderStyle = BorderStyle.None };

        public RadRichTextEditor()
        {
            Controls.Add(_box);
            RichTextBoxElement = new RichTextEditorElement(_box);
            _box.TextChanged += (s, e) => OnTextChanged(e);
        }

        public RichTextEditorElement RichTextBoxElement { get; }
        public bool AcceptsReturn { get; set; } = true;
        public bool IsReadOnly { get => _box.ReadOnly; set => _box.ReadOnly = value; }
        public bool DocumentInheritsDefaultStyleSettings { get; set; }

        public RadDocument Document
        {
            // Each get builds a new text-only copy, unlike Telerik, which returns the editor's own
            // document.
            get => new RadDocument(_box.Text.Split('\n'));
            set => _box.Text = value?.Text ?? "";
        }
    }
}
