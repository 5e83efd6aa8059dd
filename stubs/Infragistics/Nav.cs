// Stand-in for the Infragistics WinForms suite: explorer bar, tree, status bar, tab control, tabbed MDI and tool tips.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinExplorerBar
{
    public enum GroupStyle { Default, LargeImagesWithText, SmallImagesWithText, ControlContainer, OutlookNavigationBar, Office2007 }
    public enum UltraExplorerBarStyle { ExplorerBar, Listbar, OutlookNavigationPane, Toolbox, VisualStudio2005Toolbox }
    public enum UltraExplorerBarViewStyle { Default, Standard, XP, Office2000, Office2003, VisualStudio2005, Office2007, XPExplorerBar }

    public class ItemAreaMargins { public int Left { get; set; } public int Top { get; set; } public int Right { get; set; } public int Bottom { get; set; } }
    public class GroupAppearancesSmall { public Appearance ItemAreaAppearance { get; set; } = new Appearance(); public Appearance HeaderAppearance { get; set; } = new Appearance(); }
    public class ItemAppearancesSmall { public Appearance Appearance { get; set; } = new Appearance(); }
    public class UltraExplorerBarItemSettings { public ItemAppearancesSmall AppearancesSmall { get; } = new ItemAppearancesSmall(); public int Height { get; set; } }
    public class UltraExplorerBarGroupSettings
    {
        public GroupAppearancesSmall AppearancesSmall { get; } = new GroupAppearancesSmall();
        public UIElementBorderStyle BorderStyleItemArea { get; set; }
        public DefaultableBoolean HeaderVisible { get; set; }
        public ItemAreaMargins ItemAreaInnerMargins { get; } = new ItemAreaMargins();
        public ItemAreaMargins ItemAreaOuterMargins { get; } = new ItemAreaMargins();
        public GroupStyle Style { get; set; }
    }

    public class UltraExplorerBarItem : SubObjectBase
    {
        public UltraExplorerBarItem() { }
        public UltraExplorerBarItem(string key) { Key = key; }
        public string Text { get; set; } = "";
        public UltraExplorerBarItemSettings Settings { get; } = new UltraExplorerBarItemSettings();
    }

    public class UltraExplorerBarItemsCollection : KeyedList<UltraExplorerBarItem>
    {
        public new UltraExplorerBarItem this[int index] => base[index];
        public new UltraExplorerBarItem this[string key] => base[key];
    }

    /// <summary>The panel of a group into which the program puts its own controls.</summary>
    public class UltraExplorerBarContainerControl : Panel { }

    public class UltraExplorerBarGroup : SubObjectBase
    {
        bool expanded = true;
        string text = "";
        internal UltraExplorerBar Owner;
        public UltraExplorerBarGroup() { Items.Changed += (s, e) => Owner?.RebuildLater(); }
        public UltraExplorerBarGroup(string key) : this() { Key = key; }
        public string Text { get => text; set { text = value ?? ""; Owner?.RebuildLater(); } }
        public UltraExplorerBarItemsCollection Items { get; } = new UltraExplorerBarItemsCollection();
        public UltraExplorerBarContainerControl Container { get; } = new UltraExplorerBarContainerControl { Dock = DockStyle.Top };
        public UltraExplorerBarGroupSettings Settings { get; } = new UltraExplorerBarGroupSettings();
        public bool Expanded { get => expanded; set { expanded = value; Owner?.RebuildLater(); } }
    }

    public class UltraExplorerBarGroupsCollection : KeyedList<UltraExplorerBarGroup>
    {
        readonly UltraExplorerBar owner;
        internal UltraExplorerBarGroupsCollection(UltraExplorerBar owner) { this.owner = owner; Changed += (s, e) => owner.RebuildLater(); }
        protected override void Added(UltraExplorerBarGroup item) { item.Owner = owner; }
        public UltraExplorerBarGroup Add(string key, string text) { var g = new UltraExplorerBarGroup(key) { Text = text }; Add(g); return g; }
        public UltraExplorerBarGroup Add(string key) => Add(key, key);
    }

    public class ItemEventArgs : EventArgs { public ItemEventArgs(UltraExplorerBarItem item) { Item = item; } public UltraExplorerBarItem Item { get; } }
    public delegate void ItemClickEventHandler(object sender, ItemEventArgs e);
    public class CancelableGroupEventArgs : CancelEventArgs { public CancelableGroupEventArgs(UltraExplorerBarGroup group) { Group = group; } public UltraExplorerBarGroup Group { get; } }
    public delegate void CancelableGroupEventHandler(object sender, CancelableGroupEventArgs e);

    /// <summary>A stack of groups, each a header button over its items (links) or its container.</summary>
    public class UltraExplorerBar : UltraControlBase
    {
        bool pending;
        public UltraExplorerBar() { Groups = new UltraExplorerBarGroupsCollection(this); AutoScroll = true; }
        public UltraExplorerBarGroupsCollection Groups { get; }
        public UltraExplorerBarGroupSettings GroupSettings { get; } = new UltraExplorerBarGroupSettings();
        public ItemAreaMargins Margins { get; } = new ItemAreaMargins();
        public bool AnimationEnabled { get; set; }
        public new UIElementBorderStyle BorderStyle { get; set; }
        public int GroupSpacing { get; set; }
        public string SettingsKey { get; set; }
        public UltraExplorerBarStyle Style { get; set; }
        public UltraExplorerBarViewStyle ViewStyle { get; set; }
        public event CancelableGroupEventHandler GroupExpanding;
        public event ItemClickEventHandler ItemClick;

        internal void RebuildLater()
        {
            if (pending) return;
            if (!IsHandleCreated) return;
            pending = true;
            BeginInvoke((MethodInvoker)Rebuild);
        }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); Rebuild(); }

        void Rebuild()
        {
            pending = false;
            SuspendLayout();
            foreach (Control c in Controls.Cast<Control>().ToList()) { Controls.Remove(c); if (!(c is UltraExplorerBarContainerControl)) c.Dispose(); }
            var parts = new List<Control>();
            foreach (var g in Groups)
            {
                var header = new Button { Text = g.Text.Replace("\r", "").Replace("\n", " ").Trim(), Dock = DockStyle.Top, TextAlign = ContentAlignment.MiddleLeft, FlatStyle = FlatStyle.Flat, Height = 24, Tag = g };
                header.Click += (s, e) => ToggleGroup(g);
                parts.Add(header);
                if (!g.Expanded) continue;
                if (g.Container.Controls.Count > 0) { parts.Add(g.Container); continue; }
                var list = new FlowLayoutPanel { Dock = DockStyle.Top, FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink };
                foreach (var item in g.Items)
                {
                    var link = new LinkLabel { Text = item.Text, AutoSize = true, Tag = item, Margin = new System.Windows.Forms.Padding(8, 3, 3, 3) };
                    if (item.Settings.AppearancesSmall.Appearance.Image is Image img) { link.Image = img; link.ImageAlign = ContentAlignment.MiddleLeft; link.Padding = new System.Windows.Forms.Padding(img.Width + 2, 0, 0, 0); }
                    link.LinkClicked += (s, e) => ItemClick?.Invoke(this, new ItemEventArgs(item));
                    list.Controls.Add(link);
                }
                parts.Add(list);
            }
            for (int i = parts.Count - 1; i >= 0; i--) Controls.Add(parts[i]);
            ResumeLayout();
        }

        void ToggleGroup(UltraExplorerBarGroup g)
        {
            if (!g.Expanded)
            {
                var e = new CancelableGroupEventArgs(g);
                GroupExpanding?.Invoke(this, e);
                if (e.Cancel) return;
            }
            g.Expanded = !g.Expanded;
        }
    }
}

