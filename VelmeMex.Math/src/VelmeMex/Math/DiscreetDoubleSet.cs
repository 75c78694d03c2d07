using System;
using System.Linq;

namespace VelmeMex.Math;

/// <summary>
/// A set of values spaced evenly from a start to an end value, both included, that can be mapped
/// through a function and rescaled to a new range.
/// </summary>
public class DiscreetDoubleSet
{
  public DiscreetDoubleSet(double[] values)
  {
    Values = values ?? new double[0];
  }

  /// <summary>
  /// Count values from start to end, both included; one value gives just start.
  /// </summary>
  public DiscreetDoubleSet(double start, double end, int count)
  {
    Values = new double[System.Math.Max(0, count)];
    for (int i = 0; i < Values.Length; i++)
      Values[i] = Values.Length == 1 ? start : start + (end - start) * i / (Values.Length - 1);
  }

  public double[] Values { get; }

  public double this[int index] => Values[index];

  /// <summary>
  /// A new set with every value passed through the function (e.g. an easing function).
  /// </summary>
  public DiscreetDoubleSet MultiplyWith(Func<double, double> function)
  {
    return new DiscreetDoubleSet(Values.Select(function).ToArray());
  }

  /// <summary>
  /// A new set with the values scaled linearly so that the smallest becomes newMin and the
  /// largest newMax. When all values are equal, they all become newMin.
  /// </summary>
  public DiscreetDoubleSet Transform(double newMin, double newMax)
  {
    if (Values.Length == 0) return new DiscreetDoubleSet(new double[0]);
    double min = Values.Min(), max = Values.Max();
    if (max == min) return new DiscreetDoubleSet(Values.Select(v => newMin).ToArray());
    return new DiscreetDoubleSet(Values.Select(v => newMin + (v - min) * (newMax - newMin) / (max - min)).ToArray());
  }
}
