namespace VelmeMex.Math;

/// <summary>
/// Linear interpolation between two values.
/// </summary>
public static class Interpolation
{
  /// <summary>
  /// Value number index of stepsCount values spaced evenly from "from" (index 0) to "to" (index
  /// stepsCount - 1). With a single step the value is "from".
  /// </summary>
  public static double Interpolate(double from, double to, int stepsCount, int index)
  {
    if (stepsCount <= 1) return from;
    return from + (to - from) * index / (stepsCount - 1);
  }
}
