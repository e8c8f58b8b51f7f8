namespace GribCsWrap
{
  using System;
  using Tortedex.GribCS;

  public partial class GribFile
  {
    /// <summary>
    /// The other half of a time slice: takes its U and V records and turns their components
    /// (m/s) into wind speed (knots) and the direction the wind comes from (degrees).
    /// </summary>
    private partial class TimeSlice
    {
      private const double KnotsPerMeterPerSecond = 3600.0 / 1852.0;

      public void SetU(GribRecord record)
      {
        wxParamU = record;
        vU = vSpeed = vDirection = null;
      }

      public void SetV(GribRecord record)
      {
        wxParamV = record;
        vV = vSpeed = vDirection = null;
      }

      private float[] thisV
      {
        get
        {
          if (vV == null)
          {
            if (wxParamV != null) vV = wxParamV.getValues();
          }
          return vV;
        }
      }

      /// <summary>Wind speed per grid point, knots.</summary>
      public float[] GetSpeeds()
      {
        if (vSpeed == null) Convert();
        return vSpeed;
      }

      /// <summary>Wind direction (from) per grid point, degrees in [0, 360).</summary>
      public float[] GetDirections()
      {
        if (vDirection == null) Convert();
        return vDirection;
      }

      private void Convert()
      {
        float[] u = thisU, v = thisV;
        float[] speed = new float[u.Length];
        float[] direction = new float[u.Length];
        for (int i = 0; i < u.Length; i++)
        {
          speed[i] = (float)(Math.Sqrt(u[i] * u[i] + v[i] * v[i]) * KnotsPerMeterPerSecond);
          direction[i] = (float)Angles.NormalizeDirection(Math.Atan2(-u[i], -v[i]) * 180 / Math.PI);
        }
        vSpeed = speed;
        vDirection = direction;
      }
    }
  }
}
