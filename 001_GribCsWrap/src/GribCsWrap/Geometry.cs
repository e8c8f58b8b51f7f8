namespace GribCsWrap
{
  using System;

  public static class Geometry
  {
    /// <summary>
    /// Great-circle distance in nautical miles between two points (degrees).
    /// </summary>
    public static double CalcDist(double lat1, double lon1, double lat2, double lon2)
    {
      double rad = Math.PI / 180;
      double dLat = (lat2 - lat1) * rad;
      double dLon = (lon2 - lon1) * rad;
      double a = Math.Pow(Math.Sin(dLat / 2), 2) + Math.Cos(lat1 * rad) * Math.Cos(lat2 * rad) * Math.Pow(Math.Sin(dLon / 2), 2);
      return 2 * Math.Asin(Math.Min(1, Math.Sqrt(a))) * 60 / rad;
    }
  }
}
