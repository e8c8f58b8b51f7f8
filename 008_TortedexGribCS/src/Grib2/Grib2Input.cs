using System.Collections.Generic;
using System.IO;
using Tortedex.GribCS.Util;

namespace Tortedex.GribCS.Grib2
{
    /// <summary>
    /// Scans a stream of GRIB2 messages and keeps one record per field. A message may repeat its
    /// sections 2 to 7 (or 3 to 7, or 4 to 7): each data section makes a record with the sections
    /// last read before it.
    /// </summary>
    public class Grib2Input
    {
        private readonly Stream _stream;
        private readonly List<IGrib2Record> _records = new List<IGrib2Record>();

        public Grib2Input(Stream stream)
        {
            _stream = stream;
        }

        public int RecordsCount { get { return _records.Count; } }

        public IGrib2Record GetRecord(int i)
        {
            return _records[i];
        }

        /// <summary>
        /// Reads the messages from the stream's position on. Each message is looked for from the end
        /// of the previous one, skipping what lies between, unless noSearch asks that it start right
        /// there. firstOnly stops after the first message. A message of another edition (a GRIB1
        /// file) throws NotSupportedException; a stream without any message throws
        /// NoValidGribException.
        /// </summary>
        public void Scan(bool firstOnly, bool noSearch)
        {
            long start;
            while ((start = GribNumbers.FindMessage(_stream, !noSearch)) >= 0)
            {
                byte[] s0 = GribNumbers.ReadBytes(_stream, 16);
                Grib2IndicatorSection indicator = new Grib2IndicatorSection(s0);
                if (indicator.Edition != 2)
                    throw new NotSupportedException("GRIB edition " + indicator.Edition + " is not GRIB2");
                long end = start + indicator.TotalLength;

                Grib2IdentificationSection id = null;
                Grib2GridDefinitionSection gds = null;
                Grib2ProductDefinitionSection pds = null;
                Grib2DataRepresentationSection drs = null;
                long gdsOffset = -1, pdsOffset = -1;
                while (_stream.Position < end - 4)
                {
                    long offset = _stream.Position;
                    byte[] head = GribNumbers.ReadBytes(_stream, 5);
                    int length = (int)GribNumbers.UInt(head, 0, 4);
                    switch (head[4])
                    {
                        case 1:
                            id = new Grib2IdentificationSection(ReadBody(head, length));
                            break;
                        case 3:
                            gdsOffset = offset;
                            gds = new Grib2GridDefinitionSection(ReadBody(head, length));
                            break;
                        case 4:
                            pdsOffset = offset;
                            pds = new Grib2ProductDefinitionSection(ReadBody(head, length));
                            break;
                        case 5:
                            drs = new Grib2DataRepresentationSection(ReadBody(head, length));
                            break;
                        case 7:
                            _records.Add(new Grib2Record(indicator, id, gds, pds, drs, gdsOffset, pdsOffset));
                            _stream.Seek(offset + length, SeekOrigin.Begin);
                            break;
                        default:
                            _stream.Seek(offset + length, SeekOrigin.Begin);
                            break;
                    }
                }
                _stream.Seek(end, SeekOrigin.Begin);
                if (firstOnly) break;
            }
            if (_records.Count == 0)
                throw new NoValidGribException("No GRIB2 message found");
        }

        /// <summary>
        /// Reads the rest of a section whose first five octets are head.
        /// </summary>
        private byte[] ReadBody(byte[] head, int length)
        {
            byte[] section = new byte[length];
            head.CopyTo(section, 0);
            GribNumbers.ReadBytes(_stream, length - 5).CopyTo(section, 5);
            return section;
        }
    }
}
