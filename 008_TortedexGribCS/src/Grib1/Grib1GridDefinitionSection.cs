using Tortedex.GribCS.Util;

namespace Tortedex.GribCS.Grib1
{
    /// <summary>
    /// GRIB1 section 2 for a regular latitude/longitude grid (data representation type 0).
    /// Coordinates and increments are in degrees.
    /// </summary>
    public class Grib1GridDefinitionSection
    {
        /// <summary>
        /// Reads the section from its octets (octet 1 at index 0).
        /// </summary>
        public Grib1GridDefinitionSection(byte[] s)
        {
            Type = s[5];
            if (Type != 0)
                throw new NotSupportedException("GRIB1 grid type " + Type + " is not supported");
            Nx = (int)GribNumbers.UInt(s, 6, 2);
            Ny = (int)GribNumbers.UInt(s, 8, 2);
            La1 = GribNumbers.SignedInt(s, 10, 3) / 1000.0;
            Lo1 = GribNumbers.SignedInt(s, 13, 3) / 1000.0;
            La2 = GribNumbers.SignedInt(s, 17, 3) / 1000.0;
            Lo2 = GribNumbers.SignedInt(s, 20, 3) / 1000.0;
            Dx = GribNumbers.UInt(s, 23, 2) / 1000.0;
            Dy = GribNumbers.UInt(s, 25, 2) / 1000.0;
        }

        public int Type { get; private set; }
        /// <summary>Points along a parallel.</summary>
        public int Nx { get; private set; }
        /// <summary>Points along a meridian.</summary>
        public int Ny { get; private set; }
        public double La1 { get; private set; }
        public double Lo1 { get; private set; }
        public double La2 { get; private set; }
        public double Lo2 { get; private set; }
        /// <summary>Increment along a parallel (i direction).</summary>
        public double Dx { get; private set; }
        /// <summary>Increment along a meridian (j direction).</summary>
        public double Dy { get; private set; }
    }
}
