// Stand-in for the Infragistics WinForms suite: Infragistics.Win.UltraWinToolbars (menus and toolbars shown as WinForms tool strips).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum DockedPosition { Top, Bottom, Left, Right, Floating }
    public enum GrabHandleStyle { Default, None, Standard, Office2000, VisualStudio2005 }
    [Flags] public enum RuntimeCustomizationOptions { None = 0, AllowUserCloseSharedMainMenus = 1, AllowUserCloseSharedNonMainMenus = 2, AllowMainMenuTransitionEffects = 4, AllowImageEditing = 8, All = 15 }
    public enum ToolDisplayStyle { Default, ImageAndText, TextOnlyAlways, TextOnlyInMenus, ImageOnlyOnToolbars, ImageAndTextOnToolbars, DefaultForToolType }
    public enum ToolbarStyle { Default, Office2000, OfficeXP, Office2003, VisualStudio2005, WindowsXPCommandBar, Office2007 }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool) { Tool = tool; }
        public ToolBase Tool { get; }
    }
    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    public class AppearancesSmallObject { public Appearance Appearance { get; set; } = new Appearance(); }
    public class AppearancesLargeObject { public Appearance Appearance { get; set; } = new Appearance(); }

    /// <summary>Settings shared by a tool and every instance of it on toolbars and menus.</summary>
    public class SharedProps
    {
        string caption = "", toolTipText = "";
        bool enabled = true, visible = true;
        ToolDisplayStyle displayStyle;
        internal Action Changed;
        void Touch() => Changed?.Invoke();
        public string Caption { get => caption; set { caption = value ?? ""; Touch(); } }
        public string ToolTipText { get => toolTipText; set { toolTipText = value ?? ""; Touch(); } }
        public bool Enabled { get => enabled; set { enabled = value; Touch(); } }
        public bool Visible { get => visible; set { visible = value; Touch(); } }
        public bool ShowInCustomizer { get; set; } = true;
        public ToolDisplayStyle DisplayStyle { get => displayStyle; set { displayStyle = value; Touch(); } }
        public AppearancesSmallObject AppearancesSmall { get; } = new AppearancesSmallObject();
        public AppearancesLargeObject AppearancesLarge { get; } = new AppearancesLargeObject();
    }

    public class InstanceProps
    {
        bool first;
        internal Action Changed;
        public bool IsFirstInGroup { get => first; set { first = value; Changed?.Invoke(); } }
    }

    /// <summary>A tool. Tools in the manager's Tools are the definitions; those on toolbars and menus are instances sharing their SharedProps.</summary>
    public abstract class ToolBase : SubObjectBase
    {
        UltraToolbarsManager manager;
        protected ToolBase(string key) { Key = key; SharedProps.Changed = () => ToolbarsManager?.Invalidate(); InstanceProps.Changed = () => ToolbarsManager?.Invalidate(); }
        public SharedProps SharedProps { get; private set; } = new SharedProps();
        public SharedProps SharedPropsInternal => SharedProps;
        public InstanceProps InstanceProps { get; private set; } = new InstanceProps();
        public UltraToolbarsManager ToolbarsManager { get => manager ?? UnderlyingTool?.manager; internal set => manager = value; }
        /// <summary>The definition in the manager's Tools this instance was made from (itself for a definition).</summary>
        public ToolBase UnderlyingTool { get; private set; }

        internal ToolBase CreateInstance(UltraToolbarsManager owner)
        {
            var copy = (ToolBase)MemberwiseClone();
            copy.SharedProps = SharedProps;
            copy.UnderlyingTool = this;
            copy.manager = owner;
            copy.InstanceProps = new InstanceProps { Changed = () => owner.Invalidate() };
            if (copy is PopupMenuTool p) p.ShareTools((PopupMenuTool)this);
            return copy;
        }
        internal virtual void RaiseClick() { }
    }

    public class ButtonTool : ToolBase
    {
        public ButtonTool(string key) : base(key) { }
        public event ToolClickEventHandler ToolClick;
        internal override void RaiseClick() => (UnderlyingTool as ButtonTool ?? this).ToolClick?.Invoke(this, new ToolClickEventArgs(this));
    }

    public class LabelTool : ToolBase
    {
        public LabelTool(string key) : base(key) { }
    }

    /// <summary>A tool that shows a control of the form on its toolbar, for example a pane docked at one side.</summary>
    public class ControlContainerTool : ToolBase
    {
        public ControlContainerTool(string key) : base(key) { }
        public Control Control { get; set; }
    }

    public class PopupMenuTool : ToolBase
    {
        public PopupMenuTool(string key) : base(key) { Tools = new ToolsCollection(this); }
        /// <summary>Tools on the menu; shared by the definition and its instances.</summary>
        public ToolsCollection Tools { get; private set; }
        internal void ShareTools(PopupMenuTool definition) { Tools = definition.Tools; }
    }

    public class ToolsCollection : KeyedList<ToolBase>
    {
        readonly object owner;
        internal ToolsCollection(object owner) { this.owner = owner; Changed += (s, e) => Manager?.Invalidate(); }
        internal virtual UltraToolbarsManager Manager => owner is UltraToolbar t ? t.Manager : (owner as ToolBase)?.ToolbarsManager;
        public new ToolBase this[int index] => base[index];
        public new ToolBase this[string key] => base[key];

        /// <summary>Adds an instance of the manager's tool with this key and returns it.</summary>
        public ToolBase AddTool(string key)
        {
            var m = Manager ?? throw new InvalidOperationException("The toolbar is not in a toolbars manager.");
            var def = m.Tools[key];
            var inst = def.CreateInstance(m);
            Add(inst);
            return inst;
        }
        public void AddToolRange(string[] keys) { foreach (var k in keys) AddTool(k); }
    }

    public class RootToolsCollection : ToolsCollection
    {
        readonly UltraToolbarsManager manager;
        internal RootToolsCollection(UltraToolbarsManager manager) : base(manager) { this.manager = manager; }
        internal override UltraToolbarsManager Manager => manager;
        protected override void Added(ToolBase item) { item.ToolbarsManager = manager; }
    }

    public class ToolbarSettings
    {
        public DefaultableBoolean AllowCustomize { get; set; }
        public DefaultableBoolean FillEntireRow { get; set; }
        public GrabHandleStyle GrabHandleStyle { get; set; }
    }

    public class UltraToolbar : SubObjectBase
    {
        bool visible = true;
        string text = "";
        public UltraToolbar(string key) { Key = key; Tools = new ToolsCollection(this); }
        internal UltraToolbarsManager Manager;
        public ToolsCollection Tools { get; }
        public ToolsCollection NonInheritedTools => Tools;
        public ToolbarSettings Settings { get; } = new ToolbarSettings();
        public int DockedColumn { get; set; }
        public int DockedRow { get; set; }
        public DockedPosition DockedPosition { get; set; }
        public bool IsMainMenuBar { get; set; }
        public bool ShowInToolbarList { get; set; } = true;
        public string Text { get => text; set { text = value ?? ""; Manager?.Invalidate(); } }
        public bool Visible { get => visible; set { visible = value; Manager?.Invalidate(); } }
    }

    public class ToolbarsCollection : KeyedList<UltraToolbar>
    {
        readonly UltraToolbarsManager manager;
        internal ToolbarsCollection(UltraToolbarsManager manager) { this.manager = manager; Changed += (s, e) => manager.Invalidate(); }
        protected override void Added(UltraToolbar item) { item.Manager = manager; }
        public UltraToolbar AddToolbar(string key) { var t = new UltraToolbar(key); Add(t); return t; }
    }

    /// <summary>Holds the tools and toolbars of a form and shows them in its dock areas as menu and tool strips.</summary>
    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        readonly List<UltraToolbarsDockArea> areas = new List<UltraToolbarsDockArea>();
        bool rebuildPending;

        public UltraToolbarsManager() { Tools = new RootToolsCollection(this); Toolbars = new ToolbarsCollection(this); }
        public UltraToolbarsManager(IContainer container) : this() { container?.Add(this); }

        public RootToolsCollection Tools { get; }
        public ToolbarsCollection Toolbars { get; }
        public ToolbarSettings ToolbarSettings { get; } = new ToolbarSettings();
        public Appearance Appearance { get; set; } = new Appearance();
        public int DesignerFlags { get; set; }
        public ContainerControl DockWithinContainer { get; set; }
        public Type DockWithinContainerBaseType { get; set; }
        public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }
        public string SettingsKey { get; set; }
        public int ShowFullMenusDelay { get; set; }
        public ToolbarStyle Style { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public event ToolClickEventHandler ToolClick;

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        internal void Register(UltraToolbarsDockArea area) { if (!areas.Contains(area)) areas.Add(area); Invalidate(); }

        internal void Invalidate()
        {
            if (rebuildPending) return;
            var a = areas.FirstOrDefault(x => x.IsHandleCreated && !x.IsDisposed);
            if (a == null) return;
            rebuildPending = true;
            a.BeginInvoke((MethodInvoker)Rebuild);
        }

        internal void Rebuild()
        {
            rebuildPending = false;
            // A toolbar is shown only by a dock area whose DockedPosition matches its own, and the
            // DockedPosition setter turns Floating into a right-docked area, so a Floating toolbar
            // gets no window of its own in this stub, unlike the suite, which shows it in a
            // floating window.
            foreach (var a in areas.Where(x => !x.IsDisposed)) a.Build(Toolbars.Where(t => t.DockedPosition == a.DockedPosition).OrderBy(t => t.DockedRow).ThenBy(t => t.DockedColumn));
        }

        internal void OnToolClick(ToolBase tool)
        {
            tool.RaiseClick();
            ToolClick?.Invoke(this, new ToolClickEventArgs(tool));
        }

        /// <summary>Shows the popup menu tool with this key at the mouse position.</summary>
        public void ShowPopup(string key)
        {
            var menu = new ContextMenuStrip();
            FillMenu(menu.Items, ((PopupMenuTool)Tools[key]).Tools);
            menu.Closed += (s, e) => menu.BeginInvoke((MethodInvoker)menu.Dispose);
            menu.Show(Cursor.Position);
        }

        /// <summary>Uses the popup menu tool with this key as the control's context menu.</summary>
        public void SetContextMenuUltra(Control control, string key)
        {
            if (string.IsNullOrEmpty(key)) { control.ContextMenuStrip = null; return; }
            var menu = new ContextMenuStrip();
            menu.Opening += (s, e) =>
            {
                menu.Items.Clear();
                if (Tools.IndexOf(key) < 0) { e.Cancel = true; return; }
                FillMenu(menu.Items, ((PopupMenuTool)Tools[key]).Tools);
                e.Cancel = menu.Items.Count == 0;
            };
            control.ContextMenuStrip = menu;
        }

        internal void FillMenu(ToolStripItemCollection target, ToolsCollection tools)
        {
            foreach (var t in tools)
            {
                if (t.InstanceProps.IsFirstInGroup && target.Count > 0) target.Add(new ToolStripSeparator());
                target.Add(MakeItem(t, true));
            }
        }

        internal ToolStripItem MakeItem(ToolBase t, bool inMenu)
        {
            var sp = t.SharedProps;
            ToolStripItem item;
            if (t is PopupMenuTool p)
            {
                ToolStripDropDownItem d = inMenu ? new ToolStripMenuItem() : new ToolStripDropDownButton();
                FillMenu(d.DropDownItems, p.Tools);
                item = d;
            }
            else if (t is LabelTool) item = new ToolStripLabel();
            else
            {
                item = inMenu ? new ToolStripMenuItem() : new ToolStripButton();
                item.Click += (s, e) => OnToolClick(t);
            }
            item.Name = t.Key;
            item.Text = sp.Caption;
            item.ToolTipText = sp.ToolTipText;
            item.Enabled = sp.Enabled;
            item.Visible = sp.Visible;
            item.Tag = t;
            var img = sp.AppearancesSmall.Appearance.Image ?? sp.AppearancesLarge.Appearance.Image;
            // Only an Image object is shown here; an image given as an index or key, which the
            // suite looks up in an image list, leaves the item without an image in this stub.
            if (img is Image i) item.Image = i;
            bool textOnly = sp.DisplayStyle == ToolDisplayStyle.TextOnlyAlways;
            bool imageOnly = !inMenu && sp.DisplayStyle == ToolDisplayStyle.ImageOnlyOnToolbars && item.Image != null;
            // Only TextOnlyAlways and ImageOnlyOnToolbars change the look here; every other
            // display style gives image and text, whereas the suite uses those styles to pick text
            // or image by where the tool sits. For example, a tool with TextOnlyInMenus still
            // shows its image in a menu in this stub.
            item.DisplayStyle = textOnly ? ToolStripItemDisplayStyle.Text : imageOnly ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.ImageAndText;
            return item;
        }
    }

    /// <summary>The strip of a form where the manager's toolbars docked at one side are shown.</summary>
    public class UltraToolbarsDockArea : Control
    {
        DockedPosition position;
        UltraToolbarsManager manager;
        public DockedPosition DockedPosition
        {
            get => position;
            set
            {
                position = value;
                Dock = value == DockedPosition.Top ? DockStyle.Top : value == DockedPosition.Bottom ? DockStyle.Bottom : value == DockedPosition.Left ? DockStyle.Left : DockStyle.Right;
            }
        }
        public UltraToolbarsManager ToolbarsManager { get => manager; set { manager = value; manager?.Register(this); } }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); manager?.Invalidate(); }

        internal void Build(IEnumerable<UltraToolbar> toolbars)
        {
            SuspendLayout();
            // A container tool's control belongs to the form: it is taken off, never disposed.
            var hosted = manager.Tools.OfType<ControlContainerTool>().Select(t => t.Control).ToList();
            foreach (Control c in Controls.Cast<Control>().ToList()) { Controls.Remove(c); if (!hosted.Contains(c)) c.Dispose(); }
            bool vertical = position == DockedPosition.Left || position == DockedPosition.Right;
            var strips = new List<Control>();
            foreach (var tb in toolbars.Where(t => t.Visible))
            {
                var containers = tb.Tools.Select(t => t.UnderlyingTool ?? t).OfType<ControlContainerTool>().Where(t => t.Control != null).ToList();
                // A control container tool is shown only when every tool on the toolbar is one; a
                // toolbar mixing it with other tools makes a plain strip, where the container tool
                // gets an empty button with no control. The suite instead hosts the control inside
                // the toolbar beside its other tools.
                if (containers.Count > 0 && containers.Count == tb.Tools.Count)
                {
                    foreach (var cc in containers) { cc.Control.Dock = vertical ? DockStyle.Left : DockStyle.Top; strips.Add(cc.Control); }
                    continue;
                }
                ToolStrip strip = tb.IsMainMenuBar ? new MenuStrip() : new ToolStrip();
                strip.Name = tb.Key;
                // Grab handles are always hidden, and the toolbar and manager settings for grab
                // handle style, customizing and filling the row are ignored in this stub, while
                // the suite draws and uses them.
                strip.GripStyle = ToolStripGripStyle.Hidden;
                strip.Dock = vertical ? DockStyle.Left : DockStyle.Top;
                if (vertical) strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
                foreach (var t in tb.Tools)
                {
                    if (t.InstanceProps.IsFirstInGroup && strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator());
                    strip.Items.Add(manager.MakeItem(t, tb.IsMainMenuBar));
                }
                strips.Add(strip);
            }
            // Docked controls stack in reverse order of adding.
            for (int i = strips.Count - 1; i >= 0; i--) Controls.Add(strips[i]);
            if (vertical) Width = strips.Sum(s => s is ToolStrip ? s.PreferredSize.Width : s.Width);
            else Height = strips.Sum(s => s is ToolStrip ? s.PreferredSize.Height : s.Height);
            ResumeLayout();
        }
    }
}
