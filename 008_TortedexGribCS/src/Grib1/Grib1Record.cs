namespace Tortedex.GribCS.Grib1
{
    /// <summary>
    /// One GRIB1 message as the scan found it.
    /// </summary>
    public interface IGrib1Record
    {
        Grib1ProductDefinitionSection PDS { get; }
        Grib1GridDefinitionSection GDS { get; }
        /// <summary>Offset of the message in the file; Grib1Data reads its values from there.</summary>
        long DataOffset { get; }
    }

    /// <summary>
    /// The record Grib1Input builds for each message.
    /// </summary>
    public class Grib1Record : IGrib1Record
    {
        public Grib1Record(Grib1ProductDefinitionSection pds, Grib1GridDefinitionSection gds, long dataOffset)
        {
            PDS = pds;
            GDS = gds;
            DataOffset = dataOffset;
        }

        public Grib1ProductDefinitionSection PDS { get; private set; }
        public Grib1GridDefinitionSection GDS { get; private set; }
        public long DataOffset { get; private set; }
    }
}
