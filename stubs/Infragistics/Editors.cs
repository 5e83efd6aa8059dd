// Stand-in for the Infragistics WinForms suite: Infragistics.Win.UltraWinEditors (text, combo, date, check, option set, numeric, calculator).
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

namespace Infragistics.Win.UltraWinEditors
{
    public class EditorButtonEventArgs : EventArgs
    {
        public EditorButtonEventArgs(EditorButtonBase button, object context) { Button = button; Context = context; }
        public EditorButtonBase Button { get; }
        public object Context { get; }
    }
    public delegate void EditorButtonEventHandler(object sender, EditorButtonEventArgs e);

    public class BeforeEditorButtonDropDownEventArgs : CancelEventArgs
    {
        public BeforeEditorButtonDropDownEventArgs(DropDownEditorButton button, object context) { Button = button; Context = context; }
        public DropDownEditorButton Button { get; }
        public object Context { get; }
    }
    public delegate void BeforeEditorButtonDropDownEventHandler(object sender, BeforeEditorButtonDropDownEventArgs e);

    public class ValidationErrorEventArgs : EventArgs
    {
        public ValidationErrorEventArgs(object invalidValue) { InvalidValue = invalidValue; }
        public object InvalidValue { get; }
        public bool RetainFocus { get; set; } = true;
        public bool Beep { get; set; }
    }
    public delegate void ValidationErrorEventHandler(object sender, ValidationErrorEventArgs e);

    /// <summary>A button shown at the right of an editor.</summary>
    public class EditorButtonBase : SubObjectBase
    {
        bool visible = true, enabled = true;
        internal Button UiButton;
        internal Control OwnerControl;
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementButtonStyle ButtonStyle { get; set; }
        public int Width { get; set; } = 20;
        public bool Visible { get => visible; set { visible = value; if (UiButton != null) UiButton.Visible = value; } }
        public bool Enabled { get => enabled; set { enabled = value; if (UiButton != null) UiButton.Enabled = value; } }
        /// <summary>The object the owning editor stands for (a grid cell when the editor edits cells).</summary>
        internal object Context => (OwnerControl as IEditorContext)?.EditorContext ?? OwnerControl;
        internal virtual string Caption => "";
        internal virtual void PerformClick() { }
    }

    internal interface IEditorContext { object EditorContext { get; } }

    public class EditorButton : EditorButtonBase
    {
        public EditorButton() { }
        public EditorButton(string key) { Key = key; }
        string text;
        public string Text { get => text; set { text = value; if (UiButton != null) UiButton.Text = value ?? ""; } }
        internal override string Caption => Text ?? "...";
        public event EditorButtonEventHandler Click;
        internal override void PerformClick()
        {
            var e = new EditorButtonEventArgs(this, Context);
            Click?.Invoke(this, e);
            (OwnerControl as UltraTextEditorBase)?.RaiseEditorButtonClick(e);
        }
    }

    /// <summary>A button that drops a control down below the editor.</summary>
    public class DropDownEditorButton : EditorButtonBase
    {
        ToolStripDropDown dropDown;
        public DropDownEditorButton() { }
        public DropDownEditorButton(string key) { Key = key; }
        public Control Control { get; set; }
        public DefaultableBoolean RightAlignDropDown { get; set; }
        public bool IsDroppedDown => dropDown != null && dropDown.Visible;
        internal override string Caption => "v";
        public event BeforeEditorButtonDropDownEventHandler BeforeDropDown;
        public event EditorButtonEventHandler AfterCloseUp;
        internal override void PerformClick() { if (IsDroppedDown) CloseUp(); else DropDown(); }

