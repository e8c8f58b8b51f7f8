using System;
using System.IO;
using Xunit;

namespace GribCsWrap.Tests
{
    public class GribFileTests
    {
        private static string Data(string name)
        {
            return Path.Combine(Path.GetDirectoryName(typeof(GribFileTests).Assembly.Location), "Data", name);
        }

        /// <summary>
        /// The U and V labels LoadGrib looks for come from the hidden string table, whose stand-in
        /// gives "s1", "s8", "s17", "s24": no record matches, so the load stops with the message of
        /// key 33 after the grid has been read (its west edge, 355, as -5), and GetWind has no slice
        /// to answer from.
        /// </summary>
        [Fact]
        public void LoadGribReadsTheGridAndStopsAtTheHiddenLabels()
        {
            GribFile grib = new GribFile();
            string err;

            Assert.False(grib.LoadGrib(Data("wind.grb2"), out err));
            Assert.Equal("s33", err);
            Assert.False(grib.GribLoaded);
            Assert.Equal(-5, grib.LongitudeWest, 3);
            Assert.Equal(-1, grib.LongitudeEast, 3);
            Assert.Equal(50, grib.LatitudeNorth, 3);
            Assert.Equal(47, grib.LatitudeSouth, 3);
            Assert.True(grib.IsInLatLonRange(48.5, 357));
            Assert.False(grib.IsInTimeRange(new DateTime(2024, 6, 1, 0, 0, 0, DateTimeKind.Utc)));
            Assert.Null(grib.GetWind(new DateTime(2024, 6, 1, 0, 0, 0, DateTimeKind.Utc), 50, -5));

            // A grid across the 180th meridian, whose west edge (178) lies above its east edge (-178).
            Assert.False(grib.LoadGrib(Data("seam.grb2"), out err));
            Assert.True(grib.IsInLatLonRange(48.5, 180));
            Assert.True(grib.IsInLatLonRange(48.5, -179));
            Assert.False(grib.IsInLatLonRange(48.5, 0));
        }

        /// <summary>
        /// GetWind weighs the four grid points by distance; a point on a grid line gives spans of
        /// zero, and directions meet across north.
        /// </summary>
        [Fact]
        public void InterpolationCopesWithGridLinesAndNorth()
        {
            // On a grid line in both directions: the corner's own value, not NaN.
            Assert.Equal(7, Interpolation.BilinearInterpolate(0, 0, 0, 0, 0, 0, 7, 8, 9, 10, true));
            // Halfway between rows on a column line.
            Assert.Equal(7.5, Interpolation.BilinearInterpolate(5, 0, 10, 0, 0, 0, 7, 8, 9, 10, true));
            Assert.Equal(8.5, Interpolation.BilinearInterpolate(5, 0, 10, 5, 0, 10, 7, 8, 9, 10, true));
            // Directions take the shorter way round and stay in [0, 360).
            Assert.Equal(0, Interpolation.LinearInterpolateAngle(5, 0, 10, 350, 10, true), 6);
            Assert.Equal(355, Interpolation.BilinearInterpolateAngle(5, 0, 10, 0, 0, 0, 350, 0, 0, 0, true), 6);
            // No extrapolation.
            Assert.Equal(8, Interpolation.LinearInterpolate(20, 0, 10, 7, 8, true));
        }
    }
}
