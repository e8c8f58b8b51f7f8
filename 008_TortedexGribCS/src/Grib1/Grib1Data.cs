using System;
using System.IO;
using Tortedex.GribCS.Util;
using Tortedex.GribCS.Util.ExtendedSection;

namespace Tortedex.GribCS.Grib1
{
    /// <summary>
    /// Decodes the values of one GRIB1 message: grid-point data with simple packing, with or
    /// without a bitmap. Values come in the order of the grid's scanning mode.
    /// </summary>
    public class Grib1Data
    {
        private readonly Stream _stream;

        public Grib1Data(Stream stream)
        {
            _stream = stream;
        }

        /// <summary>
        /// Reads the message at offset and returns its values, (R + X·2^E) / 10^D, with NaN where
        /// the bitmap has no point.
        /// </summary>
        public float[] getData(long offset, int decimalScale, bool bmsExists)
        {
            _stream.Seek(offset, SeekOrigin.Begin);
            byte[] indicator = GribNumbers.ReadBytes(_stream, 8);
            byte[] message = new byte[GribNumbers.UInt(indicator, 4, 3)];
            indicator.CopyTo(message, 0);
            GribNumbers.ReadBytes(_stream, message.Length - 8).CopyTo(message, 8);

            int pos = 8;
            bool gdsExists = (message[pos + 7] & 0x80) != 0;
            pos += (int)GribNumbers.UInt(message, pos, 3);
            int points = -1;
            if (gdsExists)
            {
                points = (int)(GribNumbers.UInt(message, pos + 6, 2) * GribNumbers.UInt(message, pos + 8, 2));
                pos += (int)GribNumbers.UInt(message, pos, 3);
            }
            Bitmap bitmap = null;
            if (bmsExists)
            {
                int bmsLength = (int)GribNumbers.UInt(message, pos, 3);
                if (GribNumbers.UInt(message, pos + 4, 2) != 0)
                    throw new NotSupportedException("GRIB1 predefined bitmaps are not supported");
                int bits = (bmsLength - 6) * 8 - message[pos + 3];
                if (points < 0) points = bits;
                bitmap = new Bitmap(message, pos + 6, points);
                pos += bmsLength;
            }

            // Binary data section
            int bdsLength = (int)GribNumbers.UInt(message, pos, 3);
            int flags = message[pos + 3] >> 4;
            int unusedBits = message[pos + 3] & 0x0f;
            if ((flags & 0xc) != 0)
                throw new NotSupportedException("Only GRIB1 grid-point data with simple packing is supported");
            int binaryScale = (int)GribNumbers.SignedInt(message, pos + 4, 2);
            double reference = GribNumbers.IbmFloat(message, pos + 6);
            int nbits = message[pos + 10];

            // Without a bitmap the grid gives the count; with one, the section's length does
            // (a constant field packs no bits, so there the grid size serves).
            int count;
            if (nbits == 0 || (bitmap == null && points >= 0))
            {
                if (points < 0)
                    throw new GribDataException("Constant GRIB1 field without grid definition");
                count = points;
            }
            else
                count = ((bdsLength - 11) * 8 - unusedBits) / nbits;

            double scale = Math.Pow(2, binaryScale);
            double divisor = Math.Pow(10, decimalScale);
            float[] packed = new float[count];
            BitReader reader = new BitReader(message, pos + 11);
            for (int i = 0; i < count; i++)
                packed[i] = (float)((reference + reader.Read(nbits) * scale) / divisor);
            return bitmap != null ? bitmap.Expand(packed) : packed;
        }
    }
}
