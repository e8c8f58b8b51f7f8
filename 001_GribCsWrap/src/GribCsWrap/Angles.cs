namespace GribCsWrap
{
  /// <summary>
  /// Brings angles, longitudes and directions (degrees) into their usual ranges.
  /// </summary>
  public static class Angles
  {
    /// <summary>An angle in (-180, 180].</summary>
    public static double NormalizeAngle(double angle)
    {
      angle = NormalizeDirection(angle);
      return angle > 180 ? angle - 360 : angle;
    }

    /// <summary>A longitude in (-180, 180], so 355 gives -5.</summary>
    public static double NormalizeLongitude(double lon)
    {
      return NormalizeAngle(lon);
    }

    /// <summary>A direction in [0, 360), so -45 gives 315.</summary>
    public static double NormalizeDirection(double direction)
    {
      direction %= 360;
      return direction < 0 ? direction + 360 : direction;
    }
  }
}
