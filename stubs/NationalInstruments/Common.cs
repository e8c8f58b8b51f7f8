// Stand-in for the National Instruments Measurement Studio core types (namespace NationalInstruments):
// EnumObject (class-based enumerations written by name and parsed back) and DataConverter (DateTime <->
// Double, as seconds since 0001-01-01). Written from the callers in 002 and 006.
using System;
using System.Reflection;

namespace NationalInstruments
{
    /// <summary>Base of the class-based enumerations (LineStyle, PointStyle, FillStyle): each value is a
    /// singleton, compared by reference, whose ToString is its name.</summary>
    public abstract class EnumObject
    {
        private readonly string name;

        protected EnumObject(string name) { this.name = name; }

        public override string ToString() { return name; }

        /// <summary>Gives back the singleton of type t named s (a public static field or property), or the
        /// member of an ordinary enum.</summary>
        public static object Parse(Type t, string s)
        {
            if (t.IsEnum) return Enum.Parse(t, s);
            const BindingFlags flags = BindingFlags.Public | BindingFlags.Static | BindingFlags.IgnoreCase;
            PropertyInfo p = t.GetProperty(s.Trim(), flags);
            if (p != null && t.IsAssignableFrom(p.PropertyType)) return p.GetValue(null, null);
            FieldInfo f = t.GetField(s.Trim(), flags);
            if (f != null && t.IsAssignableFrom(f.FieldType)) return f.GetValue(null);
            throw new ArgumentException("'" + s + "' is not a value of " + t.Name + ".", "s");
        }
    }

    public static class DataConverter
    {
        /// <summary>Converts between DateTime and Double (seconds since 0001-01-01), else as Convert.ChangeType.</summary>
        public static object Convert(object value, Type conversionType)
        {
            if (value is DateTime && conversionType == typeof(double))
                return ((DateTime)value).Ticks / (double)TimeSpan.TicksPerSecond;
            if (conversionType == typeof(DateTime) && !(value is DateTime))
                return new DateTime((long)Math.Round(System.Convert.ToDouble(value) * TimeSpan.TicksPerSecond));
            return System.Convert.ChangeType(value, conversionType);
        }
    }
}

namespace NationalInstruments.Common
{
    // Imported by one file of 002, which uses nothing from it.
    internal static class NamespaceHolder { }
}
