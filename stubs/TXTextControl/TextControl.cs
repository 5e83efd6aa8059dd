// Stand-in for TX Text Control's TextControl: a WinForms control holding a RichTextBox for the main text.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace TXTextControl
{
    public class TextControl : Control
    {
        private readonly RichTextBox _box = new RichTextBox { BorderStyle = BorderStyle.None, Dock = DockStyle.Fill, HideSelection = false, AcceptsTab = true };
        internal readonly TextPart Body;
        private TextPart _active;
        private EditMode _editMode;
        private string _printName;
        private int _printLine;
        private int _printPage;

        public TextControl()
        {
            Body = new TextPart(_box);
            _active = Body;
            Controls.Add(_box);
            Selection = new Selection(Body);
            TextFields = new TextFieldCollection(Body);
            Tables = new TableCollection(Body);
            HeadersAndFooters = new HeaderFooterCollection(this);
            Images = new ImageCollection(this);
            TextFrames = new TextFrameCollection();
            _box.TextChanged += (s, e) => Changed?.Invoke(this, EventArgs.Empty);
            _box.SelectionChanged += (s, e) => InputPositionChanged?.Invoke(this, EventArgs.Empty);
            _box.MouseDown += (s, e) => OnMouseDown(e);
            _box.GotFocus += (s, e) => OnGotFocus(e);
            _box.DoubleClick += (s, e) => OnFieldDoubleClick();
        }

        #region Properties
        public override string Text
        {
            get => _box.Text;
            set { Body.Clear(); Body.Replace(0, 0, value ?? ""); }
        }
        public override Font Font { get => base.Font; set { base.Font = value; _box.Font = value; } }
        public override Color BackColor { get => base.BackColor; set { base.BackColor = value; _box.BackColor = value; } }
        public EditMode EditMode { get => _editMode; set { _editMode = value; _box.ReadOnly = value != EditMode.Edit; } }
        /// <summary>
        /// Only stored here, so the view never changes, unlike TX Text Control, which switches its
        /// display between the page and draft layouts.
        /// </summary>
        public ViewMode ViewMode { get; set; } = ViewMode.PageView;
        public bool AllowDrag { get => _box.AllowDrop; set => _box.AllowDrop = value; }
        public int ZoomFactor { get => (int)Math.Round(_box.ZoomFactor * 100); set => _box.ZoomFactor = Math.Max(10, value) / 100f; }
        public PageMargins PageMargins { get; set; } = new PageMargins();
        public PageSize PageSize { get; set; } = new PageSize();
        /// <summary>
        /// The bars set here are only stored and never attached, unlike TX Text Control, where an
        /// assigned bar is connected to the control and follows its input position.
        /// </summary>
        public ButtonBar ButtonBar { get; set; }
        public RulerBar RulerBar { get; set; }
        public RulerBar VerticalRulerBar { get; set; }
        public StatusBar StatusBar { get; set; }
        public HeaderFooterActivationStyle HeaderFooterActivationStyle { get; set; }
        public bool TextFrameMarkerLines { get; set; } = true;
        public Point ScrollLocation
        {
            get => new Point(0, _box.GetPositionFromCharIndex(0).Y < 0 ? -_box.GetPositionFromCharIndex(0).Y : 0);
            // Only a Y of zero or less has an effect here, and then it scrolls to the start of the
            // text, unlike TX Text Control, which scrolls to any given location.
            set { if (value.Y <= 0) { _box.Select(0, 0); _box.ScrollToCaret(); } }
        }

        /// <summary>The selection of the active part (main text, or the activated header or footer).</summary>
        public Selection Selection { get; private set; }
        public TextFieldCollection TextFields { get; }
        public TableCollection Tables { get; }
        public HeaderFooterCollection HeadersAndFooters { get; }
        public ImageCollection Images { get; }
        public TextFrameCollection TextFrames { get; }

        public bool CanCopy => _active.Box.SelectionLength > 0;
        public bool CanPaste => _editMode == EditMode.Edit && Clipboard.ContainsText();
        public bool CanUndo => _active.Box.CanUndo;
        public bool CanRedo => _active.Box.CanRedo;
        public string UndoActionName => _active.Box.UndoActionName;
        public string RedoActionName => _active.Box.RedoActionName;
        #endregion

        #region Events
        public event EventHandler Changed;
        public event EventHandler InputPositionChanged;
        public event DocumentLinkEventHandler DocumentLinkClicked;
        public event HeaderFooterEventHandler HeaderFooterActivated;
        public event HeaderFooterEventHandler HeaderFooterDeactivated;
        public event ImageEventHandler ImageRightClicked;
        public event TextFieldEventHandler TextFieldDoubleClicked;
        public event TextFrameEventHandler TextFrameRightClicked;

        private void OnFieldDoubleClick()
        {
            int pos = _box.SelectionStart;
            var field = Body.Fields.FirstOrDefault(f => pos >= f.Pos && pos <= f.Pos + f.Len);
            if (field != null && field.DoubleClickEvent) TextFieldDoubleClicked?.Invoke(this, new TextFieldEventArgs(field));
        }

        internal void ActivateHeaderFooter(HeaderFooter hf)
        {
            var old = _active == Body ? null : HeadersAndFooters.Items.FirstOrDefault(h => h.Part == _active);
            if (old == hf) return;
            if (old != null) HeaderFooterDeactivated?.Invoke(this, new HeaderFooterEventArgs(old));
            _active = hf == null ? Body : hf.Part;
            Selection = hf == null ? new Selection(Body) : hf.Selection;
            if (hf != null) HeaderFooterActivated?.Invoke(this, new HeaderFooterEventArgs(hf));
        }
        #endregion

        #region Editing
        public void Select(int start, int length) => _active.Box.Select(Math.Max(0, start), Math.Max(0, length));
        public void SelectAll() => _active.Box.SelectAll();
        /// <summary>Deletes the selected text.</summary>
        public void Clear() { if (_editMode == EditMode.Edit) Selection.Text = ""; }
        public void Copy() => _active.Box.Copy();
        public void Cut() { if (_editMode == EditMode.Edit && CanCopy) { Copy(); Selection.Text = ""; } }
        public void Paste() { if (CanPaste) Selection.Text = Clipboard.GetText(); }
        public void Undo() => _active.Box.Undo();
        public void Redo() => _active.Box.Redo();

        /// <summary>Empties the document: main text, fields, tables, headers, footers, images and frames.</summary>
        public void ResetContents()
        {
            ActivateHeaderFooter(null);
            Body.Clear();
            HeadersAndFooters.Items.Clear();
            Images.Items.Clear();
            TextFrames.Items.Clear();
        }

        /// <summary>Finds text from a position; returns its index or -1.</summary>
        public int Find(string text, int start, FindOptions options)
        {
            if (string.IsNullOrEmpty(text)) return -1;
            var cmp = (options & FindOptions.MatchCase) != 0 ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            string t = _active.Text;
            int i;
            if ((options & FindOptions.Reverse) != 0)
                i = start <= 0 || start >= t.Length ? t.LastIndexOf(text, cmp) : t.LastIndexOf(text, start, cmp);
            else
                i = start >= t.Length ? -1 : t.IndexOf(text, Math.Max(0, start), cmp);
            if (i >= 0) _active.Box.Select(i, text.Length);
            return i;
        }

        /// <summary>
        /// Asks for the text in a plain input box and searches forward once, wrapping to the start
        /// once, instead of showing TX Text Control's find dialog.
        /// </summary>
        public DialogResult Find()
        {
            string what = Microsoft.VisualBasic.Interaction.InputBox("Find what:", "Find", _active.Box.SelectedText);
            if (string.IsNullOrEmpty(what)) return DialogResult.Cancel;
            if (Find(what, _active.Box.SelectionStart + _active.Box.SelectionLength, FindOptions.None) < 0 && Find(what, 0, FindOptions.None) < 0)
                MessageBox.Show("'" + what + "' was not found.", "Find");
            return DialogResult.OK;
        }

        /// <summary>Asks for a text and its replacement and replaces every occurrence.</summary>
        public void Replace()
        {
            string what = Microsoft.VisualBasic.Interaction.InputBox("Find what:", "Replace", _active.Box.SelectedText);
            if (string.IsNullOrEmpty(what)) return;
            string with = Microsoft.VisualBasic.Interaction.InputBox("Replace with:", "Replace", "");
            int i = 0;
            while ((i = _active.Text.IndexOf(what, i, StringComparison.OrdinalIgnoreCase)) >= 0)
            {
                _active.Replace(i, what.Length, with);
                i += with.Length;
            }
        }

        public DialogResult FontDialog()
        {
            using (var dlg = new FontDialog { Font = _active.Box.SelectionFont ?? Font, ShowColor = true, Color = _active.Box.SelectionColor })
            {
                var r = dlg.ShowDialog(this);
                if (r == DialogResult.OK) { _active.Box.SelectionFont = dlg.Font; _active.Box.SelectionColor = dlg.Color; }
                return r;
            }
        }

        /// <summary>Paragraph indent in points, asked for and applied to the selected paragraphs.</summary>
        public DialogResult ParagraphFormatDialog()
        {
            string v = Microsoft.VisualBasic.Interaction.InputBox("Left indent (pixels):", "Paragraph", _active.Box.SelectionIndent.ToString());
            if (!int.TryParse(v, out int indent)) return DialogResult.Cancel;
            _active.Box.SelectionIndent = indent;
            return DialogResult.OK;
        }

        /// <summary>
        /// Toggles bullets without showing anything, unlike TX Text Control, which opens a list
        /// format dialog.
        /// </summary>
        public DialogResult ListFormatDialog()
        {
            _active.Box.SelectionBullet = !_active.Box.SelectionBullet;
            Selection.ListFormat.Type = _active.Box.SelectionBullet ? ListType.Bulleted : ListType.None;
            return DialogResult.OK;
        }

        public DialogResult TabDialog()
        {
            string v = Microsoft.VisualBasic.Interaction.InputBox("Tab positions (pixels, comma separated):", "Tabs", string.Join(",", _active.Box.SelectionTabs));
            if (v == "") return DialogResult.Cancel;
            _active.Box.SelectionTabs = v.Split(',').Select(x => int.TryParse(x.Trim(), out int n) ? n : 0).Where(n => n > 0).ToArray();
            return DialogResult.OK;
        }

        /// <summary>Inserts a table of the asked size when the input position is outside a table.</summary>
        public DialogResult TableFormatDialog()
        {
            if (!Tables.CanAdd) return DialogResult.Cancel;
            string v = Microsoft.VisualBasic.Interaction.InputBox("Rows x columns:", "Table", "2x2");
            var p = v.ToLowerInvariant().Split('x');
            if (p.Length != 2 || !int.TryParse(p[0], out int rows) || !int.TryParse(p[1], out int cols)) return DialogResult.Cancel;
            return Tables.Add(rows, cols, Body.Tables.Count + 1) ? DialogResult.OK : DialogResult.Cancel;
        }

        /// <summary>
        /// Both return Cancel without showing anything, unlike TX Text Control, which opens the
        /// image and text frame attribute dialogs.
        /// </summary>
        public DialogResult ImageAttributesDialog() => DialogResult.Cancel;
        public DialogResult TextFrameAttributesDialog() => DialogResult.Cancel;
        /// <summary>
        /// Opens the font dialog here, not TX Text Control's formatting styles dialog.
        /// </summary>
        public DialogResult FormattingStylesDialog() => FontDialog();
        #endregion

        #region Load and save
        public void Load(byte[] data, BinaryStreamType format) => Load(data, format, null);
        public void Load(byte[] data, BinaryStreamType format, LoadSettings settings) => Formats.LoadBytes(this, data, (StreamType)format, settings);
        public void Load(string data, StringStreamType format) => Load(data, format, null);
        public void Load(string data, StringStreamType format, LoadSettings settings) => Formats.LoadString(this, data, (StreamType)format, settings);
        public void Load(string fileName, StreamType format) => Load(fileName, format, null);
        public void Load(string fileName, StreamType format, LoadSettings settings) => Formats.LoadBytes(this, File.ReadAllBytes(fileName), format, settings);

        public void Append(string data, StringStreamType format, AppendSettings settings)
        {
            var tmp = new TextControl();
            Formats.LoadString(tmp, data, (StreamType)format, null);
            int pos = Body.Box.TextLength;
            string prefix = (settings & AppendSettings.StartWithNewParagraph) != 0 && pos > 0 ? "\n" : "";
            Body.Replace(pos, 0, prefix + tmp.Body.Text);
            Formats.CopyLayout(tmp.Body, Body, pos + prefix.Length);
        }

        public void Save(out byte[] data, BinaryStreamType format) => Save(out data, format, null);
        public void Save(out byte[] data, BinaryStreamType format, SaveSettings settings) => data = Formats.SaveBytes(this, (StreamType)format, settings);
        public void Save(out string data, StringStreamType format) => Save(out data, format, null);
        public void Save(out string data, StringStreamType format, SaveSettings settings) => data = Formats.SaveString(this, (StreamType)format, settings);
        public void Save(string fileName, StreamType format) => Save(fileName, format, null);
        public void Save(string fileName, StreamType format, SaveSettings settings)
        {
            File.WriteAllBytes(fileName, Formats.SaveBytes(this, format, settings));
            if (settings != null) settings.SavedFile = fileName;
        }

        /// <summary>Asks for a file name and saves the document there in the given format.</summary>
        public void Save(StreamType format, SaveSettings settings)
        {
            string ext = Formats.Extension(format);
            using (var dlg = new SaveFileDialog { DefaultExt = ext, Filter = ext.ToUpperInvariant() + " files|*." + ext + "|All files|*.*" })
            {
                if (dlg.ShowDialog() != DialogResult.OK) return;
                Save(dlg.FileName, format, settings);
            }
        }
        #endregion

        #region Pages and printing
        internal const float LineHeight = 14f;
        internal float PagePoints(double hundredths) => (float)(hundredths * 0.72);

        /// <summary>The lines of the main text, wrapped to the page width, for print and PDF.</summary>
        internal string[] LayoutLines(TextPart part)
        {
            float width = PagePoints(PageSize.Width - PageMargins.Left - PageMargins.Right);
            int chars = Math.Max(10, (int)(width / 5.5f));
            return Formats.Wrap(part.Text.Replace('\t', ' ').Replace("\f", "\n\f"), chars);
        }

        internal int LinesPerPage => Math.Max(1, (int)((PagePoints(PageSize.Height - PageMargins.Top - PageMargins.Bottom) - 2 * LineHeight) / LineHeight));

        /// <summary>
        /// The page count is only an estimate from wrapped plain-text lines, not a real page
        /// layout.
        /// </summary>
        public Page[] GetPages()
        {
            int lines = LayoutLines(Body).Length;
            int count = Math.Max(1, (lines + LinesPerPage - 1) / LinesPerPage);
            var bounds = new Rectangle(0, 0, (int)(PageSize.Width * 14.4), (int)(PageSize.Height * 14.4));
            return Enumerable.Range(1, count).Select(n => new Page(n, bounds)).ToArray();
        }

        public void Print(string docName)
        {
            using (var doc = new PrintDocument())
            {
                doc.DocumentName = docName ?? "";
                Print(doc);
            }
        }

        public void Print(PrintDocument printDocument)
        {
            printDocument.PrintPage += PrintPage;
            printDocument.BeginPrint += (s, e) => { _printLine = 0; _printPage = 0; };
            try { printDocument.Print(); } finally { printDocument.PrintPage -= PrintPage; }
        }

        public void PrintPreview(string docName)
        {
            using (var doc = new PrintDocument { DocumentName = docName ?? "" })
            using (var dlg = new PrintPreviewDialog { Document = doc })
            {
                doc.PrintPage += PrintPage;
                doc.BeginPrint += (s, e) => { _printLine = 0; _printPage = 0; };
                _printName = docName;
                dlg.ShowDialog(FindForm());
            }
        }

        /// <summary>
        /// Prints plain text in a 10-point font, losing formatting and tables, unlike TX Text
        /// Control, which prints the formatted document.
        /// </summary>
        private void PrintPage(object sender, PrintPageEventArgs e)
        {
            var lines = LayoutLines(Body);
            _printPage++;
            var m = e.MarginBounds;
            using (var font = new Font(Font.FontFamily, 10f))
            {
                float lh = font.GetHeight(e.Graphics);
                float y = m.Top;
                var header = HeadersAndFooters.GetItem(_printPage == 1 && HeadersAndFooters.GetItem(HeaderFooterType.FirstPageHeader) != null ? HeaderFooterType.FirstPageHeader : HeaderFooterType.Header);
                if (header != null) e.Graphics.DrawString(header.Part.Text, font, Brushes.Black, m.Left, m.Top - lh * 2);
                while (_printLine < lines.Length && y + lh <= m.Bottom)
                {
                    string l = lines[_printLine++];
                    if (l.StartsWith("\f")) break;
                    e.Graphics.DrawString(l, font, Brushes.Black, m.Left, y);
                    y += lh;
                }
                var footer = HeadersAndFooters.GetItem(_printPage == 1 && HeadersAndFooters.GetItem(HeaderFooterType.FirstPageFooter) != null ? HeaderFooterType.FirstPageFooter : HeaderFooterType.Footer);
                if (footer != null) e.Graphics.DrawString(footer.Part.Text, font, Brushes.Black, m.Left, m.Bottom + lh);
                foreach (var img in Images.Items.Where(i => i.Page == _printPage && i.Picture != null))
                    e.Graphics.DrawImage(img.Picture, m.Left + img.Location.X / 14.4f, m.Top + img.Location.Y / 14.4f);
            }
            e.HasMorePages = _printLine < lines.Length;
        }
        #endregion
    }
}