namespace Infragistics.Win.UltraWinTree
{
    public enum NodeConnectorStyle { Default, None, Dotted, Solid, Dashed, Inset }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum Scrollbar { Default, Automatic, Show, Hide }
    public enum SelectType { Default, None, Single, Extended, SingleAutoDrag, ExtendedAutoDrag }

    public class Override
    {
        public DefaultableBoolean HotTracking { get; set; }
        public Appearance HotTrackingNodeAppearance { get; set; } = new Appearance();
        public Appearance NodeAppearance { get; set; } = new Appearance();
        public int ItemHeight { get; set; }
        public DefaultableBoolean ReserveImageSpace { get; set; }
        public SelectType SelectionType { get; set; }
    }

    public class ImagesCollection : List<object>
    {
        internal Action Changed;
        public new int Add(object image) { base.Add(image); Changed?.Invoke(); return Count - 1; }
    }

    public class UltraTreeNode : SubObjectBase
    {
        internal readonly TreeNode Node = new TreeNode();
        public UltraTreeNode() { Node.Tag = this; Nodes = new TreeNodesCollection(Node.Nodes); LeftImages.Changed = () => (Node.TreeView as UltraTree)?.ShowImage(this); }
        public UltraTreeNode(string key) : this() { Key = key; Node.Name = key ?? ""; }
        public UltraTreeNode(string key, string text) : this(key) { Text = text; }
        public string Text { get => Node.Text; set => Node.Text = value ?? ""; }
        public ImagesCollection LeftImages { get; } = new ImagesCollection();
        public TreeNodesCollection Nodes { get; }
    }

