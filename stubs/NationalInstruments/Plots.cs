// Stand-in for the National Instruments Measurement Studio graph elements (namespace NationalInstruments.UI):
// axes, the plot chain Plot -> XYPlot -> CartesianPlot -> ScatterPlot, XYCursor, XYPointAnnotation,
// AxisCustomDivision and the draw/move event arguments. Each holds what the code sets; plots and cursors
// draw themselves simply on the ScatterGraph that holds them.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using NationalInstruments.UI.WindowsForms;

namespace NationalInstruments.UI
{
    /// <summary>
    /// Graph elements that keep the settings they are given and draw simply on the ScatterGraph
    /// that owns them. An axis turns a value into a fraction of its length, flipped when Inverted.
    /// A plot without its own axis uses the graph's first axis or, failing that, a new axis ranging
    /// 0 to 10. Drawing maps points to pixels, breaks the line at NaN or infinite points, fills
    /// each piece down to the bottom of the bounds for ToBase, then draws any point markers. Cursor
    /// snapping divides distances by each axis range's interval. A cancelled drag reports
    /// Action.Canceled with the unchanged position.
    /// </summary>
    public class Axis : ControlEntity
    {
        private Range range = new Range(0, 10);
        public Range Range { get { return range; } set { range = value; Invalidate(); } }
        public bool Inverted { get; set; }

        /// <summary>Fraction 0..1 of the axis length (from its start) for a value.</summary>
        internal double ToFraction(double v)
        {
            double f = range.Maximum == range.Minimum ? 0.5 : (v - range.Minimum) / (range.Maximum - range.Minimum);
            return Inverted ? 1 - f : f;
        }

        internal double FromFraction(double f)
        {
            if (Inverted) f = 1 - f;
            return range.Minimum + f * (range.Maximum - range.Minimum);
        }
    }

    public class XAxis : Axis { }

    public class YAxis : Axis { }

    public class AxisCustomDivision
    {
        public double Value { get; set; }
        public string Text { get; set; }
    }

    public class Plot : ControlEntity
    {
        private LineStyle lineStyle = LineStyle.Solid;
        private Color lineColor = Color.White;
        private float lineWidth = 1f;

        // Non-virtual on purpose: the repository's plots shadow LineColor and LineWidth.
        public LineStyle LineStyle { get { return lineStyle; } set { lineStyle = value ?? LineStyle.Solid; Invalidate(); } }
        public Color LineColor { get { return lineColor; } set { lineColor = value; Invalidate(); } }
        public float LineWidth { get { return lineWidth; } set { lineWidth = value; Invalidate(); } }
        public bool AntiAliased { get; set; }
    }

    public class XYPlot : Plot
    {
        private double[] xData = new double[0], yData = new double[0];
        private XAxis xAxis;
        private YAxis yAxis;

        public XAxis XAxis
        {
            get { return xAxis ?? (Graph != null && Graph.XAxes.Count > 0 ? Graph.XAxes[0] : null); }
            set { xAxis = value; Invalidate(); }
        }

        public YAxis YAxis
        {
            get { return yAxis ?? (Graph != null && Graph.YAxes.Count > 0 ? Graph.YAxes[0] : null); }
            set { yAxis = value; Invalidate(); }
        }

        public LineColorPrecedence LineColorPrecedence { get; set; }
        public bool ProcessSpecialValues { get; set; }
        public PlotFillMode FillMode { get; set; }
        public XYPlotFillBase FillBase { get; set; }
        public FillStyle FillToBaseStyle { get; set; } = FillStyle.Solid;
        public Color FillToBaseColor { get; set; } = Color.Gray;

        internal ScatterGraph Graph { get { return Owner as ScatterGraph; } }

        public void PlotXY(double[] xData, double[] yData)
        {
            int n = Math.Min(xData.Length, yData.Length);
            this.xData = xData.Take(n).ToArray();
            this.yData = yData.Take(n).ToArray();
            Invalidate();
        }

        // Non-virtual on purpose: a repository plot shadows ClearData.
        public void ClearData() { PlotXY(new double[0], new double[0]); }

        public double[] GetXData() { return (double[])xData.Clone(); }
        public double[] GetYData() { return (double[])yData.Clone(); }

        /// <summary>The data points inside both axis ranges (NaN points kept, as gaps).</summary>
        public void ClipDataPoints(out double[] xData, out double[] yData)
        {
            var xs = new List<double>();
            var ys = new List<double>();
            Range rx = AxisOrDefault(XAxis).Range, ry = AxisOrDefault(YAxis).Range;
            for (int i = 0; i < this.xData.Length; i++)
            {
                double x = this.xData[i], y = this.yData[i];
                bool nan = double.IsNaN(x) || double.IsNaN(y);
                if (nan || (x >= Math.Min(rx.Minimum, rx.Maximum) && x <= Math.Max(rx.Minimum, rx.Maximum)
                         && y >= Math.Min(ry.Minimum, ry.Maximum) && y <= Math.Max(ry.Minimum, ry.Maximum)))
                {
                    xs.Add(x);
                    ys.Add(y);
                }
            }
            xData = xs.ToArray();
            yData = ys.ToArray();
        }

