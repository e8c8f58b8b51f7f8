namespace GribCsWrap
{
  using System;

  /// <summary>
  /// Linear and bilinear interpolation of values and of directions (degrees, along the shorter
  /// way round). A span of zero (a point on a grid line, or one time slice) gives the first
  /// value. With clamp, x is kept inside [x1, x2] so nothing is extrapolated.
  /// </summary>
  public static class Interpolation
  {
    private static double Fraction(double x, double x1, double x2, bool clamp)
    {
      if (x2 == x1) return 0;
      double t = (x - x1) / (x2 - x1);
      return clamp ? Math.Max(0, Math.Min(1, t)) : t;
    }

    public static double LinearInterpolate(double x, double x1, double x2, double y1, double y2, bool clamp)
    {
      return y1 + Fraction(x, x1, x2, clamp) * (y2 - y1);
    }

    public static double LinearInterpolateAngle(double x, double x1, double x2, double a1, double a2, bool clamp)
    {
      return Angles.NormalizeDirection(a1 + Fraction(x, x1, x2, clamp) * Angles.NormalizeAngle(a2 - a1));
    }

    /// <summary>
    /// qAB is the value at (xA, yB).
    /// </summary>
    public static double BilinearInterpolate(double x, double x1, double x2, double y, double y1, double y2,
      double q11, double q21, double q12, double q22, bool clamp)
    {
      return LinearInterpolate(y, y1, y2, LinearInterpolate(x, x1, x2, q11, q21, clamp), LinearInterpolate(x, x1, x2, q12, q22, clamp), clamp);
    }

    public static double BilinearInterpolateAngle(double x, double x1, double x2, double y, double y1, double y2,
      double q11, double q21, double q12, double q22, bool clamp)
    {
      return LinearInterpolateAngle(y, y1, y2, LinearInterpolateAngle(x, x1, x2, q11, q21, clamp), LinearInterpolateAngle(x, x1, x2, q12, q22, clamp), clamp);
    }
  }
}
