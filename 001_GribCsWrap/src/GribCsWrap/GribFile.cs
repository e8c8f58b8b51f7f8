/*
 * Reads a GRIB file and answers point queries for wind speed and direction. LoadGrib keeps only
 * records whose first fixed surface value is 10 and whose upper-cased band label is in one of two
 * label lists. It files them as U or V components of TimeSlice objects keyed by Unix seconds, and
 * records the grid's bounds, resolution, size and time span. IsInTimeRange, IsInLatLonRange and
 * GetWind all read that state, so LoadGrib must succeed first. GetWind clamps the request into the
 * loaded area and time and interpolates bilinearly in space and linearly in time. Failures come
 * back as return values: false with a message, or null.
 */
namespace GribCsWrap
{
  using System;
  using System.Collections.Generic;
  using Loader;
  using Tortedex.GribCS;

  public partial class GribFile
  {
    /// <summary>
    /// Parsed input, assigned by LoadGrib; it stays null until a load gets past opening the file.
    /// </summary>
    private GribInput GRIB;

    private int _Rows;
    private int _Cols;
    /// <summary>
    /// NaN bounds mean nothing is loaded yet, and IsInLatLonRange returns false while any of them
    /// is still NaN.
    /// </summary>
    private double _East = double.NaN;
    private double _West = double.NaN;
    private double _North = double.NaN;
    private double _South = double.NaN;
    private double _LatRes = double.NaN;
    private double _LonRes = double.NaN;
    /// <summary>
    /// MinValue and MaxValue are "not loaded" sentinels checked by IsInTimeRange.
    /// </summary>
    private DateTime _StartTimeUtc = DateTime.MinValue;
    private DateTime _EndTimeUtc = DateTime.MaxValue;

    // <utc runtime, TimeSlice>
    private Dictionary<long, TimeSlice> _Slice = new Dictionary<long, TimeSlice>();

    public GribFile() { }

    #region Info

    public double LongitudeEast { get { return _East; } }
    public double LongitudeWest { get { return _West; } }
    public double LatitudeNorth { get { return _North; } }
    public double LatitudeSouth { get { return _South; } }
    public DateTime BegintTimeUtc { get { return _StartTimeUtc; } }
    public DateTime EndTimeUtc { get { return _EndTimeUtc; } }

    /// <summary>
    /// Both ends of the range are inclusive.
    /// </summary>
    public bool IsInTimeRange(DateTime dtUtc)
    {
      if (_StartTimeUtc == DateTime.MinValue) return false;
      if (_EndTimeUtc == DateTime.MaxValue) return false;
      return (dtUtc >= _StartTimeUtc && dtUtc <= _EndTimeUtc);
    }

    public bool IsInLatLonRange(double lat, double lon)
    {
      if (double.IsNaN(_North) || double.IsNaN(_South)) return false;
      if (lat < _South || lat > _North) return false;
      if (double.IsNaN(_East) || double.IsNaN(_West)) return false;
      // normalize
      lon = Angles.NormalizeLongitude(lon);
      // When _West is greater than _East the span wraps through the end of the normalized
      // longitude range, so a point is inside if it is at or past West, or at or before East.
      if (_West < _East) return (lon >= _West && lon <= _East);
      else return (lon >= _West || lon <= _East);
    }
    #endregion
    #region Load definitions

    public bool GribLoaded { get; private set; }

    public bool LoadGrib(string file, out string err)
    {
      err = "";
      // Reset first so that a failed call reports false even after an earlier successful load.
      GribLoaded = false;
      try
      {
        using (System.IO.FileStream fs = new System.IO.FileStream(file, System.IO.FileMode.Open, System.IO.FileAccess.Read))
        {
          GRIB = new GribInput(fs, file);
          fs.Close();
          _East = Angles.NormalizeLongitude(GRIB.East);
          _West = Angles.NormalizeLongitude(GRIB.West);
          _North = GRIB.North;
          _South = GRIB.South;
          _LatRes = GRIB.LatitudeResolution;
          _LonRes = GRIB.LongitudeResolution;
          _Cols = GRIB.DataMatrixXSize;
          _Rows = GRIB.DataMatrixYSize;
          long utcMin = long.MaxValue;
          long utcMax = long.MinValue;
          List<string> labelsU = new List<string> { EmbeddedData.GetString(1), EmbeddedData.GetString(8) };
          List<string> labelsV = new List<string> { EmbeddedData.GetString(17), EmbeddedData.GetString(24) };
          for (int i = 0; i < GRIB.RecordCount; i++)
          {
            GribRecord record = GRIB.GetRecord(i);
            if (record.FirstFixedSurfaceValue == 10)
            {
              string str = record.getBandTypeLabel().ToUpper();
              if (labelsU.Contains(str) || labelsV.Contains(str))
              {
                // Valid time in Unix seconds is the run time plus forecast hours times 3600; for
                // example, forecast hour 6 adds 21600. The 3600L keeps the product in long
                // arithmetic.
                long key = GRIB.Runtime + record.ForecastTime * 3600L;
                if (key < utcMin) utcMin = key;
                if (key > utcMax) utcMax = key;
                // U and V records for the same valid time share one slice.
                if (!_Slice.ContainsKey(key))
                {
                  _Slice.Add(key, new TimeSlice(key));
                }
                if (labelsU.Contains(str))
                  _Slice[key].SetU(record);
                else
                  _Slice[key].SetV(record);
              }
            }
          }
          // No matching records leaves the sentinels untouched, so this throws; the catch below
          // turns the message into err.
          if (utcMin == long.MaxValue) throw new Exception(EmbeddedData.GetString(33));
          _StartTimeUtc = TimeConverter.From_time_t(utcMin);
          if (utcMax == long.MinValue) throw new Exception(EmbeddedData.GetString(86));
          _EndTimeUtc = TimeConverter.From_time_t(utcMax);
        }
        // Reached only when every step above completed without throwing.
        GribLoaded = true;
      }
      catch (Exception ex)
      {
        err = ex.Message;
      }
      return GribLoaded;
    }
    #endregion

