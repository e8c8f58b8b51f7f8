using System.Collections.Generic;
using System.IO;
using Tortedex.GribCS.Util;

namespace Tortedex.GribCS.Grib1
{
    /// <summary>
    /// Scans a stream of GRIB1 messages and keeps one record per message.
    /// </summary>
    public class Grib1Input
    {
        private readonly Stream _stream;
        private readonly List<IGrib1Record> _records = new List<IGrib1Record>();

        public Grib1Input(Stream stream)
        {
            _stream = stream;
        }

        public int RecordsCount { get { return _records.Count; } }

        public IGrib1Record GetRecord(int i)
        {
            return _records[i];
        }

        /// <summary>
        /// Reads the messages from the stream's position on. Each message is looked for from the end
        /// of the previous one, skipping what lies between, unless noSearch asks that it start right
        /// there. firstOnly stops after the first message. A message of another edition throws
        /// NotSupportedException; a stream without any message throws NoValidGribException.
        /// </summary>
        public void scan(bool firstOnly, bool noSearch)
        {
            long start;
            while ((start = GribNumbers.FindMessage(_stream, !noSearch)) >= 0)
            {
                byte[] indicator = GribNumbers.ReadBytes(_stream, 8);
                if (indicator[7] != 1)
                    throw new NotSupportedException("GRIB edition " + indicator[7] + " is not GRIB1");
                long length = GribNumbers.UInt(indicator, 4, 3);

                Grib1ProductDefinitionSection pds = new Grib1ProductDefinitionSection(ReadSection());
                Grib1GridDefinitionSection gds = pds.gdsExists() ? new Grib1GridDefinitionSection(ReadSection()) : null;
                _records.Add(new Grib1Record(pds, gds, start));

                _stream.Seek(start + length, SeekOrigin.Begin);
                if (firstOnly) break;
            }
            if (_records.Count == 0)
                throw new NoValidGribException("No GRIB1 message found");
        }

        /// <summary>
        /// Reads a whole section whose first three octets give its length.
        /// </summary>
        private byte[] ReadSection()
        {
            byte[] head = GribNumbers.ReadBytes(_stream, 3);
            int length = (int)GribNumbers.UInt(head, 0, 3);
            byte[] section = new byte[length];
            head.CopyTo(section, 0);
            GribNumbers.ReadBytes(_stream, length - 3).CopyTo(section, 3);
            return section;
        }
    }
}
