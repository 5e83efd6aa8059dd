// Stand-in for TX Text Control's document parts: body or header/footer text with its fields, tables and selection.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace TXTextControl
{
    /// <summary>One text part (main text or a header/footer): a RichTextBox plus the fields and tables laid over its text.</summary>
    internal class TextPart
    {
        internal readonly RichTextBox Box;
        internal readonly List<TextField> Fields = new List<TextField>();
        internal readonly List<Table> Tables = new List<Table>();
        private bool _editing;
        private int _lastLength;

        internal TextPart(RichTextBox box)
        {
            Box = box;
            Box.TextChanged += (s, e) => TrackUserEdit();
        }

        internal string Text => Box.Text;

        /// <summary>Replaces a character range and moves the fields and tables behind it.</summary>
        internal void Replace(int start, int length, string text)
        {
            text = (text ?? "").Replace("\r\n", "\n");
            start = Math.Max(0, Math.Min(start, Box.TextLength));
            length = Math.Max(0, Math.Min(length, Box.TextLength - start));
            bool ro = Box.ReadOnly;
            _editing = true;
            try
            {
                Box.ReadOnly = false;
                Box.Select(start, length);
                Box.SelectedText = text;
            }
            finally { Box.ReadOnly = ro; _editing = false; }
            Shift(start, length, text.Length);
            _lastLength = Box.TextLength;
        }

        internal void Shift(int start, int oldLength, int newLength)
        {
            int delta = newLength - oldLength;
            if (delta == 0) return;
            foreach (var f in Fields)
            {
                if (f.Pos >= start + oldLength) f.Pos += delta;
                else if (f.Pos <= start && start + oldLength <= f.Pos + f.Len && (oldLength > 0 || start < f.Pos + f.Len)) f.Len = Math.Max(0, f.Len + delta);
            }
            foreach (var t in Tables)
                if (t.Pos > start) t.Pos += delta;
        }

        internal void ResetLength() => _lastLength = Box.TextLength;

        private void TrackUserEdit()
        {
            if (_editing) return;
            int delta = Box.TextLength - _lastLength;
            _lastLength = Box.TextLength;
            if (delta > 0) Shift(Math.Max(0, Box.SelectionStart - delta), 0, delta);
            else if (delta < 0) Shift(Box.SelectionStart, -delta, 0);
        }

        internal void Clear()
        {
            Fields.Clear();
            Tables.Clear();
            _editing = true;
            try { Box.Clear(); } finally { _editing = false; }
            _lastLength = 0;
        }

        internal Table TableAt(int pos) => Tables.FirstOrDefault(t => t.Contains(pos));
    }

    public class Selection
    {
        private readonly TextPart _part;
        internal Selection(TextPart part) { _part = part; }
        public int Start { get => _part.Box.SelectionStart; set => _part.Box.SelectionStart = Math.Max(0, value); }
        public int Length { get => _part.Box.SelectionLength; set => _part.Box.SelectionLength = Math.Max(0, value); }
        public string Text
        {
            get => _part.Box.SelectedText;
            set { int s = Start; _part.Replace(s, Length, value); _part.Box.Select(s + (value ?? "").Replace("\r\n", "\n").Length, 0); }
        }
        public Color ForeColor { get => _part.Box.SelectionColor; set => _part.Box.SelectionColor = value; }
        /// <summary>
        /// The value is only stored and never colours the selected text, unlike TX Text Control,
        /// where setting it formats the selection.
        /// </summary>
        public Color TextBackColor { get; set; } = Color.Empty;
        /// <summary>
        /// This is a new ListFormat that is not tied to the selection, so setting it changes no
        /// text, unlike TX Text Control.
        /// </summary>
        public ListFormat ListFormat { get; set; } = new ListFormat();
    }

    public class TextField
    {
        internal TextPart Part;
        internal int Pos;
        internal int Len;
        private string _text = "";

        public TextField() { }
        public TextField(string text) { _text = text ?? ""; }

        public string Name { get; set; } = "";
        public bool Editable { get; set; } = true;
        public bool Deleteable { get; set; } = true;
        public bool ShowActivated { get; set; }
        public bool DoubledInputPosition { get; set; }
        public bool DoubleClickEvent { get; set; }

        /// <summary>First character position, counted from 1.</summary>
        public int Start => Part == null ? 0 : Pos + 1;

        public string Text
        {
            get => Part == null ? _text : Part.Text.Substring(Math.Min(Pos, Part.Text.Length), Math.Max(0, Math.Min(Len, Part.Text.Length - Pos)));
            set
            {
                _text = (value ?? "").Replace("\r\n", "\n");
                if (Part == null) return;
                int pos = Pos, len = Len;
                Part.Replace(pos, len, _text);
                Pos = pos;
                Len = _text.Length;
            }
        }

        public void ScrollTo()
        {
            if (Part == null) return;
            Part.Box.Select(Pos, 0);
            Part.Box.ScrollToCaret();
        }
    }

    public class TextFieldCollectionBase : IEnumerable
    {
        internal readonly TextPart Part;
        internal TextFieldCollectionBase(TextPart part) { Part = part; }
        public int Count => Part.Fields.Count;
        public TextFieldEnumerator GetEnumerator() => new TextFieldEnumerator(Part.Fields.OrderBy(f => f.Pos).ToList());
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        public class TextFieldEnumerator : IEnumerator
        {
            private readonly List<TextField> _items;
            private int _i = -1;
            internal TextFieldEnumerator(List<TextField> items) { _items = items; }
            public object Current => _items[_i];
            public bool MoveNext() => ++_i < _items.Count;
            public void Reset() => _i = -1;
        }
    }

    public class TextFieldCollection : TextFieldCollectionBase
    {
        internal TextFieldCollection(TextPart part) : base(part) { }

        /// <summary>Inserts the field at the current input position, replacing the selected text.</summary>
        public bool Add(TextField textField)
        {
            if (textField == null || textField.Part != null) return false;
            int pos = Part.Box.SelectionStart;
            string text = textField.Text;
            Part.Replace(pos, Part.Box.SelectionLength, text);
            textField.Part = Part;
            textField.Pos = pos;
            textField.Len = text.Length;
            Part.Fields.Add(textField);
            Part.Box.Select(pos + text.Length, 0);
            return true;
        }

        /// <summary>Removes the field together with its text.</summary>
        public bool Remove(TextField textField)
        {
            if (textField == null || textField.Part != Part) return false;
            Part.Fields.Remove(textField);
            Part.Replace(textField.Pos, textField.Len, "");
            textField.Part = null;
            return true;
        }
    }

    public class HeaderFooter
    {
        internal readonly TextPart Part;
        private readonly TextControl _owner;
        internal HeaderFooter(TextControl owner, HeaderFooterType type)
        {
            _owner = owner;
            Type = type;
            Part = new TextPart(new RichTextBox());
            Selection = new Selection(Part);
            TextFields = new TextFieldCollection(Part);
        }
        public HeaderFooterType Type { get; }
        public Selection Selection { get; }
        public TextFieldCollection TextFields { get; }
        public void Activate() => _owner.ActivateHeaderFooter(this);
        public void Deactivate() => _owner.ActivateHeaderFooter(null);
    }

    public class HeaderFooterCollection : IEnumerable
    {
        private readonly TextControl _owner;
        internal readonly List<HeaderFooter> Items = new List<HeaderFooter>();
        internal HeaderFooterCollection(TextControl owner) { _owner = owner; }
        public int Count => Items.Count;
        internal static readonly HeaderFooterType[] Kinds = { HeaderFooterType.Header, HeaderFooterType.Footer, HeaderFooterType.FirstPageHeader, HeaderFooterType.FirstPageFooter };

        /// <summary>Adds every header or footer kind named in the flags that is not there yet.</summary>
        public bool Add(HeaderFooterType type)
        {
            bool added = false;
            foreach (var k in Kinds)
                if ((type & k) == k && GetItem(k) == null) { Items.Add(new HeaderFooter(_owner, k)); added = true; }
            return added;
        }
        public HeaderFooter GetItem(HeaderFooterType type) => Items.FirstOrDefault(h => h.Type == type);
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public class ImageCollection : IEnumerable
    {
        private readonly TextControl _owner;
        internal readonly List<Image> Items = new List<Image>();
        internal ImageCollection(TextControl owner) { _owner = owner; }
        public int Count => Items.Count;

        /// <summary>Adds an image at the input position; an image without a picture asks for a file first.</summary>
        public bool Add(Image image, HorizontalAlignment alignment, int textPosition, ImageInsertionMode insertionMode)
        {
            if (image.Picture == null)
            {
                using (var dlg = new OpenFileDialog { Filter = "Images|*.bmp;*.gif;*.jpg;*.jpeg;*.png|All files|*.*" })
                {
                    if (dlg.ShowDialog() != DialogResult.OK) return false;
                    image.Picture = System.Drawing.Image.FromFile(dlg.FileName);
                }
            }
            // Alignment, textPosition and insertionMode are ignored, and the image does not appear
            // in the text, unlike TX Text Control, which inserts it at the given position.
            Items.Add(image);
            return true;
        }

        /// <summary>Adds an image fixed at a location on a page.</summary>
        public bool Add(Image image, int page, Point location, ImageInsertionMode insertionMode)
        {
            if (image.Picture == null) return false;
            image.Page = page;
            image.Location = location;
            Items.Add(image);
            return true;
        }

        /// <summary>The selected image: the stand-in has no image selection.</summary>
        public Image GetItem() => null;
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public class TextFrameCollection : IEnumerable
    {
        internal readonly List<TextFrame> Items = new List<TextFrame>();
        public int Count => Items.Count;
        public bool Add(TextFrame textFrame, HorizontalAlignment alignment, int textPosition, TextFrameInsertionMode insertionMode)
        {
            // The frame is only appended to the list. Alignment, text position and insertion mode
            // are ignored, and nothing appears in the document, unlike TX Text Control, which
            // places the frame in the text.
            Items.Add(textFrame);
            return true;
        }
        /// <summary>The selected text frame: the stand-in has no frame selection.</summary>
        public TextFrame GetItem() => null;
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }
}
