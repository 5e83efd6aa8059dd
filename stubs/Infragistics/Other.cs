// Stand-in for the Infragistics WinForms suite: calc manager, formatted link label, application styling and the grid filter UI provider.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinCalcManager
{
    /// <summary>Recalculates the grids it serves: their summaries are computed from the rows when read, so ReCalc refreshes their display.</summary>
    public class UltraCalcManager : Component, ISupportInitialize
    {
        public UltraCalcManager() { }
        public UltraCalcManager(IContainer container) { container?.Add(this); }
        public ContainerControl ContainingControl { get; set; }
        public void DirtyAllFormulas() { }
        public bool ReCalc()
        {
            if (ContainingControl == null) return false;
            Refresh(ContainingControl);
            return true;
        }
        void Refresh(Control c)
        {
            if (c is UltraWinGrid.UltraGridBase g && g.CalcManager == this) g.DataChanged();
            foreach (Control child in c.Controls) Refresh(child);
        }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace Infragistics.Win.FormattedLinkLabel
{
    public enum TreatValueAs { Text, FormattedText, URL }
    public enum UnderlineLink { Default, Always, MouseOver, WhenHovered, Never }

    public class LinkClickedEventArgs : EventArgs
    {
        public LinkClickedEventArgs(string linkText, object context) { LinkText = linkText; Context = context; }
        public string LinkText { get; }
        public object Context { get; }
        public bool OpenLink { get; set; } = true;
    }
    public delegate void LinkClickedEventHandler(object sender, LinkClickedEventArgs e);

    public class FormattedLinkEditor : EmbeddableEditorBase
    {
        public FormattedLinkEditor() : base(null) { }
        public event LinkClickedEventHandler LinkClicked;
        internal void Raise(LinkClickedEventArgs e) => LinkClicked?.Invoke(this, e);
    }

    /// <summary>A label whose value is a link; clicking raises LinkClicked with the link text.</summary>
    public class UltraFormattedLinkLabel : LinkLabel, ISupportInitialize
    {
        object value;
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance LinkAppearance { get; set; } = new Appearance();
        public Appearance VisitedLinkAppearance { get; set; } = new Appearance();
        public TreatValueAs TreatValueAs { get; set; }
        public UnderlineLink UnderlineLinks { get => underline; set { underline = value; LinkBehavior = value == UnderlineLink.Always ? LinkBehavior.AlwaysUnderline : value == UnderlineLink.Never ? LinkBehavior.NeverUnderline : LinkBehavior.HoverUnderline; } }
        UnderlineLink underline;
        public new Size Padding { get => new Size(base.Padding.Left, base.Padding.Top); set => base.Padding = new System.Windows.Forms.Padding(value.Width, value.Height, value.Width, value.Height); }
        public object Value { get => value ?? Text; set { this.value = value; Text = Convert.ToString(value); } }
        public new event LinkClickedEventHandler LinkClicked;
        protected override void OnLinkClicked(LinkLabelLinkClickedEventArgs e)
        {
            base.OnLinkClicked(e);
            LinkClicked?.Invoke(this, new LinkClickedEventArgs(Text, this));
        }
        public void BeginInit() { }
        public void EndInit() { Appearance.ApplyTo(this); if (!LinkAppearance.ForeColor.IsEmpty) LinkColor = LinkAppearance.ForeColor; }
    }
}

namespace Infragistics.Win.AppStyling
{
    /// <summary>Application styling: the style library is read and kept; the stand-in draws no styles.</summary>
    public static class StyleManager
    {
        public static string StyleLibraryName { get; private set; }
        public static System.Xml.Linq.XDocument StyleLibrary { get; private set; }
        public static void Load(string fileName)
        {
            StyleLibrary = System.Xml.Linq.XDocument.Load(fileName);
            StyleLibraryName = System.IO.Path.GetFileNameWithoutExtension(fileName);
        }
    }
}

namespace Infragistics.Win.SupportDialogs.FilterUIProvider
{
    /// <summary>Filter UI for a grid's header filter icons; the stand-in grid applies column filters set in code.</summary>
    public class UltraGridFilterUIProvider : Component, UltraWinGrid.IFilterUIProvider
    {
        public UltraGridFilterUIProvider() { }
        public UltraGridFilterUIProvider(IContainer container) { container?.Add(this); }
    }
}
