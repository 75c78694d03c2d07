/*
 * Each member forwards its arguments unchanged to the System.Math member of the same name and
 * overload and returns that result as is. Rounding, NaN handling and overflow therefore behave
 * exactly as in System.Math. Which overload runs is decided at compile time by the argument types.
 */
using Microsoft.VisualBasic.CompilerServices;

namespace VelmeMex.Math;

/// <summary>
/// Inside any VelmeMex.* namespace, Visual Basic reads <c>Math.</c> as this namespace before System.Math.
/// This standard module carries the System.Math members that the code calls through <c>Math.</c>,
/// so that those calls reach System.Math as they are written.
/// </summary>
[StandardModule]
public static class SystemMath
{
    /// <summary>
    /// A const value is copied into calling code when that code is compiled.
    /// </summary>
    public const double PI = System.Math.PI;

    public static double Abs(double value) => System.Math.Abs(value);
    public static float Abs(float value) => System.Math.Abs(value);
    public static decimal Abs(decimal value) => System.Math.Abs(value);
    /// <summary>
    /// System.Math.Abs throws OverflowException for int.MinValue, and likewise for the long and
    /// short minimum values, because their positive counterparts do not fit in the type.
    /// </summary>
    public static int Abs(int value) => System.Math.Abs(value);
    public static long Abs(long value) => System.Math.Abs(value);
    public static short Abs(short value) => System.Math.Abs(value);

    /// <summary>
    /// Without a mode, System.Math.Round rounds midpoints to even, so 2.5 gives 2 and 3.5 gives 4.
    /// </summary>
    public static double Round(double value) => System.Math.Round(value);
    public static double Round(double value, int digits) => System.Math.Round(value, digits);
    /// <summary>
    /// The mode chooses how midpoints round. For example, MidpointRounding.AwayFromZero turns 2.5
    /// into 3.
    /// </summary>
    public static double Round(double value, System.MidpointRounding mode) => System.Math.Round(value, mode);
    public static double Round(double value, int digits, System.MidpointRounding mode) => System.Math.Round(value, digits, mode);
    public static decimal Round(decimal value) => System.Math.Round(value);
    public static decimal Round(decimal value, int decimals) => System.Math.Round(value, decimals);
    public static decimal Round(decimal value, System.MidpointRounding mode) => System.Math.Round(value, mode);
    public static decimal Round(decimal value, int decimals, System.MidpointRounding mode) => System.Math.Round(value, decimals, mode);

    /// <summary>
    /// With double arguments, the result is NaN if either argument is NaN. The same holds for the
    /// double Min overload.
    /// </summary>
    public static double Max(double a, double b) => System.Math.Max(a, b);
    public static float Max(float a, float b) => System.Math.Max(a, b);
    public static decimal Max(decimal a, decimal b) => System.Math.Max(a, b);
    public static int Max(int a, int b) => System.Math.Max(a, b);
    public static long Max(long a, long b) => System.Math.Max(a, b);
    public static short Max(short a, short b) => System.Math.Max(a, b);
    public static byte Max(byte a, byte b) => System.Math.Max(a, b);

    public static double Min(double a, double b) => System.Math.Min(a, b);
    public static float Min(float a, float b) => System.Math.Min(a, b);
    public static decimal Min(decimal a, decimal b) => System.Math.Min(a, b);
    public static int Min(int a, int b) => System.Math.Min(a, b);
    public static long Min(long a, long b) => System.Math.Min(a, b);
    public static short Min(short a, short b) => System.Math.Min(a, b);
    public static byte Min(byte a, byte b) => System.Math.Min(a, b);

    public static double Floor(double value) => System.Math.Floor(value);
    public static decimal Floor(decimal value) => System.Math.Floor(value);
    /// <summary>
    /// A negative argument gives NaN.
    /// </summary>
    public static double Sqrt(double value) => System.Math.Sqrt(value);
    public static double Pow(double x, double y) => System.Math.Pow(x, y);
    /// <summary>
    /// With one argument this is the natural logarithm. With two it uses the given base, so Log(8,
    /// 2) gives 3.
    /// </summary>
    public static double Log(double value) => System.Math.Log(value);
    public static double Log(double value, double newBase) => System.Math.Log(value, newBase);
    /// <summary>
    /// Angles for Sin, Cos and Tan are in radians.
    /// </summary>
    public static double Sin(double a) => System.Math.Sin(a);
    public static double Cos(double a) => System.Math.Cos(a);
    public static double Tan(double a) => System.Math.Tan(a);
    /// <summary>
    /// Asin and Acos return NaN for arguments outside [-1, 1].
    /// </summary>
    public static double Asin(double d) => System.Math.Asin(d);
    public static double Acos(double d) => System.Math.Acos(d);
    public static double Atan(double d) => System.Math.Atan(d);
}
