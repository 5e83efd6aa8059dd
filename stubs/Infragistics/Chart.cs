// Stand-in for the Infragistics WinForms suite: UltraWinChart's chart control and its UltraChart style and appearance types.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.UltraChart.Resources.Appearance;
using Infragistics.UltraChart.Shared.Styles;

namespace Infragistics.UltraChart.Shared.Styles
{
    /// <summary>Chart kinds; the values are the positions the callers' type lists use.</summary>
    public enum ChartType
    {
        ColumnChart, BarChart, AreaChart, LineChart, PieChart, BubbleChart, ScatterChart, HeatMapChart, BarChart3D, ColumnChart3D,
        AreaChart3D, LineChart3D, HeatMapChart3D, PieChart3D, FinancialChart, StackBarChart, StackColumnChart, Stack3DColumnChart, Stack3DBarChart, RadarChart,
        DoughnutChart, SplineChart, SplineAreaChart, ColumnLineChart, ScatterLineChart, StepLineChart, StepAreaChart, GanttChart, PolarChart, ParetoChart,
        StackAreaChart, StackLineChart, StackSplineChart, StackSplineAreaChart, Composite, DoughnutChart3D, CylinderStackColumnChart3D, CylinderStackBarChart3D, CylinderColumnChart3D, CylinderBarChart3D,
        BoxChart, ProbabilityChart, PointChart3D, BubbleChart3D, FunnelChart, FunnelChart3D, PyramidChart, PyramidChart3D, ConeChart3D, SplineChart3D,
        SplineAreaChart3D
    }
    public enum PaintElementType { None, SolidFill, Gradient, Hatch, Image, CustomBrush }
    public enum AxisLabelLayoutBehaviors { None, Auto, UseCollection }
    public enum TextOrientation { Horizontal, VerticalLeftFacing, VerticalRightFacing, Custom }
    public enum LineDrawStyle { Solid, Dash, Dot, DashDot, DashDotDot }
    public enum AxisTickStyle { Percentage, DataInterval, Smart }
    public enum ColorModels { LinearRange, CustomLinear, CustomRandom, CustomSkin, PureRandom, Grayscale }
}

namespace Infragistics.UltraChart.Resources.Appearance
{
    public class PaintElement
    {
        public PaintElementType ElementType { get; set; } = PaintElementType.SolidFill;
        public Color Fill { get; set; } = Color.Empty;
    }
    public class GradientEffect { }
    /// <summary>
    /// Effects added to this list are never applied in this stub. UltraChart draws gradient and
    /// other effects from this collection onto chart elements.
    /// </summary>
    public class EffectsAppearance { public List<object> Effects { get; } = new List<object>(); }
    public class LabelLayout { public AxisLabelLayoutBehaviors Behavior { get; set; } }
    public class SeriesLabelsAppearance
    {
        public Font Font { get; set; }
        public Color FontColor { get; set; } = Color.Black;
        public StringAlignment HorizontalAlign { get; set; }
        public StringAlignment VerticalAlign { get; set; }
        public TextOrientation Orientation { get; set; }
        public LabelLayout Layout { get; } = new LabelLayout();
    }
    public class AxisLabelsAppearance : SeriesLabelsAppearance
    {
        /// <summary>
        /// ItemFormatString is stored but never read in this stub. Value-axis labels use a number
        /// format derived from the computed step instead, whereas UltraChart formats axis labels
        /// with this string.
        /// </summary>
        public string ItemFormatString { get; set; }
        public SeriesLabelsAppearance SeriesLabels { get; } = new SeriesLabelsAppearance();
    }
    public class GridLinesAppearance
    {
        public byte AlphaLevel { get; set; } = 255;
        public Color Color { get; set; } = Color.Gainsboro;
        public LineDrawStyle DrawStyle { get; set; }
        public bool Visible { get; set; }
    }
    public class AxisItem
    {
        public AxisLabelsAppearance Labels { get; } = new AxisLabelsAppearance();
        public int LineThickness { get; set; } = 1;
        public GridLinesAppearance MajorGridLines { get; } = new GridLinesAppearance { Visible = true };
        public GridLinesAppearance MinorGridLines { get; } = new GridLinesAppearance();
        /// <summary>
        /// TickmarkStyle and TickmarkInterval are ignored in this stub. The value axis always picks
        /// its own step of 1, 2, 5 or 10 times a power of ten. UltraChart honours a DataInterval
        /// style with the interval given here.
        /// </summary>
        public AxisTickStyle TickmarkStyle { get; set; } = AxisTickStyle.Smart;
        public double TickmarkInterval { get; set; }
        public bool Visible { get; set; } = true;
    }
    public class AxisAppearance
    {
        public Color BackColor { get; set; } = Color.Empty;
        public PaintElement PE { get; set; } = new PaintElement();
        public AxisItem X { get; } = new AxisItem();
        public AxisItem Y { get; } = new AxisItem();
        public AxisItem Z { get; } = new AxisItem { Visible = false };
        public AxisItem X2 { get; } = new AxisItem { Visible = false };
        public AxisItem Y2 { get; } = new AxisItem { Visible = false };
        public AxisItem Z2 { get; } = new AxisItem { Visible = false };
    }
    public class ColorAppearance
    {
        public byte AlphaLevel { get; set; } = 255;
        /// <summary>
        /// ModelStyle is stored but never read in this stub. Series colors always come from the
        /// fixed Palette, cycled by index. UltraChart instead chooses series colors according to
        /// the selected color model.
        /// </summary>
        public ColorModels ModelStyle { get; set; }
    }
    public class TooltipsAppearance
    {
        /// <summary>
        /// Tooltip settings are stored but never read in this stub, so no tooltip or highlight
        /// appears when the pointer is over the chart. UltraChart shows tooltips on hover.
        /// </summary>
        public Color HighlightFillColor { get; set; }
        public Color HighlightOutlineColor { get; set; }
    }
    public class TitleAppearance
    {
        internal Action Changed;
        string text = "";
        public StringAlignment HorizontalAlign { get; set; }
        public string Text { get => text; set { text = value ?? ""; Changed?.Invoke(); } }
    }
    public class LegendAppearance
    {
        internal Action Changed;
        bool visible;
        public bool Visible { get => visible; set { visible = value; Changed?.Invoke(); } }
    }
    /// <summary>The chart's data: a DataTable (or the first table of a DataSet, or a DataView) read on DataBind.</summary>
    public class DataAppearance
    {
        internal Action Bound;
        internal DataTable Table;
        public object DataSource { get; set; }
        public void DataBind()
        {
            Table = DataSource is DataTable t ? t : DataSource is DataSet ds && ds.Tables.Count > 0 ? ds.Tables[0] : (DataSource as DataView)?.ToTable();
            Bound?.Invoke();
        }
    }
}