    public class TreeNodesCollection : IEnumerable<UltraTreeNode>
    {
        readonly TreeNodeCollection nodes;
        internal TreeNodesCollection(TreeNodeCollection nodes) { this.nodes = nodes; }
        public int Count => nodes.Count;
        public UltraTreeNode this[int index] => (UltraTreeNode)nodes[index].Tag;
        public void Add(UltraTreeNode node) { nodes.Add(node.Node); (node.Node.TreeView as UltraTree)?.ShowImage(node); }
        public UltraTreeNode Add(string key, string text) { var n = new UltraTreeNode(key, text); Add(n); return n; }
        public void AddRange(UltraTreeNode[] range) { foreach (var n in range) Add(n); }
        public void Clear() => nodes.Clear();
        public IEnumerator<UltraTreeNode> GetEnumerator() => nodes.Cast<TreeNode>().Select(n => (UltraTreeNode)n.Tag).GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraTree : TreeView, ISupportInitialize
    {
        public UltraTree() { Nodes = new TreeNodesCollection(base.Nodes); ImageList = new ImageList { ColorDepth = ColorDepth.Depth32Bit }; }
        public new TreeNodesCollection Nodes { get; }
        public Override Override { get; set; } = new Override();
        public Appearance Appearance { get; set; } = new Appearance();
        public new UIElementBorderStyle BorderStyle { get; set; }
        public Color ImageTransparentColor { get; set; }
        public Color NodeConnectorColor { get => LineColor; set => LineColor = value; }
        public NodeConnectorStyle NodeConnectorStyle { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public new Scrollbar Scrollable { get => base.Scrollable ? Scrollbar.Automatic : Scrollbar.Hide; set => base.Scrollable = value != Scrollbar.Hide; }
        public UltraTreeNode GetNodeFromPoint(int x, int y) => GetNodeAt(x, y)?.Tag as UltraTreeNode;
        public UltraTreeNode GetNodeFromPoint(Point p) => GetNodeFromPoint(p.X, p.Y);

        internal void ShowImage(UltraTreeNode node)
        {
            var img = node.LeftImages.OfType<Image>().FirstOrDefault();
            if (img == null) return;
            ImageList.Images.Add(img);
            node.Node.ImageIndex = node.Node.SelectedImageIndex = ImageList.Images.Count - 1;
        }
        public void BeginInit() { }
        public void EndInit() { Appearance.ApplyTo(this); }
    }
}

namespace Infragistics.Win.UltraWinStatusBar
{
    public enum PanelSizingMode { Default, Fixed, Automatic, Adjustable, Spring }
    public enum PanelStyle { Default, Text, AutoStatusText, Button, StateButton, Date, Time, KeyState, Progress, ControlContainer, MDIList, CursorPosition, Marquee, Link }
    public enum ViewStyle { Default, Standard, Office2003, Office2007, VisualStudio2005 }

    public class UltraStatusPanel : SubObjectBase
    {
        internal readonly ToolStripStatusLabel Label = new ToolStripStatusLabel { TextAlign = ContentAlignment.MiddleLeft, BorderSides = ToolStripStatusLabelBorderSides.Right };
        string text = "";
        PanelStyle style;
        PanelSizingMode sizing;
        public Appearance Appearance { get; set; } = new Appearance();
        public string DateTimeFormat { get; set; } = "d";
        public Size Padding { get; set; }
        public DefaultableBoolean WrapText { get; set; }
        public PanelSizingMode SizingMode { get => sizing; set { sizing = value; Label.Spring = value == PanelSizingMode.Spring; } }
        public PanelStyle Style { get => style; set { style = value; Show(); } }
        public string Text { get => text; set { text = value ?? ""; Show(); } }
        public int Width { get => Label.Width; set { Label.AutoSize = false; Label.Width = value; } }
        internal void Show()
        {
            Label.Text = style == PanelStyle.Date ? DateTime.Today.ToString(DateTimeFormat) : style == PanelStyle.Time ? DateTime.Now.ToString(DateTimeFormat) : text;
            if (!Appearance.ForeColor.IsEmpty) Label.ForeColor = Appearance.ForeColor;
            if (!Appearance.BackColor.IsEmpty) Label.BackColor = Appearance.BackColor;
        }
    }

