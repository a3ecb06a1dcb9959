// STAND-IN for System.Windows.Forms.DataVisualization.Charting, the Chart control of the .NET
// Framework: Mono's build of it is empty (its members throw). Same namespace, only the members the
// sample programs call: titles, chart areas with their axes, series and their points, a legend,
// tooltips, hit tests and SaveImage. It keeps what is set, draws each series' points as lines or
// markers on a plot of its values, and saves that picture.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public enum SeriesChartType { Line, FastLine, Point }
    public enum MarkerStyle { None, Square, Circle, Diamond, Triangle, Cross, Star4, Star5, Star6, Star10 }
    public enum ChartValueType { Auto, Double, UInt32, String }
    public enum ChartImageFormat { Png, Gif, Bmp, Tiff, Jpeg }
    public enum ChartElementType { Nothing, DataPoint, Axis, TickMarks }
    public enum Docking { Top, Right, Bottom, Left }
    public enum TextOrientation { Auto, Rotated270 }

    /// <summary>An element that a chart holds; a change that shows asks the chart to repaint.</summary>
    public abstract class ChartElement
    {
        internal Chart Chart;
        public string Name { get; set; }
        internal void Changed() { Chart?.Invalidate(); }
    }

    public class ChartElementCollection<T> : Collection<T> where T : ChartElement
    {
        private readonly Chart _chart;
        internal ChartElementCollection(Chart chart) { _chart = chart; }
        protected override void InsertItem(int index, T item)
        {
            item.Chart = _chart;
            base.InsertItem(index, item);
            _chart.Invalidate();
        }
        protected override void SetItem(int index, T item) { item.Chart = _chart; base.SetItem(index, item); _chart.Invalidate(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); _chart.Invalidate(); }
        protected override void ClearItems() { base.ClearItems(); _chart.Invalidate(); }
        // Painting waits for the message loop anyway, so updates need no holding back.
        public void SuspendUpdates() { }
        public void ResumeUpdates() { _chart.Invalidate(); }
    }

    public class ElementPosition
    {
        public bool Auto { get; set; } = true;
        /// <summary>Percent of the chart's size.</summary>
        public float X { get; set; }
        public float Y { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
    }

    public class Title : ChartElement
    {
        public string Text { get; set; } = "";
        public string DockedToChartArea { get; set; }
        public ContentAlignment Alignment { get; set; } = ContentAlignment.MiddleCenter;
        public Docking Docking { get; set; } = Docking.Top;
        /// <summary>
        /// IsDockedInsideChartArea and DockedToChartArea are stored only in this stub. DrawTitle
        /// lays titles out within the whole chart, whereas the .NET chart docks a title inside or
        /// beside the chart area it names.
        /// </summary>
        public bool IsDockedInsideChartArea { get; set; } = true;
        public Color ForeColor { get; set; } = Color.Black;
        public ElementPosition Position { get; } = new ElementPosition();
        public TextOrientation TextOrientation { get; set; }
    }

    public class Legend : ChartElement
    {
        private bool _enabled = true;
        public Legend() { }
        public Legend(string name) { Name = name; }
        public Color ForeColor { get; set; } = Color.Black;
        public Color BackColor { get; set; } = Color.Empty;
        /// <summary>
        /// DockedToChartArea is stored only in this stub. Draw always puts the first enabled legend
        /// at the right of the space the titles leave, listing every series.
        /// </summary>
        public string DockedToChartArea { get; set; }
        public bool Enabled { get { return _enabled; } set { _enabled = value; Changed(); } }
    }

    public class Grid { public Color LineColor { get; set; } = Color.Black; }
    public class TickMark : Grid { }
    public class LabelStyle
    {
        public Color ForeColor { get; set; } = Color.Black;
        /// <summary>A .NET format: "0.00" or a composite "{0:0.00}".</summary>
        public string Format { get; set; } = "";
    }
    public class AxisScrollBar
    {
        public Color ButtonColor { get; set; }
        public Color BackColor { get; set; }
    }
    public class AxisScaleView
    {
        public double SmallScrollMinSize { get; set; }
        public double SmallScrollSize { get; set; }
    }
    public class Cursor
    {
        public double Interval { get; set; } = 1;
        public bool IsUserSelectionEnabled { get; set; }
    }

    public class Axis
    {
        public Grid MajorGrid { get; } = new Grid();
        /// <summary>
        /// MinorGrid, the tick marks, ScrollBar, ScaleView and IsLabelAutoFit are stored only in
        /// this stub. Draw uses just the major grid colour, the axis line and the label style,
        /// while the .NET chart also draws tick marks.
        /// </summary>
        public Grid MinorGrid { get; } = new Grid();
        public TickMark MajorTickMark { get; } = new TickMark();
        public TickMark MinorTickMark { get; } = new TickMark();
        public Color LineColor { get; set; } = Color.Black;
        public int LineWidth { get; set; } = 1;
        public LabelStyle LabelStyle { get; } = new LabelStyle();
        public AxisScrollBar ScrollBar { get; } = new AxisScrollBar();
        public AxisScaleView ScaleView { get; } = new AxisScaleView();
        public bool IsLabelAutoFit { get; set; } = true;

        internal string Label(double value)
        {
            string f = LabelStyle.Format;
            if (string.IsNullOrEmpty(f)) return value.ToString("G6");
            return f.Contains("{") ? string.Format(f, value) : value.ToString(f);
        }
    }

    public class ChartArea : ChartElement
    {
        public Color BackColor { get; set; } = Color.Empty;
        public Axis AxisX { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();
        /// <summary>
        /// The cursors are stored only in this stub: IsUserSelectionEnabled lets no range be
        /// selected with the mouse, unlike the .NET chart.
        /// </summary>
        public Cursor CursorX { get; } = new Cursor();
        public Cursor CursorY { get; } = new Cursor();
        /// <summary>The scale follows the points at each painting: this repaints.</summary>
        public void RecalculateAxesScale() { Changed(); }
    }

    public class DataPoint
    {
        public DataPoint(double xValue, double yValue) { XValue = xValue; YValues = new[] { yValue }; }
        public double XValue { get; set; }
        public double[] YValues { get; set; }
        public string AxisLabel { get; set; } = "";
    }

    /// <summary>
    /// Adding or changing points does not repaint the chart in this stub, unlike the .NET chart,
    /// which repaints when its points change. A repaint comes only from another Invalidate, such as
    /// a collection change, a resize or RecalculateAxesScale.
    /// </summary>
    public class DataPointCollection : Collection<DataPoint> { }

    public class Series : ChartElement
    {
        public Series() { }
        /// <summary>
        /// ChartArea and Legend are ignored in this stub: every series is drawn in the first chart
        /// area and listed in the first legend.
        /// </summary>
        public string ChartArea { get; set; }
        public string Legend { get; set; }
        public SeriesChartType ChartType { get; set; } = SeriesChartType.Line;
        public MarkerStyle MarkerStyle { get; set; }
        public Color Color { get; set; } = Color.Empty;
        /// <summary>
        /// These three are stored only in this stub. Points are always placed by XValue, whereas
        /// the .NET chart places them by index when IsXValueIndexed is set.
        /// </summary>
        public ChartValueType XValueType { get; set; }
        public ChartValueType YValueType { get; set; }
        public bool IsXValueIndexed { get; set; }
        public DataPointCollection Points { get; } = new DataPointCollection();
    }

    public class HitTestResult
    {
        public ChartElementType ChartElementType { get; internal set; }
        public Series Series { get; internal set; }
        public int PointIndex { get; internal set; } = -1;
    }

    public class ToolTipEventArgs : EventArgs
    {
        public ToolTipEventArgs(int x, int y, string text, HitTestResult result)
        {
            X = x; Y = y; Text = text; HitTestResult = result;
        }
        public int X { get; }
        public int Y { get; }
        public string Text { get; set; }
        public HitTestResult HitTestResult { get; }
    }

    public class Chart : Control, ISupportInitialize
    {
        private static readonly Color[] _palette = { Color.RoyalBlue, Color.OrangeRed, Color.SeaGreen, Color.Goldenrod, Color.Purple, Color.Teal };
        private readonly ToolTip _toolTip = new ToolTip();
        private string _toolTipText = "";
        // The plot of the last painting, for hit tests.
        private RectangleF _plot;
        private double _xMin, _xMax = 1, _yMin, _yMax = 1;

        public Chart()
        {
            ChartAreas = new ChartElementCollection<ChartArea>(this);
            Legends = new ChartElementCollection<Legend>(this);
            Series = new ChartElementCollection<Series>(this);
            Titles = new ChartElementCollection<Title>(this);
            BackColor = Color.White;
            Size = new Size(300, 300);
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw, true);
        }

        public ChartElementCollection<ChartArea> ChartAreas { get; }
        public ChartElementCollection<Legend> Legends { get; }
        public ChartElementCollection<Series> Series { get; }
        public ChartElementCollection<Title> Titles { get; }

        public event EventHandler<ToolTipEventArgs> GetToolTipText;

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        public void SaveImage(string fileName, ChartImageFormat format)
        {
            using (var stream = File.Create(fileName)) SaveImage(stream, format);
        }

        public void SaveImage(Stream stream, ChartImageFormat format)
        {
            using (var bitmap = new Bitmap(Math.Max(Width, 1), Math.Max(Height, 1)))
            {
                using (var g = Graphics.FromImage(bitmap)) Draw(g);
                bitmap.Save(stream, ToImageFormat(format));
            }
        }

        private static ImageFormat ToImageFormat(ChartImageFormat format)
        {
            switch (format)
            {
                case ChartImageFormat.Gif: return ImageFormat.Gif;
                case ChartImageFormat.Bmp: return ImageFormat.Bmp;
                case ChartImageFormat.Tiff: return ImageFormat.Tiff;
                case ChartImageFormat.Jpeg: return ImageFormat.Jpeg;
                default: return ImageFormat.Png;
            }
        }

        /// <summary>What lies at (x, y), looked for as the type asks: a data point within 5 pixels,
        /// or an axis line within 3.</summary>
        public HitTestResult HitTest(int x, int y, ChartElementType requestedElement)
        {
            var result = new HitTestResult();
            if (requestedElement == ChartElementType.DataPoint)
            {
                double best = 25;
                foreach (var series in Series)
                    for (int i = 0; i < series.Points.Count; i++)
                    {
                        PointF p = ToPixel(series.Points[i]);
                        double d = (p.X - x) * (p.X - x) + (p.Y - y) * (p.Y - y);
                        if (d <= best) { best = d; result.ChartElementType = ChartElementType.DataPoint; result.Series = series; result.PointIndex = i; }
                    }
            }
            else if (requestedElement == ChartElementType.Axis || requestedElement == ChartElementType.TickMarks)
            {
                bool onY = Math.Abs(x - _plot.Left) <= 3 && y >= _plot.Top && y <= _plot.Bottom;
                bool onX = Math.Abs(y - _plot.Bottom) <= 3 && x >= _plot.Left && x <= _plot.Right;
                if (onX || onY) result.ChartElementType = requestedElement;
            }
            return result;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (GetToolTipText == null) return;
            HitTestResult hit = HitTest(e.X, e.Y, ChartElementType.DataPoint);
            if (hit.ChartElementType == ChartElementType.Nothing) hit = HitTest(e.X, e.Y, ChartElementType.Axis);
            var args = new ToolTipEventArgs(e.X, e.Y, "", hit);
            GetToolTipText(this, args);
            if (args.Text != _toolTipText) { _toolTipText = args.Text ?? ""; _toolTip.SetToolTip(this, _toolTipText); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Draw(e.Graphics);
        }

        private PointF ToPixel(DataPoint p)
        {
            double y = p.YValues.Length > 0 ? p.YValues[0] : 0;
            return new PointF((float)(_plot.Left + (p.XValue - _xMin) / (_xMax - _xMin) * _plot.Width),
                              (float)(_plot.Bottom - (y - _yMin) / (_yMax - _yMin) * _plot.Height));
        }

        private Color SeriesColor(int index)
        {
            Color c = Series[index].Color;
            return c.IsEmpty ? _palette[index % _palette.Length] : c;
        }

        private void Draw(Graphics g)
        {
            var bounds = new RectangleF(0, 0, Math.Max(Width, 1), Math.Max(Height, 1));
            g.Clear(BackColor);
            g.SmoothingMode = SmoothingMode.AntiAlias;
            RectangleF r = RectangleF.Inflate(bounds, -4, -4);
            float lineHeight = Font.GetHeight(g);

            foreach (var title in Titles) r = DrawTitle(g, title, bounds, r, lineHeight);
            if (ChartAreas.Count == 0) return;
            // Only the first chart area is drawn in this stub, whereas the .NET chart lays out and
            // draws every area in the collection.
            ChartArea area = ChartAreas[0];

            Legend legend = Legends.Count > 0 && Legends[0].Enabled && Series.Count > 0 ? Legends[0] : null;
            if (legend != null)
            {
                float width = 0;
                foreach (var s in Series) width = Math.Max(width, g.MeasureString(s.Name ?? "", Font).Width);
                var box = new RectangleF(r.Right - width - 30, r.Top, width + 30, Series.Count * lineHeight + 6);
                r.Width -= box.Width + 4;
                DrawLegend(g, legend, box, lineHeight);
            }

            Scale(out _xMin, out _xMax, out _yMin, out _yMax);
            double yStep = NiceStep((_yMax - _yMin) / 6);
            float yLabelWidth = Math.Max(g.MeasureString(area.AxisY.Label(_yMin), Font).Width, g.MeasureString(area.AxisY.Label(_yMax), Font).Width);
            _plot = RectangleF.FromLTRB(r.Left + yLabelWidth + 8, r.Top + lineHeight / 2, r.Right - 10, r.Bottom - lineHeight - 8);
            if (_plot.Width < 10 || _plot.Height < 10) return;
            if (!area.BackColor.IsEmpty) using (var b = new SolidBrush(area.BackColor)) g.FillRectangle(b, _plot);

            var labelFormat = new StringFormat { Alignment = StringAlignment.Far, LineAlignment = StringAlignment.Center };
            using (var grid = new Pen(area.AxisY.MajorGrid.LineColor))
            using (var labels = new SolidBrush(area.AxisY.LabelStyle.ForeColor))
                for (double v = Math.Ceiling(_yMin / yStep) * yStep; v <= _yMax + yStep / 1e6; v += yStep)
                {
                    float y = ToPixel(new DataPoint(_xMin, v)).Y;
                    g.DrawLine(grid, _plot.Left - 4, y, _plot.Right, y);
                    g.DrawString(area.AxisY.Label(Math.Abs(v) < yStep / 1e6 ? 0 : v), Font, labels, _plot.Left - 5, y, labelFormat);
                }

            float xLabelWidth = 40;
            Series first = null;
            foreach (var s in Series) if (s.Points.Count > 0) { first = s; break; }
            if (first != null) xLabelWidth = Math.Max(xLabelWidth, g.MeasureString(XLabel(area.AxisX, first, first.Points.Count - 1, first.Points[first.Points.Count - 1].XValue), Font).Width);
            double xStep = NiceStep((_xMax - _xMin) / Math.Max(1, Math.Floor(_plot.Width / (xLabelWidth + 16))));
            labelFormat = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Near };
            using (var grid = new Pen(area.AxisX.MajorGrid.LineColor))
            using (var labels = new SolidBrush(area.AxisX.LabelStyle.ForeColor))
                for (double v = Math.Ceiling(_xMin / xStep) * xStep; v <= _xMax + xStep / 1e6; v += xStep)
                {
                    float x = ToPixel(new DataPoint(v, _yMin)).X;
                    g.DrawLine(grid, x, _plot.Top, x, _plot.Bottom + 4);
                    g.DrawString(XLabel(area.AxisX, first, -1, v), Font, labels, x, _plot.Bottom + 5, labelFormat);
                }
            using (var pen = new Pen(area.AxisX.LineColor, area.AxisX.LineWidth)) g.DrawLine(pen, _plot.Left, _plot.Bottom, _plot.Right, _plot.Bottom);
            using (var pen = new Pen(area.AxisY.LineColor, area.AxisY.LineWidth)) g.DrawLine(pen, _plot.Left, _plot.Top, _plot.Left, _plot.Bottom);

            g.SetClip(RectangleF.Inflate(_plot, 4, 4));
            for (int i = 0; i < Series.Count; i++) DrawSeries(g, Series[i], SeriesColor(i));
            g.ResetClip();
        }

        /// <summary>The label of the point at x when one has its own, else the value.</summary>
        private static string XLabel(Axis axis, Series series, int index, double x)
        {
            if (series != null)
            {
                if (index < 0)
                    for (int i = 0; i < series.Points.Count; i++)
                        if (Math.Abs(series.Points[i].XValue - x) < 1e-9) { index = i; break; }
                if (index >= 0 && !string.IsNullOrEmpty(series.Points[index].AxisLabel)) return series.Points[index].AxisLabel;
            }
            return axis.Label(x);
        }

        private void Scale(out double xMin, out double xMax, out double yMin, out double yMax)
        {
            xMin = yMin = double.MaxValue;
            xMax = yMax = double.MinValue;
            foreach (var s in Series)
                foreach (var p in s.Points)
                {
                    xMin = Math.Min(xMin, p.XValue); xMax = Math.Max(xMax, p.XValue);
                    if (p.YValues.Length == 0) continue;
                    yMin = Math.Min(yMin, p.YValues[0]); yMax = Math.Max(yMax, p.YValues[0]);
                }
            if (xMin > xMax) { xMin = 0; xMax = 10; }
            if (yMin > yMax) { yMin = 0; yMax = 10; }
            if (xMax - xMin < 1e-12) { xMin -= 1; xMax += 1; }
            if (yMax - yMin < 1e-12) { double d = Math.Max(Math.Abs(yMax) * 0.1, 1e-6); yMin -= d; yMax += d; }
            double step = NiceStep((yMax - yMin) / 6);
            yMin = Math.Floor(yMin / step) * step;
            yMax = Math.Ceiling(yMax / step) * step;
        }

        /// <summary>1, 2 or 5 times a power of ten, at least the given step.</summary>
        private static double NiceStep(double rough)
        {
            if (!(rough > 0)) return 1;
            double power = Math.Pow(10, Math.Floor(Math.Log10(rough)));
            foreach (double m in new[] { 1.0, 2, 5, 10 }) if (m * power >= rough * 0.999) return m * power;
            return 10 * power;
        }

        private void DrawSeries(Graphics g, Series series, Color color)
        {
            if (series.Points.Count == 0) return;
            var points = new PointF[series.Points.Count];
            for (int i = 0; i < points.Length; i++) points[i] = ToPixel(series.Points[i]);
            bool line = series.ChartType != SeriesChartType.Point;
            if (line && points.Length > 1) using (var pen = new Pen(color, 1)) g.DrawLines(pen, points);
            MarkerStyle marker = series.MarkerStyle;
            if (marker == MarkerStyle.None && !line) marker = MarkerStyle.Circle;
            if (marker != MarkerStyle.None)
                using (var brush = new SolidBrush(color))
                using (var pen = new Pen(color, 1.5f))
                    foreach (var p in points) DrawMarker(g, marker, p, brush, pen);
        }

        private static void DrawMarker(Graphics g, MarkerStyle marker, PointF p, Brush brush, Pen pen)
        {
            const float r = 3;
            switch (marker)
            {
                case MarkerStyle.Square: g.FillRectangle(brush, p.X - r, p.Y - r, 2 * r, 2 * r); break;
                case MarkerStyle.Circle: g.FillEllipse(brush, p.X - r, p.Y - r, 2 * r, 2 * r); break;
                case MarkerStyle.Diamond: g.FillPolygon(brush, new[] { new PointF(p.X, p.Y - r - 1), new PointF(p.X + r + 1, p.Y), new PointF(p.X, p.Y + r + 1), new PointF(p.X - r - 1, p.Y) }); break;
                case MarkerStyle.Triangle: g.FillPolygon(brush, new[] { new PointF(p.X, p.Y - r - 1), new PointF(p.X + r + 1, p.Y + r), new PointF(p.X - r - 1, p.Y + r) }); break;
                case MarkerStyle.Cross: g.DrawLine(pen, p.X - r, p.Y - r, p.X + r, p.Y + r); g.DrawLine(pen, p.X - r, p.Y + r, p.X + r, p.Y - r); break;
                default: // the stars: as many rays as the style names
                    int rays = marker == MarkerStyle.Star4 ? 4 : marker == MarkerStyle.Star5 ? 5 : marker == MarkerStyle.Star6 ? 6 : 10;
                    for (int i = 0; i < rays; i++)
                    {
                        double a = Math.PI * 2 * i / rays - Math.PI / 2;
                        g.DrawLine(pen, p.X, p.Y, p.X + (float)(Math.Cos(a) * (r + 1)), p.Y + (float)(Math.Sin(a) * (r + 1)));
                    }
                    break;
            }
        }

        private void DrawLegend(Graphics g, Legend legend, RectangleF box, float lineHeight)
        {
            if (!legend.BackColor.IsEmpty) using (var b = new SolidBrush(legend.BackColor)) g.FillRectangle(b, box);
            using (var text = new SolidBrush(legend.ForeColor))
                for (int i = 0; i < Series.Count; i++)
                {
                    float y = box.Top + 3 + i * lineHeight;
                    using (var pen = new Pen(SeriesColor(i), 2)) g.DrawLine(pen, box.Left + 4, y + lineHeight / 2, box.Left + 22, y + lineHeight / 2);
                    g.DrawString(Series[i].Name ?? "", Font, text, box.Left + 26, y);
                }
        }

        /// <summary>Draws a title where its position or docking puts it; returns what is left of r.</summary>
        private RectangleF DrawTitle(Graphics g, Title title, RectangleF bounds, RectangleF r, float lineHeight)
        {
            if (string.IsNullOrEmpty(title.Text)) return r;
            RectangleF box;
            ElementPosition pos = title.Position;
            if (!pos.Auto)
                box = new RectangleF(bounds.Width * pos.X / 100, bounds.Height * pos.Y / 100, bounds.Width * pos.Width / 100, bounds.Height * pos.Height / 100);
            else if (title.Docking == Docking.Left) box = new RectangleF(r.Left, r.Top, lineHeight + 4, r.Height);
            else if (title.Docking == Docking.Right) box = new RectangleF(r.Right - lineHeight - 4, r.Top, lineHeight + 4, r.Height);
            else if (title.Docking == Docking.Bottom) box = new RectangleF(r.Left, r.Bottom - lineHeight - 4, r.Width, lineHeight + 4);
            else box = new RectangleF(r.Left, r.Top, r.Width, lineHeight + 4);
            switch (title.Docking)
            {
                case Docking.Top: r = RectangleF.FromLTRB(r.Left, Math.Max(r.Top, box.Bottom), r.Right, r.Bottom); break;
                case Docking.Bottom: r = RectangleF.FromLTRB(r.Left, r.Top, r.Right, Math.Min(r.Bottom, box.Top)); break;
                case Docking.Left: r = RectangleF.FromLTRB(Math.Max(r.Left, box.Right), r.Top, r.Right, r.Bottom); break;
                case Docking.Right: r = RectangleF.FromLTRB(r.Left, r.Top, Math.Min(r.Right, box.Left), r.Bottom); break;
            }
            var format = new StringFormat { Alignment = Align(title.Alignment, 1), LineAlignment = Align(title.Alignment, 0) };
            using (var brush = new SolidBrush(title.ForeColor))
            {
                if (title.TextOrientation == TextOrientation.Rotated270)
                {
                    GraphicsState state = g.Save();
                    g.TranslateTransform(box.Left, box.Bottom);
                    g.RotateTransform(270);
                    g.DrawString(title.Text, Font, brush, new RectangleF(0, 0, box.Height, box.Width), format);
                    g.Restore(state);
                }
                else g.DrawString(title.Text, Font, brush, box, format);
            }
            return r;
        }

        /// <summary>The alignment of a ContentAlignment along x (axis 1) or y (axis 0).</summary>
        private static StringAlignment Align(ContentAlignment a, int axis)
        {
            int bits = (int)a;
            if (axis == 0) bits = (bits & 0x7) != 0 ? 1 : (bits & 0x70) != 0 ? 2 : 4;
            else bits = (bits & 0x111) != 0 ? 1 : (bits & 0x222) != 0 ? 2 : 4;
            return bits == 1 ? StringAlignment.Near : bits == 2 ? StringAlignment.Center : StringAlignment.Far;
        }
    }
}
