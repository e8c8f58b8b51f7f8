namespace GribCsWrap
{
  using System;

  /// <summary>
  /// Converts between UTC times and time_t (seconds since 1970-01-01 UTC), the keys of the slices.
  /// </summary>
  public static class TimeConverter
  {
    private static readonly DateTime Epoch = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);

    public static DateTime From_time_t(long t)
    {
      return Epoch.AddSeconds(t);
    }

    public static long To_time_t(DateTime utc)
    {
      return (long)Math.Floor((utc - Epoch).TotalSeconds);
    }
  }
}