    #region Wind Processing

    /// <summary>
    /// Clamps row and col into the grid and returns a row-major index; with _Cols 10, row 2, col 3
    /// gives 23, and row -1 is treated as row 0.
    /// </summary>
    private int _ix(int row, int col)
    {
      row = Math.Max(Math.Min(row, _Rows - 1), 0);
      col = Math.Max(Math.Min(col, _Cols - 1), 0);
      return row * _Cols + col;
    }

    /**
     * Returns the wind speed and wind direction based on latitude, longitude, and time inputs.
     */
    public double[] GetWind(DateTime dtUtc, double lat, double lon)
    {
      try
      {
        //confirm target time is hour, or time along time range (no extrapolation)
        if (dtUtc < _StartTimeUtc) dtUtc = _StartTimeUtc;
        // Times outside the loaded span are clamped to its ends, so nothing is extrapolated.
        if (dtUtc > _EndTimeUtc) dtUtc = _EndTimeUtc;
        long utc = TimeConverter.To_time_t(dtUtc);

        // confirm specified target (center) wind point (do not extrapolate beyond lat-lon range)
        if (lat < _South) lat = _South;
        if (lat > _North) lat = _North;
        lon = Angles.NormalizeLongitude(lon);
        // A longitude outside the grid snaps to whichever edge, West or East, is numerically
        // closer after NormalizeAngle.
        if (((_West > _East) && ((lon < _West) && (lon > _East))) ||
            ((_West < _East) && ((lon < _West) || (lon > _East))))
                                                                            lon = (Math.Abs(Angles.NormalizeAngle(lon) - Angles.NormalizeAngle(_West)) <
                                                                                   Math.Abs(Angles.NormalizeAngle(lon) - Angles.NormalizeAngle(_East))) ? _West : _East;
        // Identify closest time slices (read: nearby available data)
        long utc1 = -1, utc2 = -1;
        // The scan treats key order as ascending: utc1 ends as the last key at or before utc seen
        // before both are set, and utc2 is the first key at or after it. On an exact match both
        // are the same key.
        foreach (long utcGrid in _Slice.Keys)
        {
          if (utcGrid <= utc) utc1 = utcGrid;
          if ((utcGrid >= utc) && (utc2 == -1)) utc2 = utcGrid;
          if (utc1 != -1 && utc2 != -1) break;
        }
        // An empty slice table or a time with no bracketing slice ends up returning null through
        // the catch.
        if (utc1 == -1 || utc2 == -1)
          throw new Exception(EmbeddedData.GetString(135));
        // Compute wind using bilinear interpolation
        double lat1 = Math.Max(Math.Floor(lat / _LatRes) * _LatRes, _South); // should never exceed grid
        double lat2 = Math.Min(Math.Ceiling(lat / _LatRes) * _LatRes, _North); // should never exceed grid
        // Longitudes west of _West get 360 added so that a wrapped grid is measured continuously
        // from _West.
        double lon1 = Math.Max(Math.Floor((lon < _West ? lon + 360 : lon) / _LonRes) * _LonRes, _West); // should never exceed grid
        double lon2 = Math.Min(Math.Ceiling((lon < _West ? lon + 360 : lon) / _LonRes) * _LonRes, (_East < _West ? _East + 360 : _East)); // should never exceed grid
        // Row indices count down from _North and columns from _West; with North 50, lat1 45 and
        // resolution 0.5, iLat1 is 10.
        int iLat1 = (int)((_North - lat1) / _LatRes);
        int iLat2 = (int)((_North - lat2) / _LatRes);
        int iLon1 = (int)((lon1 - _West) / _LonRes);
        int iLon2 = (int)((lon2 - _West) / _LonRes);

        double val, wdir = double.NaN;
        // The query's position within the cell is given as distances from lat2 and from lon1, each
        // paired with the cell's full extent.
        double distLat = Geometry.CalcDist(lat2, lon, lat, lon);
        double distLatSpan = Geometry.CalcDist(lat1, lon, lat2, lon);
        double distLon = Geometry.CalcDist(lat, lon1, lat, lon);
        double distLonSpan = Geometry.CalcDist(lat, lon1, lat, lon2);
        double vBL, vBR, vTL, vTR;
        // Do the speeds first
        vBL = _Slice[utc1].GetSpeeds()[_ix(iLat2, iLon1)];
        vBR = _Slice[utc1].GetSpeeds()[_ix(iLat2, iLon2)];
        vTL = _Slice[utc1].GetSpeeds()[_ix(iLat1, iLon1)];
        vTR = _Slice[utc1].GetSpeeds()[_ix(iLat1, iLon2)];
        val = Interpolation.BilinearInterpolate(distLat, 0, distLatSpan, distLon, 0, distLonSpan, vBL, vTL, vBR, vTR, true);
        // Then the directions
        vBL = _Slice[utc1].GetDirections()[_ix(iLat2, iLon1)];
        vBR = _Slice[utc1].GetDirections()[_ix(iLat2, iLon2)];
        vTL = _Slice[utc1].GetDirections()[_ix(iLat1, iLon1)];
        vTR = _Slice[utc1].GetDirections()[_ix(iLat1, iLon2)];
        // Directions go through a separate angle routine instead of the plain one used for speeds.
        wdir = Interpolation.BilinearInterpolateAngle(distLat, 0, distLatSpan, distLon, 0, distLonSpan, vBL, vTL, vBR, vTR, true);
        // An exact time match needs no time blend, and the result is rounded to one decimal.
        if (utc1 == utc2)
          return new double[] { Math.Round(val, 1), Angles.NormalizeDirection(Math.Round(wdir, 1)) };
        // Then interpolate data at the other endpoint
        vBL = _Slice[utc2].GetSpeeds()[_ix(iLat2, iLon1)];
        vBR = _Slice[utc2].GetSpeeds()[_ix(iLat2, iLon2)];
        vTL = _Slice[utc2].GetSpeeds()[_ix(iLat1, iLon1)];
        vTR = _Slice[utc2].GetSpeeds()[_ix(iLat1, iLon2)];
        double val2 = Interpolation.BilinearInterpolate(distLat, 0, distLatSpan, distLon, 0, distLonSpan, vBL, vTL, vBR, vTR, true);
        vBL = _Slice[utc2].GetDirections()[_ix(iLat2, iLon1)];
        vBR = _Slice[utc2].GetDirections()[_ix(iLat2, iLon2)];
        vTL = _Slice[utc2].GetDirections()[_ix(iLat1, iLon1)];
        vTR = _Slice[utc2].GetDirections()[_ix(iLat1, iLon2)];
        double wdir2 = Interpolation.BilinearInterpolateAngle(distLat, 0, distLatSpan, distLon, 0, distLonSpan, vBL, vTL, vBR, vTR, true);
        // Then tie the 2 endpoints together
        val = Interpolation.LinearInterpolate(utc - utc1, 0, utc2 - utc1, val, val2, true);
        wdir = Interpolation.LinearInterpolateAngle(utc - utc1, 0, utc2 - utc1, wdir, wdir2, true);
        return new double[] { Math.Round(val, 1), Angles.NormalizeDirection(Math.Round(wdir, 1)) };
      }
      catch (Exception)
      {
        // Any failure, including missing slice data, is reported only as null.
        return null;
      }
    }
    #endregion

    #region Sub-classes

    private partial class TimeSlice
    {
      /// <summary>
      /// Holds the U and V records for one valid time; the value arrays are filled only when first
      /// read.
      /// </summary>
      private GribRecord wxParamU;
      private GribRecord wxParamV;
      private float[] vU;
      private float[] vV;
      private float[] vSpeed;
      private float[] vDirection;
      private readonly long _Utc;

      public TimeSlice(long utc) { _Utc = utc; }

      public long Time { get { return _Utc; } }

      #region Data Fields (read-only)

      /// <summary>
      /// On first access this fetches the values from the U record and caches them. It stays null
      /// if no U record was set.
      /// </summary>
      private float[] thisU
      {
        get
        {
          if (vU == null)
          {
            if (wxParamU != null) vU = wxParamU.getValues();
          }
          return vU;
        }
      }
      #endregion
    }

    #endregion
  }
}
