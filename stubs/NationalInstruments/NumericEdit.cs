// Stand-in for the National Instruments Measurement Studio NumericEdit control and PropertyEditor
// (namespace NationalInstruments.UI.WindowsForms): a text box holding a Double within a Range, raising
// AfterChangeValue (Action.SetProperty when set from code); a property grid dialog for one object.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

namespace NationalInstruments.UI
{
    /// <summary>
    /// A text box holding one Double that is clamped to Range and shown through FormatMode. The
    /// value changes when code sets Value, or when Enter or leaving the box parses the text. An
    /// unparsable entry just restores the shown value. AfterChangeValue fires only when the clamped
    /// value differs from the old one. PropertyEditor does nothing without a source object.
    /// </summary>
    public class AfterChangeNumericValueEventArgs : ActionEventArgs
    {
        public AfterChangeNumericValueEventArgs(Action action) : base(action) { }
    }

    public delegate void AfterChangeNumericValueEventHandler(object sender, AfterChangeNumericValueEventArgs e);
}

namespace NationalInstruments.UI.WindowsForms
{
    public class NumericEdit : TextBox, ISupportInitialize
    {
        private double value;
        private NumericFormatMode formatMode = NumericFormatMode.CreateSimpleDoubleMode(2);

        public event AfterChangeNumericValueEventHandler AfterChangeValue;

        public NumericEdit()
        {
            Range = new Range(double.MinValue, double.MaxValue);
            ShowValue();
        }

        public Range Range { get; set; }

        public NumericFormatMode FormatMode
        {
            get { return formatMode; }
            set { formatMode = value ?? NumericFormatMode.CreateSimpleDoubleMode(2); ShowValue(); }
        }

        public double Value
        {
            get { return value; }
            set { Change(value, Action.SetProperty); }
        }

        public void BeginInit() { }
        public void EndInit() { ShowValue(); }

        private void Change(double v, Action action)
        {
            v = Math.Max(Range.Minimum, Math.Min(Range.Maximum, v));
            double old = value;
            value = v;
            ShowValue();
            if (old != v)
            {
                AfterChangeNumericValueEventHandler h = AfterChangeValue;
                if (h != null) h(this, new AfterChangeNumericValueEventArgs(action));
            }
        }

        private void ShowValue() { Text = formatMode.Format(value); }

        private void Commit()
        {
            double v;
            if (double.TryParse(Text, NumberStyles.Float, CultureInfo.CurrentCulture, out v)) Change(v, Action.Undefined);
            else ShowValue();
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Enter) Commit();
        }

        protected override void OnLeave(EventArgs e)
        {
            Commit();
            base.OnLeave(e);
        }
    }

    /// <summary>Shows a modal property grid on the source object.</summary>
    public class PropertyEditor : Control
    {
        public PropertyEditorSource Source { get; set; }

        public void EditValue()
        {
            if (Source == null || Source.Source == null) return;
            using (var f = new Form { Text = Source.PropertyName, Width = 400, Height = 500, StartPosition = FormStartPosition.CenterParent })
            {
                f.Controls.Add(new PropertyGrid { Dock = DockStyle.Fill, SelectedObject = Source.Source });
                f.ShowDialog();
            }
        }
    }
}