        public void DropDown()
        {
            if (Control == null || IsDroppedDown) return;
            var e = new BeforeEditorButtonDropDownEventArgs(this, Context);
            BeforeDropDown?.Invoke(this, e);
            (OwnerControl as UltraTextEditorBase)?.RaiseBeforeDropDown(e);
            if (e.Cancel) return;
            dropDown = new ToolStripDropDown { AutoSize = true, Padding = System.Windows.Forms.Padding.Empty };
            var size = Control.Size;
            dropDown.Items.Add(new ToolStripControlHost(Control) { AutoSize = false, Size = size, Margin = System.Windows.Forms.Padding.Empty });
            dropDown.Closed += (s, a) =>
            {
                var args = new EditorButtonEventArgs(this, Context);
                AfterCloseUp?.Invoke(this, args);
                (OwnerControl as UltraTextEditorBase)?.RaiseAfterCloseUp(args);
            };
            var owner = OwnerControl;
            if (owner != null && owner.IsHandleCreated)
            {
                int x = RightAlignDropDown == DefaultableBoolean.True ? owner.Width - size.Width : 0;
                dropDown.Show(owner, new Point(x, owner.Height));
            }
            else dropDown.Show(Cursor.Position);
            Control.Focus();
        }

        public void CloseUp()
        {
            if (dropDown == null) return;
            var d = dropDown; dropDown = null;
            d.Close();
            d.Items.Clear();
        }
    }

    public class EditorButtonsCollection : KeyedList<EditorButtonBase>
    {
        internal Action<EditorButtonBase> OnAdd;
        public new EditorButtonBase this[int index] => base[index];
        public new EditorButtonBase this[string key] => base[key];
        protected override void Added(EditorButtonBase item) { OnAdd?.Invoke(item); }
    }

    /// <summary>Common part of the text-based editors: value, editor buttons and their events.</summary>
    public class UltraTextEditorBase : TextBox, ISupportInitialize, IEditorContext
    {
        readonly FlowLayoutPanel buttonPanel;
        internal object EditorContextValue;
        object IEditorContext.EditorContext => EditorContextValue ?? this;

        public UltraTextEditorBase()
        {
            buttonPanel = new FlowLayoutPanel { Dock = DockStyle.Right, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, WrapContents = false, Padding = System.Windows.Forms.Padding.Empty, Margin = System.Windows.Forms.Padding.Empty, Cursor = Cursors.Default, Visible = false };
            Controls.Add(buttonPanel);
            ButtonsRight.OnAdd = AttachButton;
        }

        void AttachButton(EditorButtonBase b)
        {
            b.OwnerControl = this;
            var ui = new Button { Text = b.Caption, Width = Math.Max(b.Width, 20), Dock = DockStyle.Right, Margin = System.Windows.Forms.Padding.Empty, Visible = b.Visible, Enabled = b.Enabled, TabStop = false, FlatStyle = FlatStyle.Flat };
            ui.FlatAppearance.BorderSize = 0;
            b.Appearance.ApplyTo(ui);
            ui.Height = Math.Max(ClientSize.Height, 16);
            ui.Click += (s, e) => b.PerformClick();
            b.UiButton = ui;
            buttonPanel.Controls.Add(ui);
            buttonPanel.Visible = true;
        }

        public Appearance Appearance { get; set; } = new Appearance();
        public EditorButtonsCollection ButtonsRight { get; } = new EditorButtonsCollection();
        /// <summary>
        /// AlwaysInEditMode, ShowOverflowIndicator, UseAppStyling and UseOsThemes are only stored
        /// in this stub and nothing here reads them, unlike Infragistics, where they change how the
        /// editor is drawn and when it enters edit mode.
        /// </summary>
        public bool AlwaysInEditMode { get; set; }
        public bool ShowOverflowIndicator { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public DefaultableBoolean UseOsThemes { get; set; }

        /// <summary>The editor's value: its text, or Nothing when empty.</summary>
        public virtual object Value
        {
            get => Text;
            set => Text = value == null || value is DBNull ? "" : Convert.ToString(value);
        }

        public event EventHandler ValueChanged;
        public event EditorButtonEventHandler EditorButtonClick;
        public event BeforeEditorButtonDropDownEventHandler BeforeEditorButtonDropDown;
        public event EditorButtonEventHandler AfterEditorButtonCloseUp;
        internal void RaiseEditorButtonClick(EditorButtonEventArgs e) => EditorButtonClick?.Invoke(this, e);
        internal void RaiseBeforeDropDown(BeforeEditorButtonDropDownEventArgs e) => BeforeEditorButtonDropDown?.Invoke(this, e);
        internal void RaiseAfterCloseUp(EditorButtonEventArgs e) => AfterEditorButtonCloseUp?.Invoke(this, e);
        protected virtual void OnValueChanged(EventArgs e) => ValueChanged?.Invoke(this, e);
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); OnValueChanged(e); }