    public class StatusPanelsCollection : KeyedList<UltraStatusPanel>
    {
        readonly UltraStatusBar owner;
        internal StatusPanelsCollection(UltraStatusBar owner) { this.owner = owner; }
        public new UltraStatusPanel this[int index] => base[index];
        public new UltraStatusPanel this[string key] => base[key];
        protected override void Added(UltraStatusPanel item) { item.Show(); owner.Items.Add(item.Label); }
        public override void Clear() { owner.Items.Clear(); base.Clear(); }
    }

    public class UltraStatusBar : StatusStrip, ISupportInitialize
    {
        public UltraStatusBar() { Panels = new StatusPanelsCollection(this); SizingGrip = false; }
        public StatusPanelsCollection Panels { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public ViewStyle ViewStyle { get; set; }
        public bool WrapText { get; set; }
        public void BeginInit() { }
        public void EndInit() { Appearance.ApplyTo(this); }
    }
}

namespace Infragistics.Win.UltraWinTabs
{
    public enum TabCloseButtonLocation { Default, None, Tab, HeaderArea }
    public enum TabOrientation { Default, TopLeft, TopRight, BottomLeft, BottomRight, LeftTop, LeftBottom, RightTop, RightBottom }
}

namespace Infragistics.Win.UltraWinTabControl
{
    public enum ViewStyle { Default, Standard, Office2003, VisualStudio2005, Office2007, Flat }

    public class UltraTabPageControl : TabPage { }
    public class UltraTabSharedControlsPage : Panel { }

    public class UltraTab : SubObjectBase
    {
        string text = "";
        bool visible = true;
        internal UltraTabControlBase Owner;
        public UltraTab() { }
        public UltraTab(string key) { Key = key; }
        public UltraTabPageControl TabPage { get; set; }
        public string Text { get => text; set { text = value ?? ""; if (TabPage != null) TabPage.Text = text; } }
        public bool Visible { get => visible; set { visible = value; Owner?.SyncPages(); } }
        public bool Enabled { get; set; } = true;
        public int Index => Owner == null ? -1 : Owner.Tabs.IndexOf(this);
        public Appearance Appearance { get; set; } = new Appearance();
    }

    public class UltraTabsCollection : KeyedList<UltraTab>
    {
        readonly UltraTabControlBase owner;
        internal UltraTabsCollection(UltraTabControlBase owner) { this.owner = owner; Changed += (s, e) => owner.SyncPages(); }
        public new UltraTab this[int index] => base[index];
        public new UltraTab this[string key] => base[key];
        protected override void Added(UltraTab item)
        {
            item.Owner = owner;
            if (item.TabPage == null) item.TabPage = new UltraTabPageControl();
            item.TabPage.Text = item.Text;
        }
        public UltraTab Add(string key, string text) { var t = new UltraTab(key) { Text = text }; Add(t); return t; }
        public UltraTab Add(string key) => Add(key, key);
    }

    public class SelectedTabChangedEventArgs : EventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab previous, UltraTab tab) { PreviousSelectedTab = previous; Tab = tab; }
        public UltraTab PreviousSelectedTab { get; }
        public UltraTab Tab { get; }
    }
    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);

