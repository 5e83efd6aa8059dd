// Stand-in for ComponentOne C1PrintPreviewControl (C1.Win.C1Preview): shows the pages of the C1Report given as its
// Document in a scrolling pane, with print, page and zoom buttons; the designer's other tools are stored as set.
// (Mono's own PrintPreviewControl needs an installed printer, so the pane draws the report's pages itself.)
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Windows.Forms;
using C1.C1Report;

namespace C1.Win.C1Preview
{
    public class PreviewOutlineView : TreeView { }

    public class PreviewThumbnailView : ListBox
    {
        public bool UseImageAsThumbnail { get; set; }
    }

    public class PreviewTextSearchPanel : Panel { }

    /// <summary>The page pane: lays out the report it is given and paints its pages one under another.</summary>
    public class C1PreviewPane : ScrollableControl, ISupportInitialize
    {
        private object _document;
        private float _zoom = 1f;
        private const int Gap = 12;
        private float _dpi = 96f;

        public C1PreviewPane() { AutoScroll = true; BackColor = SystemColors.AppWorkspace; DoubleBuffered = true; ResizeRedraw = true; }

        public event EventHandler PagesChanged;
        public bool IntegrateExternalTools { get; set; }
        public PrinterSettings PrinterSettings { get; set; }

        public object Document
        {
            get => _document;
            set
            {
                _document = value;
                Report?.LayoutPages();
                Relayout();
                AutoScrollPosition = Point.Empty;
                PagesChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        internal C1.C1Report.C1Report Report => _document as C1.C1Report.C1Report;
        internal int PageCount => Report?.Pages.Count ?? 0;

        public float ZoomFactor
        {
            get => _zoom;
            set { _zoom = Math.Max(0.1f, Math.Min(8f, value)); Relayout(); }
        }

        private Size PagePixels()
        {
            var r = Report;
            return r == null ? Size.Empty : new Size((int)(r.PageSize.Width / 1440f * _dpi * _zoom), (int)(r.PageSize.Height / 1440f * _dpi * _zoom));
        }

        private void Relayout()
        {
            var p = PagePixels();
            AutoScrollMinSize = PageCount == 0 ? Size.Empty : new Size(p.Width + 2 * Gap, PageCount * (p.Height + Gap) + Gap);
            Invalidate();
        }

        /// <summary>The page at the top of the view (0-based).</summary>
        public int StartPage
        {
            get { int h = PagePixels().Height + Gap; return h <= Gap ? 0 : Math.Min(Math.Max(0, PageCount - 1), -AutoScrollPosition.Y / h); }
            set
            {
                int page = Math.Max(0, Math.Min(PageCount - 1, value));
                AutoScrollPosition = new Point(-AutoScrollPosition.X, page * (PagePixels().Height + Gap));
                Invalidate();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var r = Report;
            if (r == null) return;
            var g = e.Graphics;
            if (g.DpiX != _dpi) { _dpi = g.DpiX; Relayout(); }
            var size = PagePixels();
            int left = Math.Max(Gap, (ClientSize.Width - size.Width) / 2) + AutoScrollPosition.X;
            for (int i = 0; i < r.Pages.Count; i++)
            {
                var rect = new Rectangle(left, Gap + i * (size.Height + Gap) + AutoScrollPosition.Y, size.Width, size.Height);
                if (!rect.IntersectsWith(e.ClipRectangle)) continue;
                g.FillRectangle(Brushes.White, rect);
                g.DrawRectangle(Pens.Black, rect);
                var state = g.Save();
                g.SetClip(rect);
                r.DrawPage(g, i, rect.X, rect.Y, _dpi / 72f * _zoom);
                g.Restore(state);
            }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class FileToolBar
    {
        public ToolStripButton Open { get; } = new ToolStripButton();
        public ToolStripButton PageSetup { get; } = new ToolStripButton();
        public ToolStripButton Print { get; } = new ToolStripButton();
        public ToolStripButton Reflow { get; } = new ToolStripButton();
        public ToolStripButton Save { get; } = new ToolStripButton();
    }

    public class NavigationToolBar
    {
        public ToolStripButton GoFirst { get; } = new ToolStripButton();
        public ToolStripButton GoLast { get; } = new ToolStripButton();
        public ToolStripButton GoNext { get; } = new ToolStripButton();
        public ToolStripButton GoPrev { get; } = new ToolStripButton();
        public ToolStripButton HistoryNext { get; } = new ToolStripButton();
        public ToolStripButton HistoryPrev { get; } = new ToolStripButton();
        public ToolStripLabel LblOfPages { get; } = new ToolStripLabel();
        public ToolStripLabel LblPage { get; } = new ToolStripLabel();
        public object ToolTipPageNo { get; set; }
    }

    public class PageToolBar
    {
        public ToolStripButton Continuous { get; } = new ToolStripButton();
        public ToolStripButton Facing { get; } = new ToolStripButton();
        public ToolStripButton FacingContinuous { get; } = new ToolStripButton();
        public ToolStripButton Single { get; } = new ToolStripButton();
    }

    public class TextToolBar
    {
        public ToolStripButton Find { get; } = new ToolStripButton();
        public ToolStripButton Hand { get; } = new ToolStripButton();
        public ToolStripButton SelectText { get; } = new ToolStripButton();
    }

    public class ZoomToolBar
    {
        public ToolStripDropDownButton DropZoomFactor { get; } = new ToolStripDropDownButton();
        public ToolStripButton ZoomIn { get; } = new ToolStripButton();
        public ToolStripButton ZoomOut { get; } = new ToolStripButton();
        public ToolStripMenuItem ZoomInTool { get; } = new ToolStripMenuItem();
        public ToolStripMenuItem ZoomOutTool { get; } = new ToolStripMenuItem();
        public ToolStripSplitButton ZoomTool { get; } = new ToolStripSplitButton();
        public object ToolTipToolZoomIn { get; set; }
        public object ToolTipToolZoomOut { get; set; }
        public object ToolTipZoomFactor { get; set; }
    }

    public class PreviewToolBars
    {
        public FileToolBar File { get; } = new FileToolBar();
        public NavigationToolBar Navigation { get; } = new NavigationToolBar();
        public PageToolBar Page { get; } = new PageToolBar();
        public TextToolBar Text { get; } = new TextToolBar();
        public ZoomToolBar Zoom { get; } = new ZoomToolBar();
    }

    public class C1PrintPreviewControl : UserControl, ISupportInitialize
    {
        private readonly Panel _navigation = new Panel { Dock = DockStyle.Left, Width = 165 };
        private bool _navigationVisible = true;

        public C1PrintPreviewControl()
        {
            var nav = ToolBars.Navigation;
            var strip = new ToolStrip();
            // Only print, page navigation and zoom buttons go on this strip and get handlers; the
            // other toolbar buttons (Open, Save, PageSetup, Reflow, Facing, Find and the rest) are
            // created but never shown and do nothing, whereas the ComponentOne control shows and
            // runs its file, page and text tools.
            strip.Items.AddRange(new ToolStripItem[] { ToolBars.File.Print, nav.GoFirst, nav.GoPrev, nav.LblPage, nav.GoNext, nav.GoLast, nav.LblOfPages, ToolBars.Zoom.ZoomIn, ToolBars.Zoom.ZoomOut });
            foreach (ToolStripItem item in strip.Items) if (!(item is ToolStripLabel)) item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            ToolBars.File.Print.Click += (s, e) => PrintReport();
            nav.GoFirst.Click += (s, e) => PreviewPane.StartPage = 0;
            nav.GoPrev.Click += (s, e) => PreviewPane.StartPage--;
            nav.GoNext.Click += (s, e) => PreviewPane.StartPage++;
            nav.GoLast.Click += (s, e) => PreviewPane.StartPage = PreviewPane.PageCount - 1;
            ToolBars.Zoom.ZoomIn.Click += (s, e) => PreviewPane.ZoomFactor *= 1.25f;
            ToolBars.Zoom.ZoomOut.Click += (s, e) => PreviewPane.ZoomFactor /= 1.25f;
            PreviewPane.Dock = DockStyle.Fill;
            PreviewPane.PagesChanged += (s, e) => ShowPages();
            PreviewPane.Scroll += (s, e) => nav.LblPage.Text = "Page " + (PreviewPane.StartPage + 1);
            PreviewThumbnailView.SelectedIndexChanged += (s, e) => { if (PreviewThumbnailView.SelectedIndex >= 0) PreviewPane.StartPage = PreviewThumbnailView.SelectedIndex; };
            PreviewOutlineView.Visible = false;
            PreviewTextSearchPanel.Visible = false;
            _navigation.Controls.Add(PreviewThumbnailView);
            _navigation.Controls.Add(PreviewOutlineView);
            Controls.Add(PreviewPane);
            Controls.Add(PreviewTextSearchPanel);
            Controls.Add(_navigation);
            Controls.Add(strip);
        }

        public PreviewToolBars ToolBars { get; } = new PreviewToolBars();
        public C1PreviewPane PreviewPane { get; } = new C1PreviewPane();
        public PreviewOutlineView PreviewOutlineView { get; } = new PreviewOutlineView();
        public PreviewThumbnailView PreviewThumbnailView { get; } = new PreviewThumbnailView();
        public PreviewTextSearchPanel PreviewTextSearchPanel { get; } = new PreviewTextSearchPanel();

        /// <summary>The report shown (a C1Report), or Nothing.</summary>
        public object Document { get => PreviewPane.Document; set => PreviewPane.Document = value; }

        public bool NavigationPanelVisible
        {
            get => _navigationVisible;
            set { _navigationVisible = value; _navigation.Visible = value; }
        }

        private void ShowPages()
        {
            int n = PreviewPane.PageCount;
            ToolBars.Navigation.LblPage.Text = n == 0 ? "Page" : "Page 1";
            ToolBars.Navigation.LblOfPages.Text = "of " + n;
            PreviewThumbnailView.Items.Clear();
            // Thumbnails here are text items reading "Page n", and UseImageAsThumbnail is stored
            // but never read, whereas the ComponentOne thumbnail view shows small images of the
            // pages.
            PreviewThumbnailView.Items.AddRange(Enumerable.Range(1, n).Select(i => (object)("Page " + i)).ToArray());
        }

        private void PrintReport()
        {
            var report = PreviewPane.Report;
            if (report == null) return;
            try
            {
                var doc = report.Document;
                if (PreviewPane.PrinterSettings != null) doc.PrinterSettings = PreviewPane.PrinterSettings;
                doc.Print();
            }
            catch (InvalidPrinterException ex) { MessageBox.Show(this, ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Warning); }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
