// Stand-in for the Infragistics WinForms suite: core types of Infragistics.Win and Infragistics.Shared.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Shared
{
    /// <summary>Base of keyed sub-objects (tools, items, panels, tabs).</summary>
    public class SubObjectBase
    {
        public virtual string Key { get; set; } = "";
        public object Tag { get; set; }
    }

    /// <summary>List of sub-objects found by index or by key (case-insensitive, as the suite does).</summary>
    public class KeyedList<T> : IEnumerable<T> where T : class
    {
        protected readonly List<T> items = new List<T>();
        internal event EventHandler Changed;
        protected virtual string KeyOf(T item) => (item as SubObjectBase)?.Key;
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
        public int Count => items.Count;
        public T this[int index] => items[index];
        public T this[string key]
        {
            get
            {
                int i = IndexOf(key);
                if (i < 0) throw new KeyNotFoundException("Key not found: " + key);
                return items[i];
            }
        }
        public int IndexOf(string key)
        {
            for (int i = 0; i < items.Count; i++)
                if (string.Equals(KeyOf(items[i]), key, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }
        public int IndexOf(T item) => items.IndexOf(item);
        public bool Exists(string key) => IndexOf(key) >= 0;
        /// <summary>
        /// Keys are not checked for duplicates in this stub, unlike the suite, which rejects a
        /// repeated key. Here a second item with the same key is kept, and a key lookup always
        /// finds the first.
        /// </summary>
        public virtual int Add(T item) { items.Add(item); Added(item); OnChanged(); return items.Count - 1; }
        public void AddRange(T[] range) { foreach (var t in range) { items.Add(t); Added(t); } OnChanged(); }
        public void Remove(T item) { items.Remove(item); OnChanged(); }
        public void RemoveAt(int index) { items.RemoveAt(index); OnChanged(); }
        public virtual void Clear() { items.Clear(); OnChanged(); }
        protected virtual void Added(T item) { }
        public IEnumerator<T> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }
}

namespace Infragistics.Win
{
    public enum Alpha { Default, Opaque, Transparent, UseAlphaLevel }
    public enum AlphaBlendMode { Default, Optimized, Standard, Disabled }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public enum ButtonDisplayStyle { Default, Always, OnMouseEnter, OnMouseHover, Never }
    public enum CheckStyle { Default, CheckBox, None }
    public enum DefaultableBoolean { Default, True, False }
    [Flags] public enum DrawPhase { None = 0, BeforeDrawElement = 1, AfterDrawElement = 2, BeforeDrawBackColor = 4, BeforeDrawBorders = 8 }
    public enum DropDownStyle { Default, DropDown, DropDownList }
    public enum EditorWithComboValueSource { Default, SelectedItem, CheckedItems }
    public enum EmbeddableElementDisplayStyle { Default, Standard, Office2007 }
    public enum GradientAlignment { Default, Element, Client, Form, Container }
    public enum GradientStyle { Default, None, Vertical, Horizontal, BackwardDiagonal, ForwardDiagonal, Elliptical, Rectangular, Circular, VerticalBump, HorizontalBump, HorizontalWithMirror }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum HeaderStyle { Default, Standard, WindowsXPCommand, XPThemed }
    public enum ItemCheckArea { Default, CheckBox, Item }
    public enum RelativePosition { Before, After }
    [Flags] public enum SpecialKeys { Shift = 1, Ctrl = 2, Alt = 4, ShiftCtrl = 3, ShiftAlt = 5, AltCtrl = 6, All = 7 }
    public enum TextTrimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum ToolTipImage { Default, None, Info, Warning, Error, Custom }
    public enum UIElementBorderStyle { Default, None, Solid, Dotted, Dashed, Inset, Raised, InsetSoft, RaisedSoft, Etched, Rounded1, Rounded4 }
    public enum UIElementButtonStyle { Default, Button, Borderless, Flat, Button3D, PopupBorderless, VisualStudio2005Toolbar }

    /// <summary>Font settings of an appearance.</summary>
    public class FontData
    {
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }
        public DefaultableBoolean Strikeout { get; set; }
        public string Name { get; set; }
        public float SizeInPoints { get; set; }
        public string BoldAsString { get => Bold.ToString(); set => Bold = ParseBool(value); }
        public string ItalicAsString { get => Italic.ToString(); set => Italic = ParseBool(value); }
        public string UnderlineAsString { get => Underline.ToString(); set => Underline = ParseBool(value); }
        public string StrikeoutAsString { get => Strikeout.ToString(); set => Strikeout = ParseBool(value); }
        static DefaultableBoolean ParseBool(string s) =>
            Enum.TryParse(s, true, out DefaultableBoolean b) ? b : DefaultableBoolean.Default;

        /// <summary>The font these settings give on top of a base font.</summary>
        internal Font Resolve(Font baseFont)
        {
            if (baseFont == null) return null;
            FontStyle style = baseFont.Style;
            if (Bold == DefaultableBoolean.True) style |= FontStyle.Bold; else if (Bold == DefaultableBoolean.False) style &= ~FontStyle.Bold;
            if (Italic == DefaultableBoolean.True) style |= FontStyle.Italic; else if (Italic == DefaultableBoolean.False) style &= ~FontStyle.Italic;
            if (Underline == DefaultableBoolean.True) style |= FontStyle.Underline; else if (Underline == DefaultableBoolean.False) style &= ~FontStyle.Underline;
            if (Strikeout == DefaultableBoolean.True) style |= FontStyle.Strikeout; else if (Strikeout == DefaultableBoolean.False) style &= ~FontStyle.Strikeout;
            string name = string.IsNullOrEmpty(Name) ? baseFont.FontFamily.Name : Name;
            float size = SizeInPoints > 0 ? SizeInPoints : baseFont.SizeInPoints;
            if (style == baseFont.Style && name == baseFont.FontFamily.Name && size == baseFont.SizeInPoints) return null;
            return new Font(name, size, style, GraphicsUnit.Point);
        }
    }

    /// <summary>Look settings; the stand-in stores them and applies colours and font where a control shows them.</summary>
    public class Appearance
    {
        public Appearance() { }
        public Appearance(string key) { Key = key; }
        public string Key { get; set; }
        Color backColor = Color.Empty, foreColor = Color.Empty;
        internal event Action Changed;
        public Color BackColor { get => backColor; set { backColor = value; Changed?.Invoke(); } }
        public Color BackColor2 { get; set; } = Color.Empty;
        public Color ForeColor { get => foreColor; set { foreColor = value; Changed?.Invoke(); } }
        public Color ForeColorDisabled { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Empty;
        public Color BorderColor2 { get; set; } = Color.Empty;
        public GradientAlignment BackGradientAlignment { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
        public Alpha BorderAlpha { get; set; }
        public Alpha ThemedElementAlpha { get; set; }
        public Cursor Cursor { get; set; }
        public FontData FontData { get; } = new FontData();
        public object Image { get; set; }
        public HAlign ImageHAlign { get; set; }
        public HAlign TextHAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public string TextHAlignAsString { get => TextHAlign.ToString(); set => TextHAlign = Enum.TryParse(value, true, out HAlign h) ? h : HAlign.Default; }
        public string TextVAlignAsString { get => TextVAlign.ToString(); set => TextVAlign = Enum.TryParse(value, true, out VAlign v) ? v : VAlign.Default; }

        /// <summary>Applies colours and font to a WinForms control.</summary>
        internal void ApplyTo(Control c)
        {
            if (c == null) return;
            // A back colour that is not fully opaque is dropped here, because a WinForms control
            // throws on a transparent BackColor unless it has opted in to one; the suite paints
            // such colours with their alpha. UltraControlBase.BackColorInternal follows the same
            // rule.
            if (!BackColor.IsEmpty && BackColor.A == 255) c.BackColor = BackColor;
            if (!ForeColor.IsEmpty) c.ForeColor = ForeColor;
            var f = FontData.Resolve(c.Font);
            if (f != null) c.Font = f;
            // BackColor2, gradient, border, image and alignment settings are only stored in this
            // stub and never drawn, while the suite paints them.
            if (Cursor != null) c.Cursor = Cursor;
        }
    }

    /// <summary>A list of values with display texts, used by editors and grid columns.</summary>
    public interface IValueList
    {
        string GetText(object dataValue);
        object GetValue(string text);
    }

    public class ValueListItem
    {
        public ValueListItem() { }
        public ValueListItem(object dataValue) { DataValue = dataValue; }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
        public object DataValue { get; set; }
        string displayText;
        internal event EventHandler DisplayTextChanged;
        public string DisplayText { get => displayText ?? Convert.ToString(DataValue); set { displayText = value; DisplayTextChanged?.Invoke(this, EventArgs.Empty); } }
        public CheckState CheckState { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public object Tag { get; set; }
        public override string ToString() => DisplayText;
    }

    public class ValueListItemEnumerator : IEnumerator
    {
        readonly IList<ValueListItem> list; int pos = -1;
        internal ValueListItemEnumerator(IList<ValueListItem> list) { this.list = list; }
        public ValueListItem Current => list[pos];
        object IEnumerator.Current => Current;
        public bool MoveNext() => ++pos < list.Count;
        public void Reset() { pos = -1; }
    }

    public class ValueListItemsCollection : IEnumerable
    {
        readonly List<ValueListItem> items = new List<ValueListItem>();
        internal event EventHandler Changed;
        void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
        // A changed text is shown as an added item is.
        ValueListItem Watch(ValueListItem item) { item.DisplayTextChanged -= ItemChanged; item.DisplayTextChanged += ItemChanged; return item; }
        void ItemChanged(object sender, EventArgs e) { if (items.Contains((ValueListItem)sender)) OnChanged(); }
        public int Count => items.Count;
        public ValueListItem this[int index] => items[index];
        public ValueListItem Add(ValueListItem item) { items.Add(Watch(item)); OnChanged(); return item; }
        public ValueListItem Add(object dataValue) => Add(new ValueListItem(dataValue));
        public ValueListItem Add(object dataValue, string displayText) => Add(new ValueListItem(dataValue, displayText));
        public void AddRange(ValueListItem[] range) { foreach (var i in range) items.Add(Watch(i)); OnChanged(); }
        public void Insert(int index, ValueListItem item) { items.Insert(index, Watch(item)); OnChanged(); }
        public void Remove(ValueListItem item) { items.Remove(item); OnChanged(); }
        public void RemoveAt(int index) { items.RemoveAt(index); OnChanged(); }
        public void Clear() { items.Clear(); OnChanged(); }
        public int IndexOf(ValueListItem item) => items.IndexOf(item);
        public ValueListItemEnumerator GetEnumerator() => new ValueListItemEnumerator(items);
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        internal ValueListItem FindByValue(object value)
        {
            foreach (var i in items) if (ValuesEqual(i.DataValue, value)) return i;
            return null;
        }
        internal ValueListItem FindByText(string text)
        {
            foreach (var i in items) if (string.Equals(i.DisplayText, text, StringComparison.CurrentCultureIgnoreCase)) return i;
            return null;
        }
        internal static bool ValuesEqual(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull;
            if (b == null || b is DBNull) return false;
            return a.Equals(b) || string.Equals(Convert.ToString(a), Convert.ToString(b));
        }
    }

    public class ValueList : IValueList
    {
        public ValueList() { }
        public ValueList(string key) { Key = key; }
        public string Key { get; set; }
        public ValueListItemsCollection ValueListItems { get; } = new ValueListItemsCollection();
        public string GetText(object dataValue) => ValueListItems.FindByValue(dataValue)?.DisplayText ?? Convert.ToString(dataValue);
        public object GetValue(string text) => ValueListItems.FindByText(text)?.DataValue ?? text;
    }

    public class CheckedListSettings
    {
        public ContentAlignment CheckBoxAlignment { get; set; }
        public CheckStyle CheckBoxStyle { get; set; }
        public EditorWithComboValueSource EditorValueSource { get; set; }
        public ItemCheckArea ItemCheckArea { get; set; }
        public string ListSeparator { get; set; } = ", ";
    }

    /// <summary>An editor used inside a grid cell; the stand-in wraps the control that edits.</summary>
    public class EmbeddableEditorBase
    {
        public EmbeddableEditorBase(Control owner) { Control = owner; }
        public Control Control { get; }
        public bool IsInEditMode { get; internal set; }
    }

    public class EmbeddableEditorButtonBase : EmbeddableEditorBase
    {
        public EmbeddableEditorButtonBase(Control owner, UltraWinEditors.EditorButtonsCollection buttonsRight) : base(owner) { ButtonsRight = buttonsRight; }
        public UltraWinEditors.EditorButtonsCollection ButtonsRight { get; }
    }

    /// <summary>A visual part of a control found by hit testing, carrying the objects it shows.</summary>
    public class UIElement
    {
        readonly object[] contexts;
        public UIElement(UIElement parent, params object[] contexts) { Parent = parent; this.contexts = contexts ?? new object[0]; }
        public UIElement Parent { get; }
        public Rectangle Rect { get; set; }
        public object GetContext(Type type) => GetContext(type, true);
        public object GetContext(Type type, bool checkParentElementContexts)
        {
            for (var e = this; e != null; e = checkParentElementContexts ? e.Parent : null)
                foreach (var c in e.contexts) if (c != null && type.IsInstanceOfType(c)) return c;
            return null;
        }
        public UIElement GetAncestor(Type type)
        {
            for (var e = this; e != null; e = e.Parent) if (type.IsInstanceOfType(e)) return e;
            return null;
        }
        /// <summary>
        /// An element here has no child elements, so it returns itself or null, whereas the suite
        /// descends to the deepest child element under the point.
        /// </summary>
        public virtual UIElement ElementFromPoint(Point point) => Rect.Contains(point) ? this : null;
    }

    public class UIElementEventArgs : EventArgs
    {
        public UIElementEventArgs(UIElement element) { Element = element; }
        public UIElement Element { get; }
    }
    public delegate void UIElementEventHandler(object sender, UIElementEventArgs e);

    public struct UIElementDrawParams
    {
        public UIElement Element { get; set; }
        public Graphics Graphics { get; set; }
    }

    public interface IUIElementDrawFilter
    {
        bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);
        DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
    }

    public interface ISelectionManager
    {
        void ClearInitialSelection();
        bool SelectItem(object item, bool clearExistingSelection);
        bool UnselectItem(object item, bool clearExistingSelection);
    }

    /// <summary>Base of the suite's controls: appearance, draw filter and the designer's init calls.</summary>
    public class UltraControlBase : UserControl, ISupportInitialize
    {
        Appearance appearance = new Appearance();
        public Appearance Appearance { get => appearance; set { appearance = value ?? new Appearance(); ApplyAppearance(); } }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; } = true;
        /// <summary>
        /// The draw filter is stored but never called in this stub; the suite calls it while it
        /// paints elements.
        /// </summary>
        public IUIElementDrawFilter DrawFilter { get; set; }
        public bool SupportThemes { get; set; }
        public Color BackColorInternal { get => BackColor; set { if (!value.IsEmpty && value.A == 255) BackColor = value; } }
        protected bool Initializing { get; private set; }
        public virtual void BeginInit() { Initializing = true; }
        public virtual void EndInit() { Initializing = false; ApplyAppearance(); }
        protected virtual void ApplyAppearance() { appearance.ApplyTo(this); }
        protected override void OnCreateControl() { base.OnCreateControl(); ApplyAppearance(); }
    }
}