    /// <summary>Tabs shown through a WinForms TabControl; each tab's page is a TabPage.</summary>
    public class UltraTabControlBase : UltraControlBase
    {
        readonly TabControl strip = new TabControl { Dock = DockStyle.Fill };
        UltraTab lastSelected;
        bool syncing, setting;
        public UltraTabControlBase()
        {
            Tabs = new UltraTabsCollection(this);
            Controls.Add(strip);
            strip.SelectedIndexChanged += (s, e) => { if (!syncing) RaiseSelected(); };
            // A click on a disabled tab's header does not select it; the code's own SelectedTab does.
            strip.Selecting += (s, e) => { if (!syncing && !setting && e.TabPage != null && Tabs.FirstOrDefault(t => t.TabPage == e.TabPage)?.Enabled == false) e.Cancel = true; };
        }
        public UltraTabsCollection Tabs { get; }
        public UltraTabSharedControlsPage SharedControlsPage { get; set; }
        public Appearance ClientAreaAppearance { get; set; } = new Appearance();
        public Appearance TabHeaderAreaAppearance { get; set; } = new Appearance();
        public UltraWinTabs.TabOrientation TabOrientation
        {
            get => tabOrientation;
            set { tabOrientation = value; strip.Alignment = value.ToString().StartsWith("Bottom") ? TabAlignment.Bottom : TabAlignment.Top; }
        }
        UltraWinTabs.TabOrientation tabOrientation;
        public object TabPageMargins { get; } = new Win.UltraWinExplorerBar.ItemAreaMargins();
        public DefaultableBoolean UseFlatMode { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public new bool TabStop { get => strip.TabStop; set => strip.TabStop = value; }
        public event SelectedTabChangedEventHandler SelectedTabChanged;

        public UltraTab SelectedTab
        {
            get => (strip.SelectedTab as UltraTabPageControl) is UltraTabPageControl p ? Tabs.FirstOrDefault(t => t.TabPage == p) : null;
            set
            {
                if (value?.TabPage == null || !strip.TabPages.Contains(value.TabPage)) return;
                setting = true;
                try { strip.SelectedTab = value.TabPage; } finally { setting = false; }
            }
        }
        public UltraTab ActiveTab { get => SelectedTab; set => SelectedTab = value; }

        void RaiseSelected()
        {
            var now = SelectedTab;
            if (now == lastSelected || Initializing) return;
            var prev = lastSelected; lastSelected = now;
            SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(prev, now));
        }

        internal void SyncPages()
        {
            syncing = true;
            var sel = SelectedTab;
            strip.TabPages.Clear();
            foreach (var t in Tabs) if (t.Visible && t.TabPage != null) strip.TabPages.Add(t.TabPage);
            if (sel != null && sel.Visible) SelectedTab = sel;
            syncing = false;
            RaiseSelected();
        }
    }

    public class UltraTabControl : UltraTabControlBase { }
}

namespace Infragistics.Win.UltraWinTabbedMdi
{
    public enum MdiClientBorderStyle { Default, None, Solid, Inset, Raised }
    public enum ViewStyle { Default, Standard, Office2003, VisualStudio2005, Office2007 }

    public class MdiTabGroupSettings
    {
        public Infragistics.Win.UltraWinTabs.TabCloseButtonLocation CloseButtonLocation { get; set; }
        public Appearance TabAreaAppearance { get; set; } = new Appearance();
    }

    public class MdiTab
    {
        internal UltraTabbedMdiManager Manager;
        internal MdiTab(Form form) { Form = form; }
        public Form Form { get; }
        public MdiTabGroup TabGroup { get; internal set; }
        public string TextResolved => Form.Text;
        public void Close() => Form.Close();
        public void MoveToGroup(MdiTabGroup group) { Manager.Move(this, group); }
        public MdiTabGroup MoveToNewGroup(MdiTabGroup relativeTo, RelativePosition position, Orientation orientation)
        {
            var g = new MdiTabGroup();
            int i = Manager.TabGroups.IndexOf(relativeTo);
            Manager.TabGroups.Insert(i < 0 ? Manager.TabGroups.Count : position == RelativePosition.After ? i + 1 : i, g);
            Manager.Move(this, g);
            return g;
        }
    }

    public class MdiTabsCollection : List<MdiTab> { }
    public class MdiTabGroup { public MdiTabsCollection Tabs { get; } = new MdiTabsCollection(); }
    public class MdiTabGroupsCollection : List<MdiTabGroup> { }

