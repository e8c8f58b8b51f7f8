// Stand-in for the National Instruments Measurement Studio scale decorations (namespace NationalInstruments.UI):
// ScaleRangeFill with its styles, ScaleCustomDivision and the major/minor division settings a Thermometer holds.
using System.Drawing;
using System.Drawing.Drawing2D;

namespace NationalInstruments.UI
{
    /// <summary>A solid colour, or a gradient between two colours.</summary>
    public class ScaleRangeFillStyle
    {
        private ScaleRangeFillStyle(Color start, Color end) { StartColor = start; EndColor = end; }

        internal Color StartColor { get; private set; }
        internal Color EndColor { get; private set; }

        public static ScaleRangeFillStyle CreateSolidStyle(Color color) { return new ScaleRangeFillStyle(color, color); }

        public static ScaleRangeFillStyle CreateGradientStyle(Color startColor, Color endColor, double ratio)
        {
            return new ScaleRangeFillStyle(startColor, endColor);
        }

        internal Brush CreateBrush(RectangleF r, bool horizontal)
        {
            if (StartColor == EndColor || r.Width < 1 || r.Height < 1) return new SolidBrush(StartColor);
            // Vertical scales run upwards, so the gradient goes from the bottom to the top.
            return horizontal ? new LinearGradientBrush(r, StartColor, EndColor, LinearGradientMode.Horizontal)
                              : new LinearGradientBrush(r, EndColor, StartColor, LinearGradientMode.Vertical);
        }
    }

    /// <summary>A coloured band over part of a scale.</summary>
    public class ScaleRangeFill
    {
        public Range Range { get; set; } = new Range(0, 0);
        public ScaleRangeFillStyle Style { get; set; } = ScaleRangeFillStyle.CreateSolidStyle(Color.Green);
        public float Width { get; set; } = 5;
        public float Distance { get; set; }
    }

    /// <summary>A tick with its own label at a chosen value.</summary>
    public class ScaleCustomDivision
    {
        public double Value { get; set; }
        public string Text { get; set; } = "";
        public bool LabelVisible { get; set; } = true;
        public float TickLength { get; set; } = 5;
        public Color TickColor { get; set; } = Color.Black;
        public CustomDivisionDisplayStyle DisplayStyle { get; set; }
    }

    public class ScaleMajorDivisions
    {
        public bool LabelVisible { get; set; } = true;
        public float TickLength { get; set; } = 5;
        public bool TickVisible { get; set; } = true;
    }

    public class ScaleMinorDivisions
    {
        public bool TickVisible { get; set; } = true;
    }

    /// <summary>Names the property of an object that a PropertyEditor edits.</summary>
    public class PropertyEditorSource
    {
        public PropertyEditorSource(object source, string propertyName) { Source = source; PropertyName = propertyName; }
        public object Source { get; private set; }
        public string PropertyName { get; private set; }
    }
}
