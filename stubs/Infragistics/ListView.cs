// Stand-in for the Infragistics WinForms suite: UltraWinListView's list view, on a WinForms ListView.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinListView
{
    public enum UltraListViewStyle { List, Details, Icons }
    public enum SelectionType { Default, None, Single, Extended }
    public enum CheckBoxStyle { None, CheckBox }

    public class ItemCheckStateChangingEventArgs : CancelEventArgs
    {
        public ItemCheckStateChangingEventArgs(UltraListViewItem item, CheckState newValue) { Item = item; NewValue = newValue; }
        public UltraListViewItem Item { get; }
        public CheckState NewValue { get; }
    }
    public delegate void ItemCheckStateChangingEventHandler(object sender, ItemCheckStateChangingEventArgs e);
    public class ItemSelectionChangedEventArgs : EventArgs
    {
        public ItemSelectionChangedEventArgs(List<UltraListViewItem> selectedItems) { SelectedItems = selectedItems; }
        public List<UltraListViewItem> SelectedItems { get; }
    }
    public delegate void ItemSelectionChangedEventHandler(object sender, ItemSelectionChangedEventArgs e);

    public class UltraListViewItemSettings
    {
        internal Action Changed;
        SelectionType selectionType;
        public SelectionType SelectionType { get => selectionType; set { selectionType = value; Changed?.Invoke(); } }
    }
    public class UltraListViewListSettings
    {
        internal Action Changed;
        bool multiColumn = true;
        CheckBoxStyle checkBoxStyle;
        public bool MultiColumn { get => multiColumn; set { multiColumn = value; Changed?.Invoke(); } }
        public CheckBoxStyle CheckBoxStyle { get => checkBoxStyle; set { checkBoxStyle = value; Changed?.Invoke(); } }
        public Size ImageSize { get; set; }
    }

    /// <summary>An item: a key, a value shown as its text, a check state and an appearance.</summary>
    public class UltraListViewItem
    {
        internal readonly ListViewItem Lvi;
        internal UltraListView Owner;
        object value;
        CheckState checkState;
        public UltraListViewItem(string key, object value)
        {
            Key = key;
            Lvi = new ListViewItem { Tag = this };
            Value = value;
            Appearance.Changed += () =>
            {
                Lvi.ForeColor = Appearance.ForeColor.IsEmpty ? SystemColors.WindowText : Appearance.ForeColor;
                Lvi.BackColor = Appearance.BackColor.IsEmpty ? SystemColors.Window : Appearance.BackColor;
            };
        }
        public string Key { get; set; }
        public object Value { get => value; set { this.value = value; Lvi.Text = Convert.ToString(value); } }
        public string Text => Lvi.Text;
        public object Tag { get; set; }
        public Appearance Appearance { get; } = new Appearance();
        public int Index => Owner == null ? -1 : Owner.Items.IndexOf(this);
        public bool IsSelected => Lvi.Selected;
        public CheckState CheckState
        {
            get => checkState;
            set { checkState = value; Owner?.SetChecked(this); }
        }
        internal void CheckStateField(CheckState value) => checkState = value;
        internal void ApplyChecked() => Lvi.Checked = checkState == CheckState.Checked;
        /// <summary>Makes the item its list's active item.</summary>
        public void Activate() { Owner?.SetActive(this); }
    }

    public class UltraListViewItemsCollection : IEnumerable<UltraListViewItem>
    {
        readonly UltraListView owner;
        readonly List<UltraListViewItem> items = new List<UltraListViewItem>();
        internal UltraListViewItemsCollection(UltraListView owner) { this.owner = owner; }
        public int Count => items.Count;
        public UltraListViewItem this[int index] => items[index];
        public UltraListViewItem this[string key] => items.FirstOrDefault(i => i.Key == key) ?? throw new KeyNotFoundException("Key not found: " + key);
        public int IndexOf(UltraListViewItem item) => items.IndexOf(item);
        public bool Exists(string key) => items.Any(i => i.Key == key);
        public UltraListViewItem Add(string key, object value) { var i = new UltraListViewItem(key, value); Insert(items.Count, i); return i; }
        public void Insert(int index, UltraListViewItem item)
        {
            item.Owner?.Items.Remove(item);
            item.Owner = owner;
            items.Insert(index, item);
            owner.Inner.Items.Insert(index, item.Lvi);
            owner.SetChecked(item);
        }
        internal void Remove(UltraListViewItem item) { int i = items.IndexOf(item); if (i >= 0) RemoveAt(i); }
        public void RemoveAt(int index)
        {
            var item = items[index];
            items.RemoveAt(index);
            item.Lvi.Remove();
            item.Owner = null;
            owner.Removed(item);
        }
        public void Clear() { foreach (var i in items) i.Owner = null; items.Clear(); owner.Inner.Items.Clear(); owner.Removed(null); }
        public IEnumerator<UltraListViewItem> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A list of keyed items with check boxes and selection, shown by a WinForms ListView.</summary>
    public class UltraListView : UltraControlBase, ISelectionManager
    {
        internal readonly ListView Inner = new ListView { Dock = DockStyle.Fill, HideSelection = false, FullRowSelect = true, HeaderStyle = ColumnHeaderStyle.None };
        UltraListViewItem active;
        bool settingCheck;
        UltraListViewStyle view;

        public UltraListView()
        {
            Items = new UltraListViewItemsCollection(this);
            Inner.Columns.Add("", 100);
            Controls.Add(Inner);
            ItemSettings.Changed = ApplySettings; ViewSettingsList.Changed = ApplySettings;
            Inner.Click += (s, e) => OnClick(e);
            Inner.DoubleClick += (s, e) => OnDoubleClick(e);
            Inner.Resize += (s, e) => SizeColumn();
            Inner.ItemCheck += InnerItemCheck;
            Inner.ItemSelectionChanged += InnerSelectionChanged;
            ApplySettings();
        }

        public UltraListViewItemsCollection Items { get; }
        public UltraListViewItemSettings ItemSettings { get; } = new UltraListViewItemSettings();
        public UltraListViewListSettings ViewSettingsList { get; } = new UltraListViewListSettings();
        public UltraListViewStyle View { get => view; set { view = value; ApplySettings(); } }
        public UltraListViewItem ActiveItem => active;
        public List<UltraListViewItem> CheckedItems => Items.Where(i => i.CheckState == CheckState.Checked).ToList();
        public List<UltraListViewItem> SelectedItems => Items.Where(i => i.IsSelected).ToList();
        public event ItemCheckStateChangingEventHandler ItemCheckStateChanging;
        public event ItemSelectionChangedEventHandler ItemSelectionChanged;

        void ApplySettings()
        {
            Inner.CheckBoxes = ViewSettingsList.CheckBoxStyle == CheckBoxStyle.CheckBox;
            Inner.MultiSelect = ItemSettings.SelectionType == SelectionType.Default || ItemSettings.SelectionType == SelectionType.Extended;
            Inner.View = view == UltraListViewStyle.List && ViewSettingsList.MultiColumn ? System.Windows.Forms.View.List : view == UltraListViewStyle.Icons ? System.Windows.Forms.View.LargeIcon : System.Windows.Forms.View.Details;
            SizeColumn();
        }
        void SizeColumn() { if (Inner.Columns.Count > 0) Inner.Columns[0].Width = Math.Max(50, Inner.ClientSize.Width - 4); }

        internal void SetChecked(UltraListViewItem item)
        {
            settingCheck = true;
            try { item.ApplyChecked(); } finally { settingCheck = false; }
        }
        internal void SetActive(UltraListViewItem item) { active = item; if (item.Lvi.ListView != null) item.Lvi.Focused = true; }
        internal void Removed(UltraListViewItem item) { if (item == null || item == active) active = null; }

        void InnerItemCheck(object sender, ItemCheckEventArgs e)
        {
            if (settingCheck || e.Index < 0 || e.Index >= Items.Count) return;
            var item = Items[e.Index];
            var args = new ItemCheckStateChangingEventArgs(item, e.NewValue);
            ItemCheckStateChanging?.Invoke(this, args);
            if (args.Cancel) e.NewValue = e.CurrentValue;
            else item.CheckStateField(e.NewValue);
        }

        void InnerSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            if (!e.IsSelected) return;
            if (ItemSettings.SelectionType == SelectionType.None) { e.Item.Selected = false; return; }
            active = e.Item.Tag as UltraListViewItem;
            ItemSelectionChanged?.Invoke(this, new ItemSelectionChangedEventArgs(SelectedItems));
        }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Inner.Focus(); }

        void ISelectionManager.ClearInitialSelection() { }
        bool ISelectionManager.SelectItem(object item, bool clearExistingSelection)
        {
            if (!(item is UltraListViewItem i) || i.Owner != this || ItemSettings.SelectionType == SelectionType.None) return false;
            if (clearExistingSelection || !Inner.MultiSelect) foreach (var o in Items) if (o != i) o.Lvi.Selected = false;
            i.Lvi.Selected = true;
            return true;
        }
        bool ISelectionManager.UnselectItem(object item, bool clearExistingSelection)
        {
            if (!(item is UltraListViewItem i) || i.Owner != this) return false;
            if (clearExistingSelection) foreach (var o in Items) o.Lvi.Selected = false;
            i.Lvi.Selected = false;
            return true;
        }
    }
}
