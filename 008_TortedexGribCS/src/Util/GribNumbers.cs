using System;
using System.IO;

namespace Tortedex.GribCS.Util
{
    /// <summary>
    /// Reads the number formats of GRIB messages: big-endian unsigned and sign-magnitude
    /// integers, IBM (edition 1) and IEEE (edition 2) floats, and finds the start of a message.
    /// </summary>
    public static class GribNumbers
    {
        /// <summary>
        /// Reads exactly count bytes, or throws NoValidGribException when the stream ends first.
        /// </summary>
        public static byte[] ReadBytes(Stream stream, int count)
        {
            byte[] buffer = new byte[count];
            int done = 0;
            while (done < count)
            {
                int n = stream.Read(buffer, done, count - done);
                if (n <= 0)
                    throw new NoValidGribException("Unexpected end of GRIB data at " + stream.Position);
                done += n;
            }
            return buffer;
        }

        /// <summary>
        /// Big-endian unsigned integer of length octets, starting at offset (0-based).
        /// </summary>
        public static long UInt(byte[] b, int offset, int length)
        {
            long value = 0;
            for (int i = 0; i < length; i++)
                value = (value << 8) | b[offset + i];
            return value;
        }

        /// <summary>
        /// Integer whose leading bit is the sign and the other bits the magnitude, as GRIB writes
        /// negative numbers.
        /// </summary>
        public static long SignedInt(byte[] b, int offset, int length)
        {
            long value = UInt(b, offset, length);
            long sign = 1L << (length * 8 - 1);
            return ((value & sign) != 0) ? -(value & (sign - 1)) : value;
        }

        /// <summary>
        /// IBM single precision float: sign bit, 7-bit base-16 exponent excess 64, 24-bit fraction.
        /// </summary>
        public static double IbmFloat(byte[] b, int offset)
        {
            int sign = (b[offset] & 0x80) != 0 ? -1 : 1;
            int exponent = (b[offset] & 0x7f) - 64;
            long fraction = UInt(b, offset + 1, 3);
            return sign * fraction * Math.Pow(16, exponent - 6);
        }

        /// <summary>
        /// Big-endian IEEE 754 single precision float.
        /// </summary>
        public static float IeeeFloat(byte[] b, int offset)
        {
            byte[] le = { b[offset + 3], b[offset + 2], b[offset + 1], b[offset] };
            return BitConverter.ToSingle(le, 0);
        }

        /// <summary>
        /// Finds the next "GRIB" marker from the stream's position and leaves the stream on it.
        /// Without search the marker must stand at the position itself. Returns -1 at the end of
        /// the stream (or, without search, when the marker is not there).
        /// </summary>
        public static long FindMessage(Stream stream, bool search)
        {
            int matched = 0;
            long start = stream.Position;
            int c;
            while ((c = stream.ReadByte()) >= 0)
            {
                matched = (c == "GRIB"[matched]) ? matched + 1 : (c == 'G' ? 1 : 0);
                if (matched == 4)
                {
                    stream.Seek(-4, SeekOrigin.Current);
                    return stream.Position;
                }
                if (!search && stream.Position - start >= 4)
                    break;
            }
            return -1;
        }

        /// <summary>
        /// Seconds since 1970-01-01 UTC (time_t) of a UTC date and time.
        /// </summary>
        public static long ToTimeT(int year, int month, int day, int hour, int minute, int second)
        {
            DateTime utc = new DateTime(year, month, day, hour, minute, second, DateTimeKind.Utc);
            return (long)(utc - new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds;
        }
    }
}
