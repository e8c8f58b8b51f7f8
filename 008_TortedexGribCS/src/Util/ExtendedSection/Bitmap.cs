namespace Tortedex.GribCS.Util.ExtendedSection
{
    /// <summary>
    /// The optional bitmap section of either edition: one bit per grid point, set where the point
    /// has a value in the data section.
    /// </summary>
    public class Bitmap
    {
        private readonly bool[] _present;

        /// <summary>
        /// Reads count bits from data, starting at byte offset start.
        /// </summary>
        public Bitmap(byte[] data, int start, int count)
        {
            _present = new bool[count];
            BitReader bits = new BitReader(data, start);
            for (int i = 0; i < count; i++)
                _present[i] = bits.Read(1) == 1;
        }

        /// <summary>
        /// Spreads the packed values over the grid points: points without a bit get NaN.
        /// </summary>
        public float[] Expand(float[] packed)
        {
            float[] values = new float[_present.Length];
            int next = 0;
            for (int i = 0; i < values.Length; i++)
                values[i] = _present[i] ? packed[next++] : float.NaN;
            return values;
        }
    }
}
