namespace Tortedex.GribCS.Grib2
{
    /// <summary>
    /// One GRIB2 field (one data section) as the scan found it, with the sections that apply to
    /// it.
    /// </summary>
    public interface IGrib2Record
    {
        Grib2IndicatorSection Is { get; }
        Grib2IdentificationSection ID { get; }
        Grib2GridDefinitionSection GDS { get; }
        Grib2ProductDefinitionSection PDS { get; }
        Grib2DataRepresentationSection DRS { get; }
        /// <summary>Offset of the field's grid definition section in the file.</summary>
        long getGdsOffset();
        /// <summary>Offset of the field's product definition section in the file.</summary>
        long getPdsOffset();
    }

    /// <summary>
    /// The record Grib2Input builds for each field.
    /// </summary>
    public class Grib2Record : IGrib2Record
    {
        private readonly long _gdsOffset;
        private readonly long _pdsOffset;

        public Grib2Record(Grib2IndicatorSection indicator, Grib2IdentificationSection id, Grib2GridDefinitionSection gds,
            Grib2ProductDefinitionSection pds, Grib2DataRepresentationSection drs, long gdsOffset, long pdsOffset)
        {
            Is = indicator;
            ID = id;
            GDS = gds;
            PDS = pds;
            DRS = drs;
            _gdsOffset = gdsOffset;
            _pdsOffset = pdsOffset;
        }

        public Grib2IndicatorSection Is { get; private set; }
        public Grib2IdentificationSection ID { get; private set; }
        public Grib2GridDefinitionSection GDS { get; private set; }
        public Grib2ProductDefinitionSection PDS { get; private set; }
        public Grib2DataRepresentationSection DRS { get; private set; }
        public long getGdsOffset() { return _gdsOffset; }
        public long getPdsOffset() { return _pdsOffset; }
    }
}