        public PointF MapDataPoint(Rectangle bounds, double x, double y)
        {
            return new PointF((float)(bounds.Left + AxisOrDefault(XAxis).ToFraction(x) * bounds.Width),
                              (float)(bounds.Bottom - AxisOrDefault(YAxis).ToFraction(y) * bounds.Height));
        }

        /// <summary>Pixel positions of all data points, index for index (NaN stays NaN).</summary>
        public PointF[] MapDataPoints(Rectangle bounds)
        {
            var pts = new PointF[xData.Length];
            for (int i = 0; i < pts.Length; i++) pts[i] = MapDataPoint(bounds, xData[i], yData[i]);
            return pts;
        }

        internal static Axis AxisOrDefault(Axis a) { return a ?? new XAxis(); }

        protected virtual void OnBeforeDraw(BeforeDrawXYPlotEventArgs e) { }

        internal void Draw(Graphics g, Rectangle bounds)
        {
            var e = new BeforeDrawXYPlotEventArgs(g, bounds, this);
            OnBeforeDraw(e);
            if (e.Cancel) return;
            PointF[] pts = MapDataPoints(bounds);
            g.SmoothingMode = AntiAliased ? System.Drawing.Drawing2D.SmoothingMode.AntiAlias : System.Drawing.Drawing2D.SmoothingMode.None;
            foreach (PointF[] run in Runs(pts))
            {
                if (FillMode == PlotFillMode.ToBase && run.Length > 1)
                {
                    float baseY = bounds.Bottom;
                    var poly = new List<PointF>(run) { new PointF(run[run.Length - 1].X, baseY), new PointF(run[0].X, baseY) };
                    using (Brush b = (FillToBaseStyle ?? FillStyle.Solid).CreateBrush(FillToBaseColor)) g.FillPolygon(b, poly.ToArray());
                }
                if (LineStyle.IsVisible && run.Length > 1)
                    using (Pen p = LineStyle.CreatePen(LineColor, LineWidth)) g.DrawLines(p, run);
            }
            DrawPoints(g, pts);
        }

        internal virtual void DrawPoints(Graphics g, PointF[] pts) { }

        /// <summary>Pieces of the line between NaN points.</summary>
        private static IEnumerable<PointF[]> Runs(PointF[] pts)
        {
            var run = new List<PointF>();
            foreach (PointF p in pts)
            {
                if (float.IsNaN(p.X) || float.IsNaN(p.Y) || float.IsInfinity(p.X) || float.IsInfinity(p.Y))
                {
                    if (run.Count > 0) yield return run.ToArray();
                    run.Clear();
                }
                else run.Add(p);
            }
            if (run.Count > 0) yield return run.ToArray();
        }

        /// <summary>Distance in pixels from a point to the drawn line or points.</summary>
        internal double DistanceTo(Rectangle bounds, PointF p)
        {
            PointF[] pts = MapDataPoints(bounds);
            double best = double.MaxValue;
            for (int i = 0; i < pts.Length; i++)
            {
                if (float.IsNaN(pts[i].X) || float.IsNaN(pts[i].Y)) continue;
                best = Math.Min(best, Dist(p, pts[i], pts[i]));
                if (LineStyle.IsVisible && i > 0 && !float.IsNaN(pts[i - 1].X) && !float.IsNaN(pts[i - 1].Y))
                    best = Math.Min(best, Dist(p, pts[i - 1], pts[i]));
            }
            return best;
        }

