// Stand-in for the National Instruments Measurement Studio colour scale (namespace NationalInstruments.UI):
// ControlEntity (base of everything a graph holds), ColorScale, ColorMap and ColorMapEntry.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace NationalInstruments.UI
{
    /// <summary>Something a control holds and draws: it keeps a Tag and a Visible flag and repaints its owner.</summary>
    public class ControlEntity : IDisposable
    {
        private bool visible = true;

        [Browsable(false)]
        public object Tag { get; set; }

        public bool Visible
        {
            get { return visible; }
            set { visible = value; Invalidate(); }
        }

        internal Control Owner { get; set; }

        public void Invalidate()
        {
            Control c = Owner;
            if (c != null && !c.IsDisposed) c.Invalidate();
        }

        public void Dispose() { Dispose(true); }

        protected virtual void Dispose(bool disposing) { }
    }

    public class ColorMapEntry
    {
        public ColorMapEntry(double value, Color color) { Value = value; Color = color; }
        public double Value { get; set; }
        public Color Color { get; set; }
    }

    /// <summary>The colours a scale shows between its low and high ends, kept in the order added.</summary>
    public class ColorMap : Collection<ColorMapEntry>
    {
        public int Add(double value, Color color) { return Add(new ColorMapEntry(value, color)); }

        public new int Add(ColorMapEntry entry) { base.Add(entry); return Count - 1; }

        public bool Contains(double value) { return this.Any(e => e.Value == value); }

        public void Remove(double value)
        {
            ColorMapEntry e = this.FirstOrDefault(x => x.Value == value);
            if (e != null) base.Remove(e);
        }
    }

    /// <summary>Maps a value to a colour: LowColor at Range.Minimum, the ColorMap entries, HighColor at
    /// Range.Maximum; interpolated between them or stepped. Below the range gives gray, above it a fully
    /// transparent gray.</summary>
    public class ColorScale : ControlEntity
    {
        public ColorScale()
        {
            ColorMap = new ColorMap();
            Range = new Range(0, 100);
            LowColor = Color.Blue;
            HighColor = Color.Red;
            InterpolateColor = true;
            RangeColor = Color.Black;
            RangeVisible = true;
            ColorMapVisible = true;
            ColorMapWidth = 10;
        }

        public ColorMap ColorMap { get; private set; }
        public Range Range { get; set; }
        public Color LowColor { get; set; }
        public Color HighColor { get; set; }
        public bool InterpolateColor { get; set; }
        public bool RangeVisible { get; set; }
        public Color RangeColor { get; set; }
        public bool ColorMapVisible { get; set; }
        public float ColorMapWidth { get; set; }

        public Color GetColor(double value)
        {
            if (double.IsNaN(value) || value < Range.Minimum) return Color.Gray;
            if (value > Range.Maximum) return Color.FromArgb(0, Color.Gray);
            var stops = new List<ColorMapEntry> { new ColorMapEntry(Range.Minimum, LowColor) };
            stops.AddRange(ColorMap.Where(e => e.Value > Range.Minimum && e.Value < Range.Maximum).OrderBy(e => e.Value));
            stops.Add(new ColorMapEntry(Range.Maximum, HighColor));
            int i = 0;
            while (i < stops.Count - 2 && value >= stops[i + 1].Value) i++;
            ColorMapEntry a = stops[i], b = stops[i + 1];
            if (value >= b.Value) return b.Color;
            if (!InterpolateColor || b.Value <= a.Value) return a.Color;
            double t = (value - a.Value) / (b.Value - a.Value);
            Func<int, int, int> mix = (x, y) => (int)Math.Round(x + (y - x) * t);
            return Color.FromArgb(mix(a.Color.A, b.Color.A), mix(a.Color.R, b.Color.R), mix(a.Color.G, b.Color.G), mix(a.Color.B, b.Color.B));
        }
    }
}
