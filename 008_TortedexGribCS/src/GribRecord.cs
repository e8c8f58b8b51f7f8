using System;
using System.Linq;

using Tortedex.GribCS.Grib2;
using Tortedex.GribCS.Grib1;

using System.IO;
using Tortedex.GribCS.Util.Enumeration;
using Tortedex.GribCS.Util;
using Tortedex.GribCS.Util.ExtendedSection;

namespace Tortedex.GribCS
{
    /// <summary>
    /// Utility class for the grib processing. Can only retrieve info
    /// about a single grib data 'layer'.
    /// </summary>
    public class GribRecord
    {
        /// <summary>
        /// Exactly one of the two record fields is set by each constructor, and every accessor
        /// branches on whether the edition 2 record is null.
        /// </summary>
        Grib2.IGrib2Record _grib2Record;
        Grib1.IGrib1Record _grib1Record;

        /// <summary>
        /// Path of the file the record came from; values are read by reopening this file rather
        /// than keeping a stream open.
        /// </summary>
        string _gribPath;


        /// <summary>
        /// Initilaizes the grib record
        /// </summary>
        /// <param name="record">Grib record from which to pull the data</param>
        /// <param name="gribPath">Full path to the target file</param>
        public GribRecord(Grib2.IGrib2Record record, string gribPath)
        {
            this._grib2Record = record;
            _grib1Record = null;
            _gribPath = gribPath;
        }

        public GribRecord(Grib1.IGrib1Record record, string gribPath)
        {
            this._grib1Record = record;
            _grib2Record = null;
            _gribPath = gribPath;
        }

        /// <summary>
        /// Gives the grib data point discipline value
        /// </summary>
        /// <returns>Returns -1 if could not be determined</returns>
        public int Discipline
        {
            get
            {
                // Edition 1 records carry no discipline, so -1 marks it as unavailable.
                return (_grib2Record != null) ? _grib2Record.Is.Discipline : -1;
            }
        }


        /// <summary>
        /// Gives the grib data point parameter category
        /// </summary>
        /// <returns>-1 if could not be determined</returns>
        public int ParameterCategory
        {
            get
            {
                // Edition 1 records carry no parameter category, so -1 marks it as unavailable.
                return (_grib2Record != null) ? _grib2Record.PDS.ParameterCategory : -1;
            }
        }


        /// <summary>
        /// Gives the grib data point parameter number
        /// </summary>
        public int ParameterNumber
        {
            get
            {
                return (_grib2Record != null) ? _grib2Record.PDS.ParameterNumber : _grib1Record.PDS.ParameterNumber;
            }
        }


        /// <summary>
        /// Gives the forecast time
        /// </summary>
        public int ForecastTime
        {
            get
            {
                return  (_grib2Record != null) ? _grib2Record.PDS.ForecastTime : _grib1Record.PDS.ForecastTime;
            }
        }


        /// <summary>
        /// Returns the Value of first fixed surface
        /// </summary>
        public int FirstFixedSurfaceValue
        {
            get
            {
                // The edition 2 surface value is cast to int, so any fractional part is truncated.
                return (_grib2Record != null) ? (int)_grib2Record.PDS.ValueFirstFixedSurface : _grib1Record.PDS.LevelValue1;
            }
        }


        /// <summary>
        /// Returns the Reference Time
        /// </summary>
        public long RefTime
        {
            get
            {
                return (_grib2Record != null) ? _grib2Record.ID.RefTimeT : _grib1Record.PDS.RefTimeT;
            }
        }


        /// <summary>
        /// Gives the band label type id.
        /// Ususually a combination of the 
        /// discipline, ParameterCategory, and the
        /// ParameterNumber
        /// </summary>
        /// <returns>Empty string if parameter was not found</returns>
        public string getBandTypeLabel()
        {
            Parameter parameter;
            // Both values are -1 only for an edition 1 record, which is looked up by parameter
            // number alone.
            if ((Discipline == -1) && (ParameterCategory == -1))
            {
                parameter = new Parameter(ParameterNumber);
            }
            else
            {
                parameter = new Parameter(ParameterNumber, ParameterCategory, Discipline);
            }
            return parameter.Name.Trim();
        }


        /// <summary>
        /// Returns the data in the record
        /// </summary>
        /// <returns>The data in the particular grib band</returns>
        public float[] getValues()
        {
            float[] values = null;

            // A new read-only stream is opened on every call, so each call pays for reading the
            // file again.
            using (System.IO.FileStream gribFile = new FileStream(_gribPath, FileMode.Open, FileAccess.Read))
            {
                if (_grib2Record != null)
                {
                    Grib2.Grib2Data data = new Grib2.Grib2Data(gribFile);
                    try
                    {
                        // Reading starts from the offsets recorded during the scan, so the file
                        // must still match what was scanned.
                        values = data.getData(_grib2Record.getGdsOffset(), _grib2Record.getPdsOffset());
                    }
                    catch (GribDataException)
                    {
                        // On a data error the exception is passed on to the caller.
                        throw;
                    }
                }
                else
                {
                    Grib1.Grib1Data data = new Grib1Data(gribFile);
                    // The decimal scale and the bitmap flag from the product section decide how
                    // the raw values are unpacked.
                    values = data.getData(_grib1Record.DataOffset, _grib1Record.PDS.DecimalScale, _grib1Record.PDS.bmsExists());
                }
                gribFile.Close();
            }
            return values;
        }
    }
}
