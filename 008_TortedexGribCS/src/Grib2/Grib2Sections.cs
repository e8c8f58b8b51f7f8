using Tortedex.GribCS.Util;
using Tortedex.GribCS.Util.Enumeration;

namespace Tortedex.GribCS.Grib2
{
    /// <summary>
    /// GRIB2 section 0: discipline, edition and total length of the message.
    /// </summary>
    public class Grib2IndicatorSection
    {
        public Grib2IndicatorSection(byte[] s)
        {
            Discipline = s[6];
            Edition = s[7];
            TotalLength = GribNumbers.UInt(s, 8, 8);
        }

        public int Discipline { get; private set; }
        public int Edition { get; private set; }
        public long TotalLength { get; private set; }
    }

    /// <summary>
    /// GRIB2 section 1: the reference time.
    /// </summary>
    public class Grib2IdentificationSection
    {
        public Grib2IdentificationSection(byte[] s)
        {
            RefTimeT = GribNumbers.ToTimeT((int)GribNumbers.UInt(s, 12, 2), s[14], s[15], s[16], s[17], s[18]);
        }

        /// <summary>Reference time in seconds since 1970-01-01 UTC.</summary>
        public long RefTimeT { get; private set; }
    }

    /// <summary>
    /// GRIB2 section 3 with template 3.0, a regular latitude/longitude grid. Coordinates and
    /// increments are in degrees.
    /// </summary>
    public class Grib2GridDefinitionSection
    {
        public Grib2GridDefinitionSection(byte[] s)
        {
            Template = (int)GribNumbers.UInt(s, 12, 2);
            if (Template != 0)
                throw new NotSupportedException("GRIB2 grid template 3." + Template + " is not supported");
            Nx = (int)GribNumbers.UInt(s, 30, 4);
            Ny = (int)GribNumbers.UInt(s, 34, 4);
            long basicAngle = GribNumbers.UInt(s, 38, 4);
            long subdivisions = GribNumbers.UInt(s, 42, 4);
            // Angles are in millionths of a degree unless the section sets its own unit.
            double unit = (basicAngle == 0 || basicAngle == 0xFFFFFFFF || subdivisions == 0 || subdivisions == 0xFFFFFFFF)
                ? 1e-6 : (double)basicAngle / subdivisions;
            La1 = (float)(GribNumbers.SignedInt(s, 46, 4) * unit);
            Lo1 = (float)(GribNumbers.SignedInt(s, 50, 4) * unit);
            La2 = (float)(GribNumbers.SignedInt(s, 55, 4) * unit);
            Lo2 = (float)(GribNumbers.SignedInt(s, 59, 4) * unit);
            Dx = (float)(GribNumbers.UInt(s, 63, 4) * unit);
            Dy = (float)(GribNumbers.UInt(s, 67, 4) * unit);
        }

        public int Template { get; private set; }
        /// <summary>Points along a parallel.</summary>
        public int Nx { get; private set; }
        /// <summary>Points along a meridian.</summary>
        public int Ny { get; private set; }
        public float La1 { get; private set; }
        public float Lo1 { get; private set; }
        public float La2 { get; private set; }
        public float Lo2 { get; private set; }
        /// <summary>Increment along a parallel (i direction).</summary>
        public float Dx { get; private set; }
        /// <summary>Increment along a meridian (j direction).</summary>
        public float Dy { get; private set; }
    }

    /// <summary>
    /// GRIB2 section 4, read with the layout of the templates 4.0 to 4.15 (parameter, time,
    /// surfaces).
    /// </summary>
    public class Grib2ProductDefinitionSection
    {
        public Grib2ProductDefinitionSection(byte[] s)
        {
            Template = (int)GribNumbers.UInt(s, 7, 2);
            ParameterCategory = s[9];
            ParameterNumber = s[10];
            TimeUnit = s[17];
            ForecastTime = TimeUnitConverter.ToHours(TimeUnit, GribNumbers.UInt(s, 18, 4));
            ValueFirstFixedSurface = SurfaceValue(s, 23);
        }

        /// <summary>
        /// A surface value is a scale factor octet and a scaled value: value / 10^factor.
        /// </summary>
        private static float SurfaceValue(byte[] s, int offset)
        {
            return (float)(GribNumbers.SignedInt(s, offset + 1, 4) / System.Math.Pow(10, GribNumbers.SignedInt(s, offset, 1)));
        }

        public int Template { get; private set; }
        public int ParameterCategory { get; private set; }
        public int ParameterNumber { get; private set; }
        public int TimeUnit { get; private set; }
        /// <summary>Forecast time after the reference time, in hours.</summary>
        public int ForecastTime { get; private set; }
        public float ValueFirstFixedSurface { get; private set; }
    }

    /// <summary>
    /// GRIB2 section 5 for the templates 5.0 (simple packing), 5.2 and 5.3 (complex packing,
    /// 5.3 with spatial differencing) and 5.40 (JPEG 2000).
    /// </summary>
    public class Grib2DataRepresentationSection
    {
        public Grib2DataRepresentationSection(byte[] s)
        {
            DataPoints = (int)GribNumbers.UInt(s, 5, 4);
            Template = (int)GribNumbers.UInt(s, 9, 2);
            if (Template != 0 && Template != 2 && Template != 3 && Template != 40)
                throw new NotSupportedException("GRIB2 data template 5." + Template + " is not supported");
            ReferenceValue = GribNumbers.IeeeFloat(s, 11);
            BinaryScale = (int)GribNumbers.SignedInt(s, 15, 2);
            DecimalScale = (int)GribNumbers.SignedInt(s, 17, 2);
            NumberOfBits = s[19];
            if (Template == 2 || Template == 3)
            {
                MissingValueManagement = s[22];
                NumberOfGroups = (int)GribNumbers.UInt(s, 31, 4);
                GroupWidthReference = s[35];
                GroupWidthBits = s[36];
                GroupLengthReference = (int)GribNumbers.UInt(s, 37, 4);
                GroupLengthIncrement = s[41];
                LastGroupLength = (int)GribNumbers.UInt(s, 42, 4);
                GroupLengthBits = s[46];
            }
            if (Template == 3)
            {
                SpatialDifferencingOrder = s[47];
                DescriptorOctets = s[48];
            }
        }

        /// <summary>Number of values packed in section 7 (grid points with a bitmap bit).</summary>
        public int DataPoints { get; private set; }
        public int Template { get; private set; }
        public float ReferenceValue { get; private set; }
        public int BinaryScale { get; private set; }
        public int DecimalScale { get; private set; }
        public int NumberOfBits { get; private set; }
        public int MissingValueManagement { get; private set; }
        public int NumberOfGroups { get; private set; }
        public int GroupWidthReference { get; private set; }
        public int GroupWidthBits { get; private set; }
        public int GroupLengthReference { get; private set; }
        public int GroupLengthIncrement { get; private set; }
        public int LastGroupLength { get; private set; }
        public int GroupLengthBits { get; private set; }
        public int SpatialDifferencingOrder { get; private set; }
        public int DescriptorOctets { get; private set; }
    }
}