        public virtual void BeginInit() { }
        public virtual void EndInit() { Appearance.ApplyTo(this); }
    }

    public class UltraTextEditor : UltraTextEditorBase
    {
    }

    /// <summary>A drop-down list of value list items; Value is the data value of the selected item.</summary>
    public class UltraComboEditor : ComboBox, ISupportInitialize
    {
        bool syncing;
        object dataSource;
        string dataMember = "", displayMember = "", valueMember = "";

        public UltraComboEditor()
        {
            Items.Changed += (s, e) => SyncItems();
            base.DropDownStyle = ComboBoxStyle.DropDown;
        }

        public Appearance Appearance { get; set; } = new Appearance();
        public new ValueListItemsCollection Items { get; } = new ValueListItemsCollection();
        public CheckedListSettings CheckedListSettings { get; } = new CheckedListSettings();
        public EditorButtonsCollection ButtonsRight { get; } = new EditorButtonsCollection();
        /// <summary>
        /// ShowOverflowIndicator, AutoCompleteMode and UseAppStyling are only stored here, whereas
        /// Infragistics applies them; its AutoCompleteMode, for instance, suggests or appends
        /// matching item text while the user types.
        /// </summary>
        public bool ShowOverflowIndicator { get; set; }
        public Infragistics.Win.AutoCompleteMode AutoCompleteMode { get; set; }
        public bool UseAppStyling { get; set; } = true;
        bool Checked => CheckedListSettings.EditorValueSource == EditorWithComboValueSource.CheckedItems;

        public new Infragistics.Win.DropDownStyle DropDownStyle
        {
            get => base.DropDownStyle == ComboBoxStyle.DropDownList ? Infragistics.Win.DropDownStyle.DropDownList : Infragistics.Win.DropDownStyle.DropDown;
            set => base.DropDownStyle = value == Infragistics.Win.DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
        }

        public new object DataSource { get => dataSource; set { dataSource = value; LoadFromDataSource(); } }
        public new string DataMember { get => dataMember; set { dataMember = value ?? ""; LoadFromDataSource(); } }
        public new string DisplayMember { get => displayMember; set { displayMember = value ?? ""; LoadFromDataSource(); } }
        public new string ValueMember { get => valueMember; set { valueMember = value ?? ""; LoadFromDataSource(); } }

        void LoadFromDataSource()
        {
            if (dataSource == null) return;
            IList list = ListBindingHelper.GetList(dataSource, dataMember) as IList;
            if (list == null) return;
            var props = ListBindingHelper.GetListItemProperties(list);
            var vp = valueMember != "" ? props.Find(valueMember, true) : null;
            var dp = displayMember != "" ? props.Find(displayMember, true) : null;
            var range = new List<ValueListItem>();
            foreach (var row in list)
            {
                object v = vp != null ? vp.GetValue(row) : row;
                object d = dp != null ? dp.GetValue(row) : v;
                range.Add(new ValueListItem(v, Convert.ToString(d)));
            }
            Items.Clear();
            Items.AddRange(range.ToArray());
        }

        void SyncItems()
        {
            syncing = true;
            try
            {
                var sel = SelectedItem;
                base.Items.Clear();
                foreach (ValueListItem i in Items) base.Items.Add(i);
                if (sel != null && Items.IndexOf(sel) >= 0) base.SelectedItem = sel;
            }
            finally { syncing = false; }
        }

        public new ValueListItem SelectedItem
        {
            get => base.SelectedItem as ValueListItem;
            set => base.SelectedItem = value;
        }

        /// <summary>The selected item's data value; in checked-list mode the checked items' texts joined.</summary>
        public object Value
        {
            get
            {
                if (Checked) return CheckedText();
                if (SelectedItem != null) return SelectedItem.DataValue;
                return string.IsNullOrEmpty(Text) ? null : Text;
            }
            set
            {
                var item = Items.FindByValue(value);
                if (item != null) base.SelectedItem = item;
                else
                {
                    base.SelectedIndex = -1;
                    if (base.DropDownStyle != ComboBoxStyle.DropDownList) Text = value == null || value is DBNull ? "" : Convert.ToString(value);
                }
            }
        }

        public bool IsItemInList() => Items.FindByText(Text) != null;

        string CheckedText() => string.Join(CheckedListSettings.ListSeparator,
            Items.Cast<ValueListItem>().Where(i => i.CheckState == CheckState.Checked).Select(i => i.DisplayText));

        public override string Text
        {
            get => Checked ? CheckedText() : base.Text;
            set => base.Text = value;
        }

        public event EventHandler ValueChanged;
        public event EventHandler AfterCloseUp;

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (syncing) return;
            // In checked-list mode this stub toggles an item's check state each time that item is
            // selected from the list, unlike Infragistics, which draws a check box beside each
            // item for the user to click.
            if (Checked && SelectedItem != null)
            {
                SelectedItem.CheckState = SelectedItem.CheckState == CheckState.Checked ? CheckState.Unchecked : CheckState.Checked;
            }
            ValueChanged?.Invoke(this, e);
        }
        protected override void OnTextUpdate(EventArgs e) { base.OnTextUpdate(e); if (!syncing) ValueChanged?.Invoke(this, e); }
        protected override void OnDropDownClosed(EventArgs e) { base.OnDropDownClosed(e); AfterCloseUp?.Invoke(this, e); }

        public void BeginInit() { }
        public void EndInit() { Appearance.ApplyTo(this); }
    }

    /// <summary>Date editor whose Value may be Nothing (shown empty).</summary>
    public class UltraDateTimeEditor : DateTimePicker, ISupportInitialize
    {
        bool isNull;
        string formatString = "";
        public UltraDateTimeEditor() { Format = DateTimePickerFormat.Short; }
        public Appearance Appearance { get; set; } = new Appearance();
        /// <summary>
        /// MaskInput is only stored in this stub, so typed input is neither limited nor formatted
        /// by a mask as it is in Infragistics; only FormatString changes the shown text here.
        /// </summary>
        public string MaskInput { get; set; }
        public bool UseAppStyling { get; set; } = true;
        /// <summary>When false the editor keeps a date: setting no value leaves the current one.</summary>
        public bool Nullable { get; set; } = true;
        public string FormatString
        {
            get => formatString;
            set { formatString = value ?? ""; ApplyFormat(); }
        }
        void ApplyFormat()
        {
            if (isNull) { Format = DateTimePickerFormat.Custom; CustomFormat = " "; }
            else if (formatString != "") { Format = DateTimePickerFormat.Custom; CustomFormat = formatString; }
            else Format = DateTimePickerFormat.Short;
        }
        public new object Value
        {
            get => isNull ? null : base.Value;
            set
            {
                bool wasNull = isNull;
                if (value == null || value is DBNull || (value is string s && s.Trim() == ""))
                {
                    if (!Nullable) return;
                    isNull = true; ApplyFormat();
                    if (!wasNull) OnValueChanged(EventArgs.Empty);
                }
                else
                {
                    isNull = false; ApplyFormat();
                    var d = Convert.ToDateTime(value, CultureInfo.CurrentCulture);
                    if (d < MinDate) d = MinDate; if (d > MaxDate) d = MaxDate;
                    if (base.Value != d) base.Value = d; else if (wasNull) OnValueChanged(EventArgs.Empty);
                }
            }
        }
        public DateTime DateTime { get => base.Value; set => Value = value; }
        /// <summary>No value gives no text (the picker itself shows a blank format).</summary>
        public override string Text { get => isNull ? "" : base.Text; set => base.Text = value; }
        protected override void OnCloseUp(EventArgs e) { if (isNull) { isNull = false; ApplyFormat(); OnValueChanged(e); } base.OnCloseUp(e); }
        public void BeginInit() { }
        public void EndInit() { Appearance.ApplyTo(this); }
    }

    public class UltraCheckEditor : CheckBox, ISupportInitialize
    {
        public new Appearance Appearance { get; set; } = new Appearance();
        public Color BackColorInternal { get => BackColor; set { if (!value.IsEmpty && value.A == 255) BackColor = value; } }
        public bool UseAppStyling { get; set; } = true;
        public DefaultableBoolean UseOsThemes { get; set; }
        public Control BulkUpdateTarget { get; set; }
        public void BeginInit() { }
        public void EndInit() { Appearance.ApplyTo(this); }
    }

    /// <summary>A set of option buttons, one per value list item; Value is the checked item's data value.</summary>
    public class UltraOptionSet : UltraControlBase
    {
        readonly FlowLayoutPanel panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = true, AutoScroll = true };
        int checkedIndex = -1;
        bool building;
        public UltraOptionSet()
        {
            Controls.Add(panel);
            Items.Changed += (s, e) => Rebuild();
        }
        public ValueListItemsCollection Items { get; } = new ValueListItemsCollection();
        /// <summary>
        /// BorderStyle and TextIndentation are only stored in this stub, unlike Infragistics, which
        /// draws the border and indents the item text by them; ItemSpacingVertical is the only one
        /// Rebuild uses.
        /// </summary>
        public UIElementBorderStyle BorderStyle { get; set; }
        public int ItemSpacingVertical { get; set; }
        public int TextIndentation { get; set; }
        public event EventHandler ValueChanged;

        void Rebuild()
        {
            building = true;
            panel.Controls.Clear();
            for (int i = 0; i < Items.Count; i++)
            {
                int idx = i;
                var rb = new RadioButton { Text = Items[i].DisplayText, AutoSize = true, Checked = i == checkedIndex, Margin = new System.Windows.Forms.Padding(3, ItemSpacingVertical / 2, 3, ItemSpacingVertical / 2) };
                rb.CheckedChanged += (s, e) => { if (!building && rb.Checked) CheckedIndex = idx; };
                panel.Controls.Add(rb);
            }
            if (checkedIndex >= Items.Count) checkedIndex = -1;
            building = false;
        }

        public int CheckedIndex
        {
            get => checkedIndex;
            set
            {
                if (value < -1 || value >= Items.Count) value = -1;
                if (value == checkedIndex) return;
                checkedIndex = value;
                building = true;
                for (int i = 0; i < panel.Controls.Count; i++) ((RadioButton)panel.Controls[i]).Checked = i == value;
                building = false;
                ValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        public ValueListItem CheckedItem
        {
            get => checkedIndex >= 0 ? Items[checkedIndex] : null;
            set => CheckedIndex = value == null ? -1 : Items.IndexOf(value);
        }
        public object Value
        {
            get => CheckedItem?.DataValue;
            set { var item = Items.FindByValue(value); CheckedIndex = item == null ? -1 : Items.IndexOf(item); }
        }
        public override string Text { get => CheckedItem?.DisplayText ?? ""; set { var i = Items.FindByText(value); CheckedIndex = i == null ? -1 : Items.IndexOf(i); } }
    }

    /// <summary>Numeric editor; Value is a Decimal, or Nothing when empty.</summary>
    public class UltraNumericEditor : NumericUpDown, ISupportInitialize
    {
        public UltraNumericEditor() { Minimum = decimal.MinValue; Maximum = decimal.MaxValue; }
        public Appearance Appearance { get; set; } = new Appearance();
        /// <summary>
        /// MaskInput and SpinButtonDisplayStyle are only stored in this stub, unlike Infragistics,
        /// which formats and limits input by the mask and shows or hides the spin buttons by the
        /// style; the spin buttons here are those of NumericUpDown.
        /// </summary>
        public string MaskInput { get; set; }
        public ButtonDisplayStyle SpinButtonDisplayStyle { get; set; }
        public object MinValue { get => Minimum; set => Minimum = Convert.ToDecimal(value); }
        public object MaxValue { get => Maximum; set => Maximum = Convert.ToDecimal(value); }
        public new object Value
        {
            get => string.IsNullOrEmpty(Text) ? null : base.Value;
            set { if (value == null || value is DBNull) Text = ""; else base.Value = Math.Min(Maximum, Math.Max(Minimum, Convert.ToDecimal(value))); }
        }
        public void BeginInit() { }
        public void EndInit() { Appearance.ApplyTo(this); }
    }
}

