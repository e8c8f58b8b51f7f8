// Stand-in for the value, style and enumeration types of National Instruments Measurement Studio
// (namespace NationalInstruments.UI): Range, LineStyle, PointStyle, FillStyle, alignments, format
// strings and the enums the callers use. Enum values that designer code casts from numbers keep them.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace NationalInstruments.UI
{
    /// <summary>
    /// Holds the value, style and enum types the graph controls use. Each style type is a set of
    /// fixed named instances: a style creates GDI+ pens or brushes, or draws a marker in a
    /// rectangle, after checking which instance it is. Alignments turn a point and a label size
    /// into the label's top-left corner. The format types turn doubles into text. NICollection
    /// calls its optional added and removed callbacks after each insert, replace, remove or clear,
    /// so an owner can track its items. When an item is replaced, the old item is reported removed
    /// before the new one is reported added.
    /// </summary>
    public class Range
    {
        public Range(double minimum, double maximum) { Minimum = minimum; Maximum = maximum; }
        public double Minimum { get; private set; }
        public double Maximum { get; private set; }
        public double Interval { get { return Maximum - Minimum; } }
        public override string ToString() { return Minimum + ", " + Maximum; }
    }

    public sealed class LineStyle : EnumObject
    {
        private readonly DashStyle? dash;
        private LineStyle(string name, DashStyle? dash) : base(name) { this.dash = dash; }

        public static readonly LineStyle None = new LineStyle("None", null);
        public static readonly LineStyle Solid = new LineStyle("Solid", DashStyle.Solid);
        public static readonly LineStyle Dash = new LineStyle("Dash", DashStyle.Dash);
        public static readonly LineStyle DashDot = new LineStyle("DashDot", DashStyle.DashDot);
        public static readonly LineStyle DashDotDot = new LineStyle("DashDotDot", DashStyle.DashDotDot);
        public static readonly LineStyle Dot = new LineStyle("Dot", DashStyle.Dot);

        internal bool IsVisible { get { return dash.HasValue; } }

        internal Pen CreatePen(Color color, float width)
        {
            var p = new Pen(color, Math.Max(width, 1f));
            p.DashStyle = dash ?? DashStyle.Solid;
            return p;
        }
    }

    public sealed class PointStyle : EnumObject
    {
        private PointStyle(string name) : base(name) { }

        public static readonly PointStyle None = new PointStyle("None");
        public static readonly PointStyle SolidCircle = new PointStyle("SolidCircle");
        public static readonly PointStyle SolidDiamond = new PointStyle("SolidDiamond");
        public static readonly PointStyle SolidSquare = new PointStyle("SolidSquare");
        public static readonly PointStyle SolidTriangleUp = new PointStyle("SolidTriangleUp");
        public static readonly PointStyle Plus = new PointStyle("Plus");

        internal void Draw(Graphics g, Color color, RectangleF r)
        {
            if (this == None) return;
            using (var b = new SolidBrush(color))
            using (var p = new Pen(color))
            {
                float cx = r.X + r.Width / 2, cy = r.Y + r.Height / 2;
                if (this == SolidCircle) g.FillEllipse(b, r);
                else if (this == SolidSquare) g.FillRectangle(b, r);
                else if (this == SolidDiamond)
                    g.FillPolygon(b, new[] { new PointF(cx, r.Top), new PointF(r.Right, cy), new PointF(cx, r.Bottom), new PointF(r.Left, cy) });
                else if (this == SolidTriangleUp)
                    g.FillPolygon(b, new[] { new PointF(cx, r.Top), new PointF(r.Right, r.Bottom), new PointF(r.Left, r.Bottom) });
                else if (this == Plus)
                {
                    g.DrawLine(p, r.Left, cy, r.Right, cy);
                    g.DrawLine(p, cx, r.Top, cx, r.Bottom);
                }
            }
        }
    }

    public enum ImageAlignment { Center }

    public sealed class FillStyle : EnumObject
    {
        private readonly Image image;
        private FillStyle(string name, Image image) : base(name) { this.image = image; }

        public static readonly FillStyle Solid = new FillStyle("Solid", null);

        /// <summary>A fill that tiles the given image.</summary>
        public static FillStyle FromImage(Image image, ImageAlignment alignment)
        {
            return new FillStyle("FromImage", image);
        }

        internal Brush CreateBrush(Color color)
        {
            if (image != null) return new TextureBrush(image);
            return new SolidBrush(color);
        }
    }

    /// <summary>Places a label of a given size around a point.</summary>
    public class Alignment
    {
        public virtual PointF AdjustPosition(object sender, AlignmentArgs args)
        {
            return new PointF(args.Position.X - args.Size.Width / 2, args.Position.Y - args.Size.Height / 2);
        }
    }

    public class PointAlignment : Alignment
    {
        private PointAlignment() { }

        /// <summary>Label centred above the point, kept inside the bounds.</summary>
        public static readonly PointAlignment TopCenter = new PointAlignment();

        public override PointF AdjustPosition(object sender, AlignmentArgs args)
        {
            float x = args.Position.X - args.Size.Width / 2;
            float y = args.Position.Y - args.OffsetY - args.Size.Height;
            Rectangle b = args.Bounds;
            x = Math.Max(b.Left, Math.Min(x, b.Right - args.Size.Width));
            y = Math.Max(b.Top, Math.Min(y, b.Bottom - args.Size.Height));
            return new PointF(x, y);
        }
    }

    public class AlignmentArgs
    {
        public AlignmentArgs(Rectangle bounds, PointF position, SizeF size, float offsetX, float offsetY)
        {
            Bounds = bounds; Position = position; Size = size; OffsetY = offsetY;
        }
        public Rectangle Bounds { get; private set; }
        public PointF Position { get; private set; }
        public SizeF Size { get; private set; }
        public float OffsetY { get; private set; }
    }

    public enum FormatStringMode { Numeric }

    /// <summary>Formats axis values with a .NET numeric format (empty: the shortest text).</summary>
    public class FormatString
    {
        public FormatString(FormatStringMode mode, string format) { Mode = mode; Format = format ?? ""; }
        public FormatStringMode Mode { get; private set; }
        public string Format { get; private set; }
        public virtual string FormatDouble(double value)
        {
            return Format.Length == 0 ? value.ToString() : value.ToString(Format);
        }
    }

    public class NumericFormatMode
    {
        private readonly int decimals;
        private NumericFormatMode(int decimals) { this.decimals = decimals; }
        public static NumericFormatMode CreateSimpleDoubleMode(int digitsOfPrecision) { return new NumericFormatMode(digitsOfPrecision); }
        internal string Format(double value) { return value.ToString("F" + decimals); }
    }

    /// <summary>What caused a cursor move or value change.</summary>
    public enum Action { Undefined, SetProperty, MouseDrag, CursorMovePrimary, CursorWindowMove, Cancel, Canceled, DragCancel }

    public enum CursorSnapMode { Floating, NearestPoint, ToPlot, None, AutomaticInterpolation }
    public enum CursorCrosshairMode { None, Hidden }
    public enum LineColorPrecedence { }
    public enum PlotFillMode { None, ToBase }
    public enum XYPlotFillBase { OrdinateAxis }
    public enum ShapeStyle { Rectangle }
    public enum AnnotationZOrder { BehindAxes, AboveScale }
    public enum AnnotationInteractionMode { None }
    public enum CustomDivisionDisplayStyle { Value }
    public enum Border { Raised, Sunken }
    /// <summary>Designer code casts 1 (horizontal), 2 (horizontal) and 8 (vertical).</summary>
    public enum NumericScalePosition { Position0 = 1, Position180 = 2, Position90 = 8 }
    public enum CaptionPosition { Above = 0, Left = 1 }
    public enum VerticalCaptionOrientation { RotateCounterClockwise = 0, RotateClockwise = 1 }

    /// <summary>A list whose Add gives back the index of the new item; owners hear of changes.</summary>
    public class NICollection<T> : Collection<T>
    {
        private readonly System.Action<T> added, removed;

        public NICollection() { }
        internal NICollection(System.Action<T> added, System.Action<T> removed) { this.added = added; this.removed = removed; }

        public new int Add(T item) { base.Add(item); return Count - 1; }

        public void AddRange(T[] items) { foreach (T i in items) Add(i); }

        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); if (added != null) added(item); }

        protected override void SetItem(int index, T item)
        {
            T old = this[index];
            base.SetItem(index, item);
            if (removed != null) removed(old);
            if (added != null) added(item);
        }

        protected override void RemoveItem(int index)
        {
            T old = this[index];
            base.RemoveItem(index);
            if (removed != null) removed(old);
        }

        protected override void ClearItems()
        {
            var old = new T[Count];
            CopyTo(old, 0);
            base.ClearItems();
            if (removed != null) foreach (T i in old) removed(i);
        }
    }
}