namespace Infragistics.Win.UltraWinChart
{
    /// <summary>Draws the bound table: each row is a category labelled by its first text column, each numeric column a series.
    /// Column, bar, line, area, pie and stacked kinds are drawn flat; other kinds are drawn as columns.</summary>
    public class UltraChart : Control, ISupportInitialize
    {
        static readonly Color[] Palette = { Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.DarkCyan, Color.Chocolate, Color.SlateGray, Color.OliveDrab, Color.Crimson };
        ChartType chartType;

        public UltraChart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.White;
            Data.Bound = Invalidate; TitleTop.Changed = Invalidate; Legend.Changed = Invalidate;
        }
        public AxisAppearance Axis { get; } = new AxisAppearance();
        public ColorAppearance ColorModel { get; } = new ColorAppearance();
        public EffectsAppearance Effects { get; } = new EffectsAppearance();
        public TooltipsAppearance Tooltips { get; } = new TooltipsAppearance();
        public TitleAppearance TitleTop { get; } = new TitleAppearance();
        public LegendAppearance Legend { get; } = new LegendAppearance();
        public DataAppearance Data { get; } = new DataAppearance();
        public ChartType ChartType { get => chartType; set { chartType = value; Invalidate(); } }
        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        /// <summary>Prints the chart on one page, filling the margins.</summary>
        public void PrintChart(PrinterSettings printerSettings, PageSettings pageSettings)
        {
            using (var doc = new PrintDocument())
            {
                if (printerSettings != null) doc.PrinterSettings = printerSettings;
                if (pageSettings != null) doc.DefaultPageSettings = pageSettings;
                doc.PrintPage += (s, e) => { Draw(e.Graphics, e.MarginBounds); e.HasMorePages = false; };
                doc.Print();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Draw(e.Graphics, ClientRectangle);
        }

        Color SeriesColor(int i) => Color.FromArgb(ColorModel.AlphaLevel == 0 ? 255 : ColorModel.AlphaLevel, Palette[i % Palette.Length]);

        void Draw(Graphics g, Rectangle bounds)
        {
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            using (var back = new SolidBrush(BackColor)) g.FillRectangle(back, bounds);
            var area = Rectangle.Inflate(bounds, -8, -8);
            using (var titleFont = new Font(Font.FontFamily, Font.Size + 2, FontStyle.Bold))
                if (TitleTop.Text.Length > 0)
                {
                    var fmt = new StringFormat { Alignment = TitleTop.HorizontalAlign };
                    int h = (int)titleFont.GetHeight(g) + 6;
                    g.DrawString(TitleTop.Text, titleFont, Brushes.Black, new RectangleF(area.X, area.Y, area.Width, h), fmt);
                    area = new Rectangle(area.X, area.Y + h, area.Width, area.Height - h);
                }
            var t = Data.Table;
            if (t == null || t.Rows.Count == 0) return;
            var labelCol = t.Columns.Cast<DataColumn>().FirstOrDefault(c => c.DataType == typeof(string));
            var series = t.Columns.Cast<DataColumn>().Where(c => c != labelCol && IsNumeric(c.DataType)).ToList();
            if (series.Count == 0) return;
            var cats = t.Rows.Cast<DataRow>().Select((r, i) => labelCol == null ? (i + 1).ToString() : Convert.ToString(r[labelCol])).ToList();
            var values = t.Rows.Cast<DataRow>().Select(r => series.Select(c => r[c] == DBNull.Value ? 0.0 : Convert.ToDouble(r[c])).ToArray()).ToList();
            var font = Axis.X.Labels.Font ?? Font;
            bool pie = chartType == ChartType.PieChart || chartType == ChartType.PieChart3D || chartType == ChartType.DoughnutChart || chartType == ChartType.DoughnutChart3D;
            var legendNames = pie ? cats : series.Select(c => c.Caption).ToList();
            if (Legend.Visible)
            {
                int lw = Math.Min(area.Width / 3, (int)legendNames.Max(n => g.MeasureString(n, font).Width) + 24);
                float ly = area.Y;
                for (int i = 0; i < legendNames.Count && ly < area.Bottom; i++, ly += font.GetHeight(g) + 4)
                {
                    using (var b = new SolidBrush(SeriesColor(i))) g.FillRectangle(b, area.Right - lw, ly + 2, 10, 10);
                    g.DrawString(legendNames[i], font, Brushes.Black, new RectangleF(area.Right - lw + 14, ly, lw - 14, font.GetHeight(g) + 2));
                }
                area.Width -= lw + 8;
            }
            if (area.Width < 20 || area.Height < 20) return;
            if (pie) { DrawPie(g, area, values.Select(v => Math.Max(0, v[0])).ToList(), chartType == ChartType.DoughnutChart || chartType == ChartType.DoughnutChart3D); return; }
            DrawAxes(g, area, cats, values, font);
        }

        static bool IsNumeric(Type t) => t == typeof(decimal) || t == typeof(double) || t == typeof(float) || t == typeof(int) || t == typeof(long) || t == typeof(short) || t == typeof(byte);

        void DrawPie(Graphics g, Rectangle area, List<double> vals, bool doughnut)
        {
            double total = vals.Sum();
            if (total <= 0) return;
            int d = Math.Min(area.Width, area.Height);
            var r = new Rectangle(area.X + (area.Width - d) / 2, area.Y + (area.Height - d) / 2, d, d);
            float start = -90;
            for (int i = 0; i < vals.Count; i++)
            {
                float sweep = (float)(vals[i] / total * 360);
                using (var b = new SolidBrush(SeriesColor(i))) g.FillPie(b, r, start, sweep);
                g.DrawPie(Pens.White, r, start, sweep);
                start += sweep;
            }
            if (doughnut) using (var b = new SolidBrush(BackColor)) g.FillEllipse(b, Rectangle.Inflate(r, -d / 4, -d / 4));
        }

        void DrawAxes(Graphics g, Rectangle area, List<string> cats, List<double[]> values, Font font)
        {
            var ct = chartType;
            bool bar = ct == ChartType.BarChart || ct == ChartType.BarChart3D || ct == ChartType.StackBarChart || ct == ChartType.Stack3DBarChart || ct == ChartType.CylinderBarChart3D || ct == ChartType.CylinderStackBarChart3D;
            bool stacked = ct.ToString().Contains("Stack");
            bool line = ct.ToString().Contains("Line") && ct != ChartType.ColumnLineChart || ct.ToString().Contains("Spline") || ct.ToString().Contains("Area") || ct == ChartType.RadarChart;
            bool area2 = ct.ToString().Contains("Area");
            int n = values[0].Length;
            double max = 0, min = 0;
            foreach (var v in values)
            {
                if (stacked) { max = Math.Max(max, v.Where(x => x > 0).Sum()); min = Math.Min(min, v.Where(x => x < 0).Sum()); }
                else { max = Math.Max(max, v.Max()); min = Math.Min(min, v.Min()); }
            }
            if (max == min) max = min + 1;
            double raw = (max - min) / 5, mag = Math.Pow(10, Math.Floor(Math.Log10(raw))), step = new[] { 1, 2, 5, 10 }.Select(x => x * mag).First(x => x >= raw);
            min = Math.Floor(min / step) * step; max = Math.Ceiling(max / step) * step;
            int ticks = (int)Math.Round((max - min) / step);
            string vf = step >= 1 ? "N0" : "N" + Math.Min(6, (int)Math.Ceiling(-Math.Log10(step)));
            float lh = font.GetHeight(g);
            int labelW = (int)Math.Max(g.MeasureString(max.ToString(vf), font).Width, g.MeasureString(min.ToString(vf), font).Width) + 6;
            if (bar) labelW = Math.Min(area.Width / 3, (int)cats.Max(c => g.MeasureString(c, font).Width) + 6);
            var plot = new Rectangle(area.X + labelW, area.Y + 4, area.Width - labelW - 4, area.Height - (int)lh - 10);
            var fill = Axis.PE?.Fill ?? Color.Empty;
            if (fill.IsEmpty) fill = Axis.BackColor;
            if (!fill.IsEmpty) using (var b = new SolidBrush(fill)) g.FillRectangle(b, plot);
            float ValuePos(double v) => bar ? plot.X + (float)((v - min) / (max - min) * plot.Width) : plot.Bottom - (float)((v - min) / (max - min) * plot.Height);
            // value axis: grid lines with labels at round steps
            using (var grid = new Pen(Axis.Y.MajorGridLines.Color) { DashStyle = (System.Drawing.Drawing2D.DashStyle)(int)Axis.Y.MajorGridLines.DrawStyle })
                for (int i = 0; i <= ticks; i++)
                {
                    double v = min + step * i; float p = ValuePos(v); string s = v.ToString(vf);
                    if (bar) { g.DrawLine(grid, p, plot.Y, p, plot.Bottom); g.DrawString(s, font, Brushes.DimGray, p - g.MeasureString(s, font).Width / 2, plot.Bottom + 2); }
                    else { g.DrawLine(grid, plot.X, p, plot.Right, p); g.DrawString(s, font, Brushes.DimGray, plot.X - g.MeasureString(s, font).Width - 2, p - lh / 2); }
                }
            g.DrawRectangle(Pens.DimGray, plot);
            float slot = (bar ? plot.Height : plot.Width) / (float)cats.Count;
            for (int c = 0; c < cats.Count; c++)
            {
                float s0 = (bar ? plot.Y : plot.X) + c * slot;
                var lf = new StringFormat { Alignment = bar ? StringAlignment.Far : StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap };
                if (bar) g.DrawString(cats[c], font, Brushes.DimGray, new RectangleF(area.X, s0, labelW - 4, slot), new StringFormat(lf) { LineAlignment = StringAlignment.Center });
                else g.DrawString(cats[c], font, Brushes.DimGray, new RectangleF(s0, plot.Bottom + 2, slot, lh + 2), lf);
                if (line) continue;
                double pos = 0, neg = 0;
                float w = stacked ? slot * 0.6f : slot * 0.8f / n;
                for (int i = 0; i < n; i++)
                {
                    double v = values[c][i], from = 0, to = v;
                    if (stacked) { if (v >= 0) { from = pos; pos += v; to = pos; } else { from = neg; neg += v; to = neg; } }
                    float a = ValuePos(from), b = ValuePos(to), off = s0 + slot * (stacked ? 0.2f : 0.1f) + (stacked ? 0 : i * w);
                    var rect = bar ? new RectangleF(Math.Min(a, b), off, Math.Abs(b - a), w) : new RectangleF(off, Math.Min(a, b), w, Math.Abs(b - a));
                    using (var br = new SolidBrush(SeriesColor(i))) g.FillRectangle(br, rect);
                }
            }
            if (!line) return;
            var baseTotals = new double[cats.Count];
            for (int i = 0; i < n; i++)
            {
                var pts = new PointF[cats.Count];
                for (int c = 0; c < cats.Count; c++)
                {
                    double v = values[c][i] + (stacked ? baseTotals[c] : 0);
                    pts[c] = new PointF(plot.X + (c + 0.5f) * slot, ValuePos(v));
                }
                if (area2 && pts.Length > 1)
                {
                    var poly = new List<PointF> { new PointF(pts[0].X, ValuePos(stacked ? baseTotals[0] : Math.Max(min, 0))) };
                    poly.AddRange(pts);
                    poly.Add(new PointF(pts[pts.Length - 1].X, ValuePos(stacked ? baseTotals[cats.Count - 1] : Math.Max(min, 0))));
                    using (var br = new SolidBrush(Color.FromArgb(150, SeriesColor(i)))) g.FillPolygon(br, poly.ToArray());
                }
                using (var pen = new Pen(SeriesColor(i), 2))
                    if (pts.Length > 1) g.DrawLines(pen, pts); else g.FillEllipse(pen.Brush, pts[0].X - 3, pts[0].Y - 3, 6, 6);
                for (int c = 0; c < cats.Count; c++) baseTotals[c] += values[c][i];
            }
        }
    }
}
