using System;
using System.IO;
using Tortedex.GribCS.Util;
using Tortedex.GribCS.Util.ExtendedSection;

namespace Tortedex.GribCS.Grib2
{
    /// <summary>
    /// Decodes the values of one GRIB2 field: simple packing, complex packing (with or without
    /// spatial differencing) and JPEG 2000, with or without a bitmap. Values come in the order of
    /// the grid's scanning mode; missing points are NaN.
    /// </summary>
    public class Grib2Data
    {
        private readonly Stream _stream;

        public Grib2Data(Stream stream)
        {
            _stream = stream;
        }

        /// <summary>
        /// Reads the sections from the field's grid definition on, up to the data section that
        /// follows its product definition, and decodes that data section.
        /// </summary>
        public float[] getData(long gdsOffset, long pdsOffset)
        {
            _stream.Seek(gdsOffset, SeekOrigin.Begin);
            int points = 0;
            bool found = false;
            Grib2DataRepresentationSection drs = null;
            Bitmap bitmap = null, lastBitmap = null;
            while (true)
            {
                long offset = _stream.Position;
                byte[] head = GribNumbers.ReadBytes(_stream, 5);
                if (head[0] == '7' && head[1] == '7' && head[2] == '7' && head[3] == '7')
                    throw new GribDataException("No data section after the product definition at " + pdsOffset);
                int length = (int)GribNumbers.UInt(head, 0, 4);
                byte[] s = new byte[length];
                head.CopyTo(s, 0);
                GribNumbers.ReadBytes(_stream, length - 5).CopyTo(s, 5);
                switch (s[4])
                {
                    case 3:
                        points = (int)GribNumbers.UInt(s, 6, 4);
                        break;
                    case 4:
                        found = offset == pdsOffset;
                        break;
                    case 5:
                        drs = new Grib2DataRepresentationSection(s);
                        break;
                    case 6:
                        // 0: a bitmap follows; 254: the last bitmap of the message applies; 255: none.
                        if (s[5] == 0)
                            bitmap = lastBitmap = new Bitmap(s, 6, points);
                        else
                            bitmap = (s[5] == 254) ? lastBitmap : null;
                        break;
                    case 7:
                        if (found)
                        {
                            float[] values = Unpack(drs, s);
                            return bitmap != null ? bitmap.Expand(values) : values;
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Turns the packed integers of the data section s into values, (R + X·2^E) / 10^D.
        /// </summary>
        private static float[] Unpack(Grib2DataRepresentationSection drs, byte[] s)
        {
            long[] packed;
            bool[] missing = null;
            if (drs.NumberOfBits == 0)
                packed = new long[drs.DataPoints];
            else if (drs.Template == 0)
            {
                packed = new long[drs.DataPoints];
                BitReader reader = new BitReader(s, 5);
                for (int i = 0; i < packed.Length; i++)
                    packed[i] = reader.Read(drs.NumberOfBits);
            }
            else if (drs.Template == 40)
            {
                byte[] codestream = new byte[s.Length - 5];
                Array.Copy(s, 5, codestream, 0, codestream.Length);
                int[] decoded = new Jpeg2000Decoder().Decode(codestream, drs.DataPoints);
                if (decoded == null)
                    throw new GribDataException("JPEG 2000 decoding failed");
                packed = Array.ConvertAll(decoded, x => (long)x);
            }
            else
            {
                missing = new bool[drs.DataPoints];
                packed = UnpackComplex(drs, s, missing);
            }

            double scale = Math.Pow(2, drs.BinaryScale);
            double divisor = Math.Pow(10, drs.DecimalScale);
            float[] values = new float[packed.Length];
            for (int i = 0; i < values.Length; i++)
                values[i] = (missing != null && missing[i]) ? float.NaN : (float)((drs.ReferenceValue + packed[i] * scale) / divisor);
            return values;
        }

        /// <summary>
        /// Complex packing (5.2) and complex packing with spatial differencing (5.3): groups of
        /// values, each with its reference, bit width and length, then (5.3) the differences
        /// undone. Missing values, when the section manages them, are marked in missing.
        /// </summary>
        private static long[] UnpackComplex(Grib2DataRepresentationSection drs, byte[] s, bool[] missing)
        {
            BitReader reader = new BitReader(s, 5);
            int order = drs.Template == 3 ? drs.SpatialDifferencingOrder : 0;
            long[] first = new long[order];
            long minimum = 0;
            if (order > 0)
            {
                int bits = drs.DescriptorOctets * 8;
                for (int i = 0; i < order; i++)
                    first[i] = SignMagnitude(reader.Read(bits), bits);
                minimum = SignMagnitude(reader.Read(bits), bits);
            }

            int groups = drs.NumberOfGroups;
            long[] references = new long[groups];
            for (int g = 0; g < groups; g++)
                references[g] = reader.Read(drs.NumberOfBits);
            reader.AlignToByte();
            int[] widths = new int[groups];
            for (int g = 0; g < groups; g++)
                widths[g] = drs.GroupWidthReference + (int)reader.Read(drs.GroupWidthBits);
            reader.AlignToByte();
            int[] lengths = new int[groups];
            for (int g = 0; g < groups; g++)
                lengths[g] = drs.GroupLengthReference + (int)reader.Read(drs.GroupLengthBits) * drs.GroupLengthIncrement;
            if (groups > 0)
                lengths[groups - 1] = drs.LastGroupLength;
            reader.AlignToByte();

            long[] packed = new long[drs.DataPoints];
            int n = 0;
            int management = drs.MissingValueManagement;
            for (int g = 0; g < groups; g++)
            {
                int width = widths[g];
                // A value of all ones (and, with secondary missing values, all ones less one)
                // marks a missing point; a group of width 0 uses its reference for that test.
                long bitsOfTest = width == 0 ? drs.NumberOfBits : width;
                long primary = (1L << (int)bitsOfTest) - 1;
                for (int k = 0; k < lengths[g] && n < packed.Length; k++, n++)
                {
                    long x = width == 0 ? 0 : reader.Read(width);
                    long raw = width == 0 ? references[g] : x;
                    if (management >= 1 && raw == primary || management == 2 && raw == primary - 1)
                        missing[n] = true;
                    else
                        packed[n] = references[g] + x;
                }
            }

            if (order > 0)
            {
                // Differences are undone over the points that have a value, in their order.
                int seen = 0;
                long previous = 0, beforePrevious = 0;
                for (int i = 0; i < n; i++)
                {
                    if (missing[i]) continue;
                    long v;
                    if (seen < order)
                        v = first[seen];
                    else if (order == 1)
                        v = packed[i] + minimum + previous;
                    else
                        v = packed[i] + minimum + 2 * previous - beforePrevious;
                    packed[i] = v;
                    beforePrevious = previous;
                    previous = v;
                    seen++;
                }
            }
            return packed;
        }

        /// <summary>
        /// Reads a sign-magnitude integer of the given bit count.
        /// </summary>
        private static long SignMagnitude(long value, int bits)
        {
            long sign = 1L << (bits - 1);
            return (value & sign) != 0 ? -(value & (sign - 1)) : value;
        }
    }
}
