// Stand-in for the National Instruments Measurement Studio ScatterGraph control (namespace
// NationalInstruments.UI.WindowsForms): axes, plots and cursors drawn with GDI+ in a plot area, hit tests
// (GetPlotAt, GetCursorAt), pixel <-> plot-area conversions, and dragging cursors with the mouse.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace NationalInstruments.UI.WindowsForms
{
    /// <summary>
    /// Draws a graph with GDI+: a plot area with fixed margins (50 px left, 10 px top and right, 25
    /// px bottom) filled with PlotAreaColor, a frame with five labelled ticks from the first X and
    /// Y axes, the visible plots clipped to the area, and then each visible cursor inside its own
    /// saved graphics state. The four collections call Adopt and Release, which set or clear an
    /// item's Owner and repaint. PointToVirtual and VirtualToPoint convert between pixels and
    /// fractions of the plot area, measured from its left and bottom edges. GetPlotAt and
    /// GetCursorAt search from the last item, so the one drawn on top wins, within 5 pixels. A
    /// left-button press on a cursor starts a drag that moves the cursor with each mouse move until
    /// the button is released.
    /// </summary>
    public class ScatterGraph : Control, ISupportInitialize
    {
        private const int HitPixels = 5;
        private XYCursor dragged;

        public ScatterGraph()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
            BackColor = Color.Black;
            ForeColor = Color.White;
            XAxes = new NICollection<XAxis>(Adopt, Release);
            YAxes = new NICollection<YAxis>(Adopt, Release);
            Plots = new NICollection<ScatterPlot>(Adopt, Release);
            Cursors = new NICollection<XYCursor>(Adopt, Release);
            XAxes.Add(new XAxis());
            YAxes.Add(new YAxis());
        }

        public NICollection<XAxis> XAxes { get; private set; }
        public NICollection<YAxis> YAxes { get; private set; }
        public NICollection<ScatterPlot> Plots { get; private set; }
        public NICollection<XYCursor> Cursors { get; private set; }

        private Color plotAreaColor = Color.Black;
        /// <summary>The colour the plot area is filled with (black unless the code sets one).</summary>
        public Color PlotAreaColor { get { return plotAreaColor; } set { plotAreaColor = value; Invalidate(); } }

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        private void Adopt(ControlEntity e) { e.Owner = this; Invalidate(); }

        private void Release(ControlEntity e) { if (e.Owner == this) e.Owner = null; Invalidate(); }

        /// <summary>The rectangle inside the axes where plots and cursors are drawn.</summary>
        internal Rectangle PlotAreaBounds
        {
            get
            {
                int left = 50, bottom = 25;
                return new Rectangle(left, 10, Math.Max(1, ClientSize.Width - left - 10), Math.Max(1, ClientSize.Height - 10 - bottom));
            }
        }

        /// <summary>A pixel as fractions 0..1 of the plot area, from its left and its bottom.</summary>
        public PointF PointToVirtual(Point point)
        {
            Rectangle b = PlotAreaBounds;
            return new PointF((point.X - b.Left) / (float)b.Width, (b.Bottom - point.Y) / (float)b.Height);
        }

        public Point VirtualToPoint(PointF point)
        {
            Rectangle b = PlotAreaBounds;
            return new Point((int)Math.Round(b.Left + point.X * b.Width), (int)Math.Round(b.Bottom - point.Y * b.Height));
        }

        /// <summary>The topmost visible plot drawn within a few pixels of (x, y), or Nothing.</summary>
        public ScatterPlot GetPlotAt(int x, int y)
        {
            Rectangle b = PlotAreaBounds;
            for (int i = Plots.Count - 1; i >= 0; i--)
                if (Plots[i].Visible && Plots[i].DistanceTo(b, new PointF(x, y)) <= HitPixels) return Plots[i];
            return null;
        }

        /// <summary>The topmost visible cursor whose point is at (x, y), or Nothing.</summary>
        public XYCursor GetCursorAt(int x, int y)
        {
            Rectangle b = PlotAreaBounds;
            for (int i = Cursors.Count - 1; i >= 0; i--)
            {
                XYCursor c = Cursors[i];
                if (!c.Visible) continue;
                Rectangle pb = c.PointBounds(b);
                pb.Inflate(HitPixels, HitPixels);
                if (pb.Contains(x, y)) return c;
            }
            return null;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            Rectangle b = PlotAreaBounds;
            using (var area = new SolidBrush(PlotAreaColor)) g.FillRectangle(area, b);
            DrawAxes(g, b);
            g.SetClip(b);
            foreach (ScatterPlot p in Plots) if (p.Visible) p.Draw(g, b);
            g.ResetClip();
            foreach (XYCursor c in Cursors)
            {
                if (!c.Visible) continue;
                var state = g.Save();
                c.Draw(g, b);
                g.Restore(state);
            }
        }

        private void DrawAxes(Graphics g, Rectangle b)
        {
            using (var pen = new Pen(ForeColor))
            using (var brush = new SolidBrush(ForeColor))
            {
                g.DrawRectangle(pen, b);
                if (XAxes.Count > 0)
                    for (int i = 0; i <= 4; i++)
                    {
                        float px = b.Left + b.Width * i / 4f;
                        string s = FormatTick(XAxes[0].FromFraction(i / 4.0));
                        SizeF sz = g.MeasureString(s, Font);
                        g.DrawLine(pen, px, b.Bottom, px, b.Bottom + 4);
                        g.DrawString(s, Font, brush, px - sz.Width / 2, b.Bottom + 5);
                    }
                if (YAxes.Count > 0)
                    for (int i = 0; i <= 4; i++)
                    {
                        float py = b.Bottom - b.Height * i / 4f;
                        string s = FormatTick(YAxes[0].FromFraction(i / 4.0));
                        SizeF sz = g.MeasureString(s, Font);
                        g.DrawLine(pen, b.Left - 4, py, b.Left, py);
                        g.DrawString(s, Font, brush, b.Left - 5 - sz.Width, py - sz.Height / 2);
                    }
            }
        }

        private static string FormatTick(double v) { return Math.Round(v, 3).ToString(); }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left) dragged = GetCursorAt(e.X, e.Y);
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (dragged != null && e.Button == MouseButtons.Left)
            {
                PointF v = PointToVirtual(e.Location);
                Axis ax = dragged.Plot != null ? (Axis)dragged.Plot.XAxis : XAxes.Count > 0 ? XAxes[0] : null;
                Axis ay = dragged.Plot != null ? (Axis)dragged.Plot.YAxis : YAxes.Count > 0 ? YAxes[0] : null;
                dragged.UserMove(XYPlot.AxisOrDefault(ax).FromFraction(v.X), XYPlot.AxisOrDefault(ay).FromFraction(v.Y), Action.CursorMovePrimary);
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left) dragged = null;
            base.OnMouseUp(e);
        }
    }
}
