namespace Tortedex.GribCS.Util
{
    /// <summary>
    /// Reads unsigned integers of any width up to 32 bits from a byte array, most significant bit
    /// first, as GRIB packs its data values.
    /// </summary>
    public class BitReader
    {
        private readonly byte[] _data;
        private long _bitPos;

        /// <summary>
        /// Starts reading at byte offset start of data.
        /// </summary>
        public BitReader(byte[] data, int start)
        {
            _data = data;
            _bitPos = (long)start * 8;
        }

        /// <summary>
        /// Reads the next value of nbits bits; zero bits read as 0.
        /// </summary>
        public long Read(int nbits)
        {
            long value = 0;
            for (int i = 0; i < nbits; i++)
            {
                int bit = (_data[_bitPos >> 3] >> (7 - (int)(_bitPos & 7))) & 1;
                value = (value << 1) | (long)bit;
                _bitPos++;
            }
            return value;
        }

        /// <summary>
        /// Moves on to the next whole octet, as GRIB2 complex packing does between its lists.
        /// </summary>
        public void AlignToByte()
        {
            _bitPos = (_bitPos + 7) & ~7L;
        }
    }
}
