namespace Tortedex.GribCS.Util.Enumeration
{
    /// <summary>
    /// Units of forecast time, with the code both editions give them (GRIB1 code table 4, GRIB2
    /// code table 4.4).
    /// </summary>
    public enum TimeUnit
    {
        Minute = 0,
        Hour = 1,
        Day = 2,
        ThreeHours = 10,
        SixHours = 11,
        TwelveHours = 12,
        Second = 13,
        /// <summary>GRIB1 code 254 for seconds.</summary>
        Grib1Second = 254
    }

    /// <summary>
    /// Turns a forecast time in a given unit into whole hours, the unit the records report.
    /// </summary>
    public static class TimeUnitConverter
    {
        public static int ToHours(int unit, long value)
        {
            switch ((TimeUnit)unit)
            {
                case TimeUnit.Minute: return (int)(value / 60);
                case TimeUnit.Hour: return (int)value;
                case TimeUnit.Day: return (int)(value * 24);
                case TimeUnit.ThreeHours: return (int)(value * 3);
                case TimeUnit.SixHours: return (int)(value * 6);
                case TimeUnit.TwelveHours: return (int)(value * 12);
                case TimeUnit.Second:
                case TimeUnit.Grib1Second: return (int)(value / 3600);
                default: throw new NotSupportedException("Unsupported time unit " + unit);
            }
        }
    }
}
