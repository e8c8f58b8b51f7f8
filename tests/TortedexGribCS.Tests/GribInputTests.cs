/*
 * Runs xUnit tests that open the GRIB1 and GRIB2 files in Data through GribInput and check grid
 * geometry, run time, per-record metadata and decoded values. The files cover simple, JPEG 2000,
 * bitmap and complex packing, and one test checks that a file holding no GRIB message is refused.
 * Each test opens its own GribInput through Open and reads records by index.
 */
using System;
using System.IO;
using System.Linq;
using Tortedex.GribCS;
using Xunit;

namespace TortedexGribCS.Tests
{
    /// <summary>
    /// Reads the files of Data/ (see make.sh and complex.c there) through GribInput, as GribFile does.
    /// </summary>
    public class GribInputTests
    {
        /// <summary>
        /// Expected both as GribInput.Runtime and as every record's RefTime.
        /// </summary>
        private const long RunTime = 1717200000; // 2024-06-01 00:00 UTC

        private static string Data(string name)
        {
            // Resolved from the test assembly's directory, so the Data files must be copied next
            // to the built tests.
            return Path.Combine(Path.GetDirectoryName(typeof(GribInputTests).Assembly.Location), "Data", name);
        }

        private static GribInput Open(string name)
        {
            // The constructor gets the path as well as the stream, and the stream is disposed as
            // soon as the constructor returns.
            using (FileStream fs = new FileStream(Data(name), FileMode.Open, FileAccess.Read))
                return new GribInput(fs, Data(name));
        }

        // f(i, j) of complex.c: i the column from the west, j the row from the north.
        private static double F(int i, int j)
        {
            // The modulo term is an int from 0 to 9, so it adds 0 to 2.25. For example, F(4, 3) =
            // 10 sin 1 + 5 cos 1 + (67 % 10) / 4.0 ≈ 8.415 + 2.702 + 1.75 = 12.867.
            return 10 * Math.Sin(i / 4.0) + 5 * Math.Cos(j / 3.0) + ((7 * i + 13 * j) % 10) / 4.0;
        }

        /// <summary>
        /// The same wind data is stored as GRIB2 and as GRIB1, with longitudes 355..359 in one and
        /// -5..-1 in the other, and -1 is expected as the discipline of the GRIB1 file.
        /// </summary>
        [Theory]
        [InlineData("wind.grb2", 355, 359, 0)]
        [InlineData("wind.grb", -5, -1, -1)]
        public void WindFileGivesGridTimesAndValues(string file, double west, double east, int discipline)
        {
            GribInput grib = Open(file);

            Assert.Equal(4, grib.RecordCount);
            Assert.Equal(5, grib.DataMatrixXSize);
            Assert.Equal(4, grib.DataMatrixYSize);
            Assert.Equal(50, grib.North, 3);
            Assert.Equal(47, grib.South, 3);
            Assert.Equal(west, grib.West, 3);
            Assert.Equal(east, grib.East, 3);
            Assert.Equal(1, grib.LatitudeResolution, 3);
            Assert.Equal(1, grib.LongitudeResolution, 3);
            Assert.Equal(RunTime, grib.Runtime);

            // Records come as U then V at hour 0, then U then V at hour 3.
            string[] labels = { "UGRD", "VGRD", "UGRD", "VGRD" };
            int[] hours = { 0, 0, 3, 3 };
            for (int i = 0; i < 4; i++)
            {
                GribRecord record = grib.GetRecord(i);
                Assert.Equal(labels[i], record.getBandTypeLabel());
                Assert.Equal(hours[i], record.ForecastTime);
                Assert.Equal(10, record.FirstFixedSurfaceValue);
                Assert.Equal(RunTime, record.RefTime);
                Assert.Equal(discipline, record.Discipline);
            }
            // The 5 by 4 grid gives 20 values, expected in this order.
            Assert.Equal(Enumerable.Range(1, 20).Select(x => (float)x), grib.GetRecord(0).getValues());
            Assert.Equal(Enumerable.Range(1, 20).Select(x => (float)-x), grib.GetRecord(1).getValues());
            Assert.Equal(Enumerable.Repeat(2f, 20), grib.GetRecord(2).getValues());
            // A new float array is all zeros, so the last record is a constant zero field.
            Assert.Equal(new float[20], grib.GetRecord(3).getValues());
        }

        [Fact]
        public void Jpeg2000FieldDecodes()
        {
            float[] values = Open("jpeg.grb2").GetRecord(0).getValues();

            Assert.Equal(Enumerable.Range(1, 20).Select(x => (float)x), values);
        }

        [Theory]
        [InlineData("bitmap.grb2")]
        [InlineData("bitmap.grb")]
        public void BitmapLeavesMissingPointNaN(string file)
        {
            float[] values = Open(file).GetRecord(0).getValues();

            Assert.Equal(20, values.Length);
            for (int i = 0; i < 20; i++)
            {
                // With rows of five, index 7 is column 2 of row 1.
                if (i == 7) Assert.True(float.IsNaN(values[i]));
                else Assert.Equal(i + 1, values[i], 3);
            }
        }

        [Fact]
        public void ComplexPackingAndSharedBitmapsDecode()
        {
            GribInput grib = Open("complex.grb2");

            Assert.Equal(5, grib.RecordCount);
            Assert.Equal(30, grib.DataMatrixXSize);
            Assert.Equal(20, grib.DataMatrixYSize);
            Assert.Equal(330, grib.West, 3);
            Assert.Equal(50.5, grib.South, 3);
            Assert.Equal(0.5, grib.LatitudeResolution, 3);
            Assert.Equal(1, grib.LongitudeResolution, 3);
            for (int r = 0; r < 5; r++)
            {
                GribRecord record = grib.GetRecord(r);
                Assert.Equal(6, record.ForecastTime);
                float[] values = record.getValues();
                Assert.Equal(600, values.Length);
                for (int j = 0; j < 20; j++)
                    for (int i = 0; i < 30; i++)
                    {
                        // Record 3 (index 2) marks missing points in its packing; 4 and 5 share a bitmap.
                        bool missing = (r == 2 && (i + j) % 37 == 0) || (r >= 3 && (i + 2 * j) % 11 == 0);
                        // Values are stored row by row from the north, so (i, j) = (3, 2) is index
                        // 63.
                        float v = values[j * 30 + i];
                        if (missing) Assert.True(float.IsNaN(v), "record " + r + " point " + i + "," + j);
                        else Assert.True(Math.Abs(v - F(i, j)) < 0.01, "record " + r + " point " + i + "," + j + ": " + v);
                    }
            }
        }

        [Fact]
        public void FileWithoutGribMessageIsRefused()
        {
            // A throwaway file of plain text with no GRIB message in it.
            string path = Path.GetTempFileName();
            try
            {
                File.WriteAllText(path, "no weather here");
                using (FileStream fs = new FileStream(path, FileMode.Open, FileAccess.Read))
                    Assert.Throws<NoValidGribException>(() => new GribInput(fs, path));
            }
            finally
            {
                // Runs whether or not the assertion passed, after the using block has closed the
                // stream.
                File.Delete(path);
            }
        }
    }
}