namespace Infragistics.Win.UltraWinEditors.UltraWinCalc
{
    public enum CalculatorDropDownStyle { Default, Standard, Calculator, Restricted }

    /// <summary>A number box whose Value is the number typed (Decimal), evaluating simple sums such as 12+3*2.</summary>
    public class UltraCalculatorDropDown : TextBox, ISupportInitialize
    {
        /// <summary>
        /// This stub is a plain text box with no drop-down calculator, unlike Infragistics, which
        /// drops a calculator down from a button on the editor; ButtonAppearance and
        /// CalculatorDropDownStyle are therefore only stored, and only Appearance is applied at
        /// EndInit.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ButtonAppearance { get; set; } = new Appearance();
        public CalculatorDropDownStyle CalculatorDropDownStyle { get; set; }
        public bool ShowOverflowIndicator { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public event EventHandler ValueChanged;

        public object Value
        {
            get
            {
                var t = Text.Trim();
                if (t == "") return null;
                try { return Evaluate(t); } catch (FormatException) { return null; }
            }
            set => Text = value == null || value is DBNull || (value is string s && s.Trim() == "") ? "" : Convert.ToDecimal(value).ToString(CultureInfo.CurrentCulture);
        }

        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); ValueChanged?.Invoke(this, e); }
        protected override void OnLeave(EventArgs e)
        {
            var v = Value;
            if (v != null && Text.Trim() != Convert.ToString(v)) Text = ((decimal)v).ToString(CultureInfo.CurrentCulture);
            base.OnLeave(e);
        }