    /// <summary>Keeps the MDI children of a form as tabs in groups; the children stay ordinary MDI windows.</summary>
    public class UltraTabbedMdiManager : Component, ISupportInitialize
    {
        Form parent;
        public UltraTabbedMdiManager() { }
        public UltraTabbedMdiManager(IContainer container) { container?.Add(this); }
        public MdiTabGroupsCollection TabGroups { get; } = new MdiTabGroupsCollection();
        public MdiTabGroupSettings TabGroupSettings { get; } = new MdiTabGroupSettings();
        public MdiClientBorderStyle BorderStyle { get; set; }
        public string SettingsKey { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public Form MdiParent
        {
            get => parent;
            set
            {
                if (parent != null) parent.MdiChildActivate -= OnChildActivate;
                parent = value;
                if (parent != null) parent.MdiChildActivate += OnChildActivate;
            }
        }
        public MdiTab ActiveTab => parent?.ActiveMdiChild == null ? null : TabOf(parent.ActiveMdiChild);

        MdiTab TabOf(Form f) => TabGroups.SelectMany(g => g.Tabs).FirstOrDefault(t => t.Form == f);

        void OnChildActivate(object sender, EventArgs e)
        {
            foreach (var f in parent.MdiChildren)
            {
                if (TabOf(f) != null) continue;
                if (TabGroups.Count == 0) TabGroups.Add(new MdiTabGroup());
                var tab = new MdiTab(f) { Manager = this };
                Move(tab, TabGroups[0]);
                f.FormClosed += (s, a) => Remove(tab);
            }
        }

        void Remove(MdiTab tab)
        {
            tab.TabGroup?.Tabs.Remove(tab);
            if (tab.TabGroup != null && tab.TabGroup.Tabs.Count == 0 && TabGroups.Count > 1) TabGroups.Remove(tab.TabGroup);
            tab.TabGroup = null;
        }

        internal void Move(MdiTab tab, MdiTabGroup group)
        {
            if (tab.TabGroup == group) return;
            Remove(tab);
            tab.TabGroup = group;
            group.Tabs.Add(tab);
            if (TabGroups.Count > 1 && parent != null) parent.LayoutMdi(MdiLayout.TileHorizontal);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace Infragistics.Win.UltraWinToolTip
{
    public class UltraToolTipInfo
    {
        public UltraToolTipInfo() { }
        public UltraToolTipInfo(string toolTipText, ToolTipImage toolTipImage, string toolTipTitle, DefaultableBoolean enabled)
        { ToolTipText = toolTipText; ToolTipImage = toolTipImage; ToolTipTitle = toolTipTitle; Enabled = enabled; }
        public string ToolTipText { get; set; }
        public string ToolTipTitle { get; set; }
        public ToolTipImage ToolTipImage { get; set; }
        public DefaultableBoolean Enabled { get; set; }
    }

    /// <summary>Tool tips with title and icon, shown through a WinForms ToolTip.</summary>
    public class UltraToolTipManager : Component, ISupportInitialize
    {
        readonly ToolTip tip = new ToolTip();
        readonly Dictionary<Control, UltraToolTipInfo> infos = new Dictionary<Control, UltraToolTipInfo>();
        public UltraToolTipManager() { }
        public UltraToolTipManager(IContainer container) { container?.Add(this); }
        public Appearance Appearance { get; set; } = new Appearance();
        public ContainerControl ContainingControl { get; set; }
        public int InitialDelay { get => tip.InitialDelay; set => tip.InitialDelay = value; }
        public ToolTipImage ToolTipImage { get; set; }

        public void SetUltraToolTip(Control control, UltraToolTipInfo info)
        {
            infos[control] = info;
            tip.SetToolTip(control, info == null || info.Enabled == DefaultableBoolean.False ? null : info.ToolTipText);
        }
        public UltraToolTipInfo GetUltraToolTip(Control control) => infos.TryGetValue(control, out var i) ? i : null;

        public void ShowToolTip(Control control)
        {
            if (!infos.TryGetValue(control, out var info) || info == null) return;
            var img = info.ToolTipImage == ToolTipImage.Default ? ToolTipImage : info.ToolTipImage;
            tip.ToolTipTitle = info.ToolTipTitle ?? "";
            tip.ToolTipIcon = img == ToolTipImage.Warning ? ToolTipIcon.Warning : img == ToolTipImage.Error ? ToolTipIcon.Error : img == ToolTipImage.Info ? ToolTipIcon.Info : ToolTipIcon.None;
            tip.Show(info.ToolTipText ?? "", control, 0, control.Height);
        }
        public void HideToolTip() { foreach (var c in infos.Keys) tip.Hide(c); }
        public void BeginInit() { }
        public void EndInit() { }
        protected override void Dispose(bool disposing) { if (disposing) tip.Dispose(); base.Dispose(disposing); }
    }
}
