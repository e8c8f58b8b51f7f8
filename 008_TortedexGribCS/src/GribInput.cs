using System;

using Tortedex.GribCS.Grib2;
using Tortedex.GribCS.Grib1;
using System.IO;

namespace Tortedex.GribCS
{
    /// <summary>
    /// Utility class to manage the Grib 1 or 2 Input classes for users
    /// who simply want to access the grib data.
    /// </summary>
    public class GribInput
    {
        /// <summary>
        /// The grib 2 Grib2.Grib2Input object container;
        /// </summary>
        private Grib2Input _grib2Input;

        /// <summary>
        /// The grib 1 Grib1.Grib1Input olbject container
        /// </summary>
        private Grib1Input _grib1Input;

        /// <summary>
        /// The target grib full path
        /// </summary>
        private string _gribPath;


        /// <summary>
        /// Initializes the GribInput object with Grib2.Grib2Input input
        /// </summary>
        /// <param name="input">Grib2.Grib2Input object</param>
        /// <param name="gribPath">Full path to the target file</param>
        public GribInput(Grib2Input input, string gribPath)
        {
            // Exactly one of the two input fields is set by each constructor, and every member
            // below branches on whether the edition 2 input is null.
            this._grib2Input = input;
            _grib1Input = null;
            _gribPath = gribPath;
        }


        /// <summary>
        /// Initializes the GribInput object with Grib1.Grib1Input input
        /// </summary>
        /// <param name="input">Grib1.Grib1Input object</param>
        /// <param name="gribPath">Full path to the target file</param>
        public GribInput(Grib1Input input, string gribPath)
        {
            this._grib1Input = input;
            _grib2Input = null;
            _gribPath = gribPath;
        }


        /// <summary>
        /// Initializes the GribInput object with a Stream of binary
        /// GRIB data (Both GRIB1 and GRIB2).
        /// 
        /// Checks for validity of GRIB version and throws
        /// and exception when GRIB version is not supported.
        /// 
        /// Currently supports versions P1 and P2
        /// </summary>
        /// <param name="stream">The stream of binary data</param>
        /// <param name="gribPath">Full path to the target file</param>
        public GribInput(FileStream stream, string gribPath)
        {
            try
            {
                // Edition 2 is tried first; any exception from its construction or scan falls
                // through to the edition 1 reader.
                Grib2Input grib2In = new Grib2Input(stream);
                grib2In.Scan(false, false);
                _grib2Input = grib2In;
                _grib1Input = null;
                _gribPath = gribPath;
            }
            catch (Exception)
            {
                // The failed edition 2 attempt may have moved the stream position, so it is
                // rewound before the edition 1 reader starts.
                stream.Seek(0, SeekOrigin.Begin);
                Grib1Input grib1In = new Grib1Input(stream);
                // An exception here is not caught and reaches the caller, so a file that is
                // neither edition fails at this point.
                grib1In.scan(false, false);
                _grib2Input = null;
                _grib1Input = grib1In;
                _gribPath = gribPath;
            }
        }


        /// <summary>
        /// Gives the total record count that exists in the particular file
        /// </summary>
        public int RecordCount
        {
            get
            {
                return (_grib2Input != null) ? _grib2Input.RecordsCount : _grib1Input.RecordsCount;
            }
        }


        /// <summary>
        /// Returns the data matrix X size
        /// </summary>
        public int DataMatrixXSize
        {
            get
            {
                // Grid dimensions come only from the first record, so the file is assumed to hold
                // a single grid; an empty file fails here instead of returning a default.
                return (_grib2Input != null) ? _grib2Input.GetRecord(0).GDS.Nx : _grib1Input.GetRecord(0).GDS.Nx;
            }
        }


        /// <summary>
        /// Returns the data matrix Y size
        /// </summary>
        public int DataMatrixYSize
        {
            get
            {
                return (_grib2Input != null) ? _grib2Input.GetRecord(0).GDS.Ny : _grib1Input.GetRecord(0).GDS.Ny;
            }
        }


        /// <summary>
        /// Returns the latitude resolution
        /// </summary>
        public float LatitudeResolution
        {
            get
            {
                // Edition 1 resolution is cast down to float, so it can lose precision.
                return (_grib2Input != null) ? _grib2Input.GetRecord(0).GDS.Dy : (float)_grib1Input.GetRecord(0).GDS.Dy;
            }
        }


        /// <summary>
        /// Returns the longitude resolution
        /// </summary>
        public float LongitudeResolution
        {
            get
            {
                return (_grib2Input != null) ? _grib2Input.GetRecord(0).GDS.Dx : (float)_grib1Input.GetRecord(0).GDS.Dx;
            }
        }


        /// <summary>
        /// Returns the coordinate western most longitude
        /// </summary>
        public double West
        {
            get
            {
                // Bounds come from the first record's grid section, in the same units that section
                // stores.
                return (_grib2Input != null) ? _grib2Input.GetRecord(0).GDS.Lo1 : _grib1Input.GetRecord(0).GDS.Lo1;
            }
        }


        /// <summary>
        /// Returns the coordinate eastern most longitude
        /// </summary>
        public double East
        {
            get
            {
                return (_grib2Input != null) ? _grib2Input.GetRecord(0).GDS.Lo2 : _grib1Input.GetRecord(0).GDS.Lo2;
            }
        }


        /// <summary>
        /// Returns the coordinate northern most latitude
        /// </summary>
        public double North
        {
            get
            {
                return (_grib2Input != null) ? _grib2Input.GetRecord(0).GDS.La1 : _grib1Input.GetRecord(0).GDS.La1;
            }
        }


        /// <summary>
        /// Returns the coordinate southern most latitude
        /// </summary>
        public double South
        {
            get
            {
                return (_grib2Input != null) ? _grib2Input.GetRecord(0).GDS.La2 : _grib1Input.GetRecord(0).GDS.La2;
            }
        }


        /// <summary>
        /// Returns the model runtime as an int64, aka long
        /// </summary>
        public long Runtime
        {
            get
            {
                // Edition 2 keeps the reference time in its identification section and edition 1
                // keeps it in its product section; both are read from the first record.
                return (_grib2Input != null) ? _grib2Input.GetRecord(0).ID.RefTimeT : _grib1Input.GetRecord(0).PDS.RefTimeT;
            }
        }


        /// <summary>
        /// Returns the grib2Recird (band) at a particular index
        /// </summary>
        public GribRecord GetRecord(int i)
        {
            // A new wrapper is built on every call, so two calls with the same index return
            // different objects.
            if (_grib2Input != null)
                return new GribRecord(_grib2Input.GetRecord(i), _gribPath);
            else
                return new GribRecord(_grib1Input.GetRecord(i), _gribPath);
        }
    }
}