        static decimal Evaluate(string s)
        {
            int pos = 0;
            decimal r = Sum(s, ref pos);
            if (pos != s.Length) throw new FormatException();
            return r;
        }
        static decimal Sum(string s, ref int p)
        {
            decimal v = Product(s, ref p);
            while (p < s.Length && (s[p] == '+' || s[p] == '-')) { char op = s[p++]; var r = Product(s, ref p); v = op == '+' ? v + r : v - r; }
            return v;
        }
        static decimal Product(string s, ref int p)
        {
            decimal v = Number(s, ref p);
            while (p < s.Length && (s[p] == '*' || s[p] == '/')) { char op = s[p++]; var r = Number(s, ref p); v = op == '*' ? v * r : v / r; }
            return v;
        }
        static decimal Number(string s, ref int p)
        {
            while (p < s.Length && s[p] == ' ') p++;
            if (p < s.Length && s[p] == '(') { p++; var v = Sum(s, ref p); if (p >= s.Length || s[p] != ')') throw new FormatException(); p++; return v; }
            int start = p;
            if (p < s.Length && (s[p] == '-' || s[p] == '+')) p++;
            while (p < s.Length && (char.IsDigit(s[p]) || s[p] == '.' || s[p] == ',' || s[p] == ' ')) p++;
            return decimal.Parse(s.Substring(start, p - start).Replace(" ", ""), NumberStyles.Number, CultureInfo.CurrentCulture);
        }

        public void BeginInit() { }
        public void EndInit() { Appearance.ApplyTo(this); }
    }
}
