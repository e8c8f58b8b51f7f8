using Tortedex.GribCS.Util;
using Tortedex.GribCS.Util.Enumeration;

namespace Tortedex.GribCS.Grib1
{
    /// <summary>
    /// GRIB1 section 1, the product definition: what the field is, at which level, for which
    /// reference and forecast time, and how it is scaled.
    /// </summary>
    public class Grib1ProductDefinitionSection
    {
        private readonly int _flags;

        /// <summary>
        /// Reads the section from its octets (octet 1 at index 0).
        /// </summary>
        public Grib1ProductDefinitionSection(byte[] s)
        {
            _flags = s[7];
            ParameterNumber = s[8];
            LevelType = s[9];
            // Level types that carry one value use both octets 11-12; the layer types give a top
            // and a bottom value of one octet each.
            if (LevelType == 100 || LevelType == 103 || LevelType == 105 || LevelType == 107 ||
                LevelType == 109 || LevelType == 111 || LevelType == 113 || LevelType == 115 ||
                LevelType == 117 || LevelType == 119 || LevelType == 125 || LevelType == 160)
            {
                LevelValue1 = (int)GribNumbers.UInt(s, 10, 2);
            }
            else
            {
                LevelValue1 = s[10];
            }
            int year = (s[24] - 1) * 100 + s[12];
            RefTimeT = GribNumbers.ToTimeT(year, s[13], s[14], s[15], s[16], 0);
            TimeUnit = s[17];
            P1 = s[18];
            P2 = s[19];
            TimeRange = s[20];
            int time;
            if (TimeRange == 10)
                time = P1 * 256 + P2;
            else if (TimeRange >= 2 && TimeRange <= 5)
                time = P2;
            else
                time = P1;
            ForecastTime = TimeUnitConverter.ToHours(TimeUnit, time);
            DecimalScale = (int)GribNumbers.SignedInt(s, 26, 2);
        }

        public int ParameterNumber { get; private set; }
        public int LevelType { get; private set; }
        public int LevelValue1 { get; private set; }
        /// <summary>Reference time in seconds since 1970-01-01 UTC.</summary>
        public long RefTimeT { get; private set; }
        public int TimeUnit { get; private set; }
        public int P1 { get; private set; }
        public int P2 { get; private set; }
        public int TimeRange { get; private set; }
        /// <summary>Valid time after the reference time, in hours.</summary>
        public int ForecastTime { get; private set; }
        public int DecimalScale { get; private set; }

        public bool gdsExists() { return (_flags & 0x80) != 0; }

        public bool bmsExists() { return (_flags & 0x40) != 0; }
    }
}