        private static double Dist(PointF p, PointF a, PointF b)
        {
            double dx = b.X - a.X, dy = b.Y - a.Y, l2 = dx * dx + dy * dy;
            double t = l2 == 0 ? 0 : Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / l2));
            double ex = a.X + t * dx - p.X, ey = a.Y + t * dy - p.Y;
            return Math.Sqrt(ex * ex + ey * ey);
        }
    }

    public class CartesianPlot : XYPlot
    {
        public PointStyle PointStyle { get; set; } = PointStyle.None;
        public Color PointColor { get; set; } = Color.White;
        public Size PointSize { get; set; } = new Size(5, 5);

        internal override void DrawPoints(Graphics g, PointF[] pts)
        {
            if (PointStyle == null || PointStyle == PointStyle.None) return;
            foreach (PointF p in pts)
            {
                if (float.IsNaN(p.X) || float.IsNaN(p.Y)) continue;
                PointStyle.Draw(g, PointColor, new RectangleF(p.X - PointSize.Width / 2f, p.Y - PointSize.Height / 2f, PointSize.Width, PointSize.Height));
            }
        }
    }

    public class ScatterPlot : CartesianPlot { }

    public class BeforeDrawXYPlotEventArgs : EventArgs
    {
        public BeforeDrawXYPlotEventArgs(Graphics graphics, Rectangle bounds, XYPlot plot) { Graphics = graphics; Bounds = bounds; Plot = plot; }
        public Graphics Graphics { get; private set; }
        public Rectangle Bounds { get; private set; }
        public XYPlot Plot { get; private set; }
        public bool Cancel { get; set; }
    }

    public class AfterDrawXYCursorEventArgs : EventArgs
    {
        public AfterDrawXYCursorEventArgs(Graphics graphics, Rectangle bounds, Rectangle pointBounds) { Graphics = graphics; Bounds = bounds; PointBounds = pointBounds; }
        public Graphics Graphics { get; private set; }
        public Rectangle Bounds { get; private set; }
        public Rectangle PointBounds { get; private set; }
    }

    public class ActionEventArgs : EventArgs
    {
        public ActionEventArgs(Action action) { Action = action; }
        public Action Action { get; private set; }
    }

    public class BeforeMoveXYCursorEventArgs : ActionEventArgs
    {
        public BeforeMoveXYCursorEventArgs(XYCursor cursor, double xPosition, double yPosition, Action action) : base(action)
        { Cursor = cursor; XPosition = xPosition; YPosition = yPosition; }
        public XYCursor Cursor { get; private set; }
        public double XPosition { get; private set; }
        public double YPosition { get; private set; }
        public bool Cancel { get; set; }
    }

    public class AfterMoveXYCursorEventArgs : ActionEventArgs
    {
        public AfterMoveXYCursorEventArgs(XYCursor cursor, double xPosition, double yPosition, Action action) : base(action)
        { Cursor = cursor; XPosition = xPosition; YPosition = yPosition; }
        public XYCursor Cursor { get; private set; }
        public double XPosition { get; private set; }
        public double YPosition { get; private set; }
    }

    public delegate void BeforeMoveXYCursorEventHandler(object sender, BeforeMoveXYCursorEventArgs e);
    public delegate void AfterMoveXYCursorEventHandler(object sender, AfterMoveXYCursorEventArgs e);

    /// <summary>A cursor on a ScatterGraph. Code moves it with XPosition/YPosition or MoveCursor, which
    /// raise no events; a mouse drag on the graph raises BeforeMove (cancellable) and AfterMove with
    /// Action.CursorMovePrimary. With SnapMode NearestPoint or ToPlot and a Plot set, it snaps to the
    /// plot's nearest data point.</summary>
    public class XYCursor : ControlEntity
    {
        private double x, y;
        private int index = -1;

        public event BeforeMoveXYCursorEventHandler BeforeMove;
        public event AfterMoveXYCursorEventHandler AfterMove;

        public CursorSnapMode SnapMode { get; set; } = CursorSnapMode.NearestPoint;
        public CursorCrosshairMode VerticalCrosshairMode { get; set; }
        public CursorCrosshairMode HorizontalCrosshairMode { get; set; }
        public Font LabelFont { get; set; } = new Font(FontFamily.GenericSansSerif, 8.25f);
        public Color LabelBackColor { get; set; } = Color.Transparent;
        public Color LabelForeColor { get; set; } = Color.White;
        public Alignment LabelAlignment { get; set; } = PointAlignment.TopCenter;
        public Size PointSize { get; set; } = new Size(9, 9);
        public PointStyle PointStyle { get; set; } = PointStyle.None;
        public LineStyle LineStyle { get; set; } = LineStyle.Solid;
        public Color Color { get; set; } = Color.Red;
        public ScatterPlot Plot { get; set; }

        public double XPosition { get { return x; } set { Place(value, y, false); } }
        public double YPosition { get { return y; } set { Place(x, value, false); } }

        public void MoveCursor(double xPosition, double yPosition) { Place(xPosition, yPosition, true); }

        /// <summary>Moves the cursor onto data point <paramref name="index"/> of its Plot.</summary>
        public void MoveCursor(int index)
        {
            double[] xs = Plot.GetXData(), ys = Plot.GetYData();
            x = xs[index];
            y = ys[index];
            this.index = index;
            Invalidate();
        }

        /// <summary>The index of the Plot data point the cursor is on (the nearest one), or -1 without a plot.</summary>
        public int GetCurrentIndex()
        {
            if (Plot == null) return -1;
            double[] xs = Plot.GetXData(), ys = Plot.GetYData();
            if (index >= 0 && index < xs.Length && xs[index] == x && ys[index] == y) return index;
            return Nearest(x, y);
        }

        private bool Snaps { get { return Plot != null && (SnapMode == CursorSnapMode.NearestPoint || SnapMode == CursorSnapMode.ToPlot); } }

        private int Nearest(double px, double py)
        {
            double[] xs = Plot.GetXData(), ys = Plot.GetYData();
            Range rx = XYPlot.AxisOrDefault(Plot.XAxis).Range, ry = XYPlot.AxisOrDefault(Plot.YAxis).Range;
            double sx = rx.Interval == 0 ? 1 : rx.Interval, sy = ry.Interval == 0 ? 1 : ry.Interval;
            int best = -1;
            double bestD = double.MaxValue;
            for (int i = 0; i < xs.Length; i++)
            {
                double dx = (xs[i] - px) / sx, dy = (ys[i] - py) / sy, d = dx * dx + dy * dy;
                if (d < bestD) { bestD = d; best = i; }
            }
            return best;
        }

        private void Place(double px, double py, bool snap)
        {
            index = -1;
            if (snap && Snaps)
            {
                int i = Nearest(px, py);
                if (i >= 0) { index = i; px = Plot.GetXData()[i]; py = Plot.GetYData()[i]; }
            }
            x = px;
            y = py;
            Invalidate();
        }

        /// <summary>A move made by the user (drag on the graph).</summary>
        internal void UserMove(double px, double py, Action action)
        {
            if (Snaps)
            {
                int i = Nearest(px, py);
                if (i >= 0) { px = Plot.GetXData()[i]; py = Plot.GetYData()[i]; }
            }
            var before = new BeforeMoveXYCursorEventArgs(this, px, py, action);
            OnBeforeMove(before);
            if (before.Cancel)
            {
                OnAfterMove(new AfterMoveXYCursorEventArgs(this, x, y, Action.Canceled));
                return;
            }
            Place(px, py, true);
            OnAfterMove(new AfterMoveXYCursorEventArgs(this, x, y, action));
        }

        protected virtual void OnBeforeMove(BeforeMoveXYCursorEventArgs e)
        {
            BeforeMoveXYCursorEventHandler h = BeforeMove;
            if (h != null) h(this, e);
        }

        protected virtual void OnAfterMove(AfterMoveXYCursorEventArgs e)
        {
            AfterMoveXYCursorEventHandler h = AfterMove;
            if (h != null) h(this, e);
        }

        protected virtual void OnAfterDraw(AfterDrawXYCursorEventArgs e) { }

        internal PointF PixelPosition(Rectangle bounds)
        {
            Axis ax = Plot != null ? (Axis)Plot.XAxis : null, ay = Plot != null ? (Axis)Plot.YAxis : null;
            ScatterGraph g = Owner as ScatterGraph;
            if (ax == null && g != null && g.XAxes.Count > 0) ax = g.XAxes[0];
            if (ay == null && g != null && g.YAxes.Count > 0) ay = g.YAxes[0];
            return new PointF((float)(bounds.Left + XYPlot.AxisOrDefault(ax).ToFraction(x) * bounds.Width),
                              (float)(bounds.Bottom - XYPlot.AxisOrDefault(ay).ToFraction(y) * bounds.Height));
        }

        internal Rectangle PointBounds(Rectangle bounds)
        {
            PointF p = PixelPosition(bounds);
            return new Rectangle((int)Math.Round(p.X - PointSize.Width / 2f), (int)Math.Round(p.Y - PointSize.Height / 2f), PointSize.Width, PointSize.Height);
        }

        internal void Draw(Graphics g, Rectangle bounds)
        {
            Rectangle pb = PointBounds(bounds);
            if (PointStyle != null) PointStyle.Draw(g, Color, pb);
            OnAfterDraw(new AfterDrawXYCursorEventArgs(g, bounds, pb));
        }
    }

    public class XYAnnotation : ControlEntity { }

    /// <summary>An annotation at a point; it holds its settings (no graph in the repository shows one).</summary>
    public class XYPointAnnotation : XYAnnotation
    {
        public bool ArrowVisible { get; set; } = true;
        public LineStyle ShapeLineStyle { get; set; } = LineStyle.Solid;
        public bool CaptionVisible { get; set; } = true;
        public AnnotationInteractionMode InteractionMode { get; set; }
        public ShapeStyle ShapeStyle { get; set; }
        public Size ShapeSize { get; set; } = new Size(10, 10);
        public AnnotationZOrder ShapeZOrder { get; set; }
        public FillStyle ShapeFillStyle { get; set; } = FillStyle.Solid;
        public double XPosition { get; private set; }
        public double YPosition { get; private set; }

        public void SetPosition(double xPosition, double yPosition)
        {
            XPosition = xPosition;
            YPosition = yPosition;
            Invalidate();
        }
    }
}
