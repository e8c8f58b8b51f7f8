// Stand-in for the National Instruments Measurement Studio Thermometer control (namespace
// NationalInstruments.UI.WindowsForms): a scale bar showing its range fills, custom divisions, major
// division labels and a caption, drawn with GDI+. ScalePosition 1 and 2 lay it out horizontally, 8 vertically.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace NationalInstruments.UI.WindowsForms
{
    /// <summary>
    /// Paints a scale bar, without drawing FillColor or a bulb. When the caption is visible and not
    /// empty, it first takes a strip on the left, with rotated text, or a strip at the top. The bar
    /// is at least 10 px thick, or as thick as the largest Width plus Distance among the fills.
    /// Along maps a value, clamped to Range, to a pixel from the bar's left or bottom edge, and it
    /// places an empty range at the minimum. The fills, five evenly spaced major ticks and each
    /// custom division are positioned with Along. Position180 puts a horizontal bar at the top with
    /// ticks below it. Setting Range or Caption, or changing either collection, repaints the
    /// control.
    /// </summary>
    public class Thermometer : Control, ISupportInitialize
    {
        private Range range = new Range(0, 100);
        private string caption = "";

        public Thermometer()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
            RangeFills = new NICollection<ScaleRangeFill>(f => Invalidate(), f => Invalidate());
            CustomDivisions = new NICollection<ScaleCustomDivision>(d => Invalidate(), d => Invalidate());
            MajorDivisions = new ScaleMajorDivisions();
            MinorDivisions = new ScaleMinorDivisions();
            ScalePosition = NumericScalePosition.Position90;
            CaptionVisible = true;
            CaptionBackColor = SystemColors.Control;
            FillColor = Color.Red;
            FillBackColor = Color.White;
            MaximumBulbDiameter = 1;
        }

        public NICollection<ScaleRangeFill> RangeFills { get; private set; }
        public NICollection<ScaleCustomDivision> CustomDivisions { get; private set; }
        public ScaleMajorDivisions MajorDivisions { get; private set; }
        public ScaleMinorDivisions MinorDivisions { get; private set; }
        public NumericScalePosition ScalePosition { get; set; }
        public Border Border { get; set; }
        public string Caption { get { return caption; } set { caption = value ?? ""; Invalidate(); } }
        public bool CaptionVisible { get; set; }
        public CaptionPosition CaptionPosition { get; set; }
        public VerticalCaptionOrientation CaptionVerticalOrientation { get; set; }
        public Color CaptionBackColor { get; set; }
        public Color FillColor { get; set; }
        public Color FillBackColor { get; set; }
        public float MaximumBulbDiameter { get; set; }
        public Range Range { get { return range; } set { range = value; Invalidate(); } }

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        private bool Horizontal { get { return ScalePosition != NumericScalePosition.Position90; } }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            Rectangle area = ClientRectangle;
            if (CaptionVisible && caption.Length > 0) area = DrawCaption(g, area);
            const int pad = 12;
            float bar = 10;
            foreach (ScaleRangeFill f in RangeFills) bar = Math.Max(bar, f.Width + f.Distance);
            RectangleF barRect;
            if (Horizontal)
            {
                float top = ScalePosition == NumericScalePosition.Position180 ? area.Top + 4 : area.Bottom - 4 - bar;
                barRect = new RectangleF(area.Left + pad, top, Math.Max(1, area.Width - 2 * pad), bar);
            }
            else
                barRect = new RectangleF(Math.Max(area.Left, area.Right - 60), area.Top + pad, bar, Math.Max(1, area.Height - 2 * pad));
            using (var b = new SolidBrush(FillBackColor)) g.FillRectangle(b, barRect);
            foreach (ScaleRangeFill f in RangeFills) DrawFill(g, barRect, f);
            using (var brush = new SolidBrush(ForeColor))
            {
                if (MajorDivisions.TickVisible || MajorDivisions.LabelVisible)
                    for (int i = 0; i <= 4; i++)
                        DrawTick(g, barRect, range.Minimum + (range.Maximum - range.Minimum) * i / 4, MajorDivisions.TickVisible ? MajorDivisions.TickLength : 0,
                                 ForeColor, MajorDivisions.LabelVisible ? Math.Round(range.Minimum + (range.Maximum - range.Minimum) * i / 4, 3).ToString() : null, brush);
                foreach (ScaleCustomDivision d in CustomDivisions)
                    DrawTick(g, barRect, d.Value, d.TickLength, d.TickColor, d.LabelVisible ? d.Value.ToString() : null, brush);
            }
            if (Border == Border.Raised) ControlPaint.DrawBorder3D(g, ClientRectangle, Border3DStyle.Raised);
            else if (Border == Border.Sunken) ControlPaint.DrawBorder3D(g, ClientRectangle, Border3DStyle.Sunken);
        }

        private Rectangle DrawCaption(Graphics g, Rectangle area)
        {
            SizeF sz = g.MeasureString(caption, Font);
            using (var back = new SolidBrush(CaptionBackColor))
            using (var fore = new SolidBrush(ForeColor))
            {
                if (CaptionPosition == CaptionPosition.Left)
                {
                    var r = new Rectangle(area.Left, area.Top, (int)sz.Height + 4, area.Height);
                    g.FillRectangle(back, r);
                    var state = g.Save();
                    bool ccw = CaptionVerticalOrientation == VerticalCaptionOrientation.RotateCounterClockwise;
                    g.TranslateTransform(r.Left + r.Width / 2f, r.Top + r.Height / 2f);
                    g.RotateTransform(ccw ? -90 : 90);
                    g.DrawString(caption, Font, fore, -sz.Width / 2, -sz.Height / 2);
                    g.Restore(state);
                    return new Rectangle(r.Right, area.Top, Math.Max(1, area.Width - r.Width), area.Height);
                }
                var top = new Rectangle(area.Left, area.Top, area.Width, (int)sz.Height + 2);
                g.FillRectangle(back, top);
                g.DrawString(caption, Font, fore, area.Left + (area.Width - sz.Width) / 2, area.Top + 1);
                return new Rectangle(area.Left, top.Bottom, area.Width, Math.Max(1, area.Height - top.Height));
            }
        }

        /// <summary>Position along the bar for a value: pixels from the left (horizontal) or bottom (vertical).</summary>
        private float Along(RectangleF bar, double v)
        {
            double f = range.Maximum == range.Minimum ? 0 : (v - range.Minimum) / (range.Maximum - range.Minimum);
            f = Math.Max(0, Math.Min(1, f));
            return (float)(Horizontal ? bar.Left + f * bar.Width : bar.Bottom - f * bar.Height);
        }

        private void DrawFill(Graphics g, RectangleF bar, ScaleRangeFill f)
        {
            if (f.Range == null || f.Style == null) return;
            float a = Along(bar, f.Range.Minimum), b = Along(bar, f.Range.Maximum);
            RectangleF r = Horizontal
                ? new RectangleF(Math.Min(a, b), bar.Top + f.Distance, Math.Abs(b - a), f.Width)
                : new RectangleF(bar.Left + f.Distance, Math.Min(a, b), f.Width, Math.Abs(b - a));
            if (r.Width <= 0 || r.Height <= 0) return;
            using (Brush brush = f.Style.CreateBrush(r, Horizontal)) g.FillRectangle(brush, r);
        }

        private void DrawTick(Graphics g, RectangleF bar, double v, float length, Color color, string label, Brush brush)
        {
            float p = Along(bar, v);
            using (var pen = new Pen(color))
            {
                if (Horizontal)
                {
                    bool below = ScalePosition == NumericScalePosition.Position180;
                    float y0 = below ? bar.Bottom : bar.Top, y1 = below ? y0 + length : y0 - length;
                    if (length > 0) g.DrawLine(pen, p, y0, p, y1);
                    if (label == null) return;
                    SizeF sz = g.MeasureString(label, Font);
                    g.DrawString(label, Font, brush, p - sz.Width / 2, below ? y1 + 1 : y1 - sz.Height - 1);
                }
                else
                {
                    float x0 = bar.Right, x1 = x0 + length;
                    if (length > 0) g.DrawLine(pen, x0, p, x1, p);
                    if (label == null) return;
                    SizeF sz = g.MeasureString(label, Font);
                    g.DrawString(label, Font, brush, x1 + 1, p - sz.Height / 2);
                }
            }
        }
    }
}
