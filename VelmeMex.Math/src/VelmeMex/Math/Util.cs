using System;
using System.Collections;
using static System.Math;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace VelmeMex.Math;

public class Util
{
    // Mathematical floating-point constants for Pi and e
    public const double Pi = 3.14159265358979;
    public const double e = 2.71828183;

    // This function substitutes the Between keyword without having to add a module reference to the Microsoft Visual Basic .NET compatibility library
    // Returns true if val is between min and max, otherwise it returns false
    public static bool ValueIsBetween(double val, double min, double max, bool betweenOrEqualMinMax = false)
    {
        if (betweenOrEqualMinMax)
            return val >= min && val <= max;
        // By default both ends are excluded, so val equal to min or max returns false.
        return val > min && val < max;
    }

    // ArcCos - Inverse Cosine
    // ArcCos(x) function gives the angle (in radian) whose cosine is equal to x
    public static double ArcCos(double x)
    {
        // Exactly ±1 is returned directly, because the square root below would be 0 there.
        if (x == 1.0)
            return 0.0;
        if (x == -1.0)
            return Pi;
        // This uses arccos(x) = atan(-x/sqrt(1 - x²)) + π/2. Arguments outside [-1, 1] give NaN.
        return Atan(-x / Sqrt((-(x * x)) + 1.0)) + (2.0 * Atan(1.0));
    }

    // This function takes as input a list of numbers and returns as output the maximum of them
    public static double Max(params double[] a)
    {
        // An empty array throws here.
        double X = a[0];
        if (a.Length > 1)
        {
            int loopTo = unchecked(a.Length - 1);
            for (int i = 1; i <= loopTo; i++)
            {
                if (a[i] > X)
                    X = a[i];
            }
        }
        return X;
    }

    // kW to hp conversion
    // Returns the Kw to hp value of the input
    public static double kWTohp(double kW)
    {
        // This converts kW to hp at 0.746 kW per hp and then snaps the result to the nearest
        // rating in the list.
        double n = kW / 0.746d;
        double[] Conv = new double[] { 0.1d, 0.25d, 0.37d, 0.5d, 0.55d, 0.75d, 1.0d, 1.5d, 2.0d, 3.0d, 4.0d, 5.0d, 5.5d, 7.5d, 10.0d, 12.0d, 13.5d, 15.0d, 20.0d, 25.0d, 30.0d, 35.0d, 40.0d, 45.0d, 50.0d, 54.0d, 60.0d, 70.0d, 75.0d, 80.0d, 85.0d, 100.0d, 110.0d, 125.0d, 136.0d, 150.0d, 175.0d, 180.0d, 190.0d, 200.0d, 205.0d, 220.0d, 245.0d, 250.0d, 270.0d, 300.0d, 340.0d, 350.0d, 380.0d, 400.0d, 410.0d, 430.0d, 450.0d, 480.0d, 500.0d, 545.0d };
        // Results are clamped to the range 0.1 to 545.
        if (n <= Conv[0])
            n = Conv[0];
        else if (n >= Conv[Information.UBound(Conv, 1)])
            n = Conv[Information.UBound(Conv, 1)];
        else
        {
            int loopTo = unchecked(Information.UBound(Conv, 1) - 1);
            for (int i = 0; i <= loopTo; i++)
            {
                if (n >= Conv[i] & n <= Conv[unchecked(i + 1)])
                {
                    // A value exactly midway between two ratings goes to the higher one. Example:
                    // 3 kW gives 4.02 hp, which becomes 4.
                    if (Abs(n - Conv[i]) < Abs(n - Conv[unchecked(i + 1)]))
                        n = Conv[i];
                    else
                        n = Conv[unchecked(i + 1)];

                    break;
                }
            }
        }

        return n;
    }

    // This function takes as input a list of numbers and returns as output the minimum one of them
    public static double Min(params double[] a)
    {
        // An empty array throws here.
        double X = a[0];
        if (a.Length > 1)
        {
            int loopTo = unchecked(a.Length - 1);
            for (int i = 1; i <= loopTo; i++)
            {
                if (a[i] < X)
                    X = a[i];
            }
        }
        return X;
    }

    // This function converts radians to degrees
    public static double RToD(double nRadians)
    {
        return nRadians * (180.0d / Pi);
    }

    // This function converts degrees to radians
    public static double DToR(double nDegrees)
    {
        return nDegrees * Pi / 180.0d;
    }

    // This function converts numbers to degree and arcminute format
    public static string ConvertAngle(double nAngle)
    {
        // The cast drops the fraction. Minutes are floored, not rounded, so 12.5 gives "12° 30'".
        int Degree = (int)nAngle;
        double M;
        M = Abs(nAngle - Degree);
        // Minutes below 10 get a leading zero, so 12.05 gives "12° 03'".
        if (Conversion.Int(M * 60.0d) < 10.0d)
            return string.Format("{0}° 0{1}'", Degree, Conversion.Int(M * 60.0d));
        return string.Format("{0}° {1}'", Degree, Conversion.Int(M * 60.0d));
    }

    // This function converts DN to inch scale
    public static string MMToInches(float nDN)
    {
        string strDN;
        float DN = nDN;
        // These sizes are matched by exact float equality. Any other value is formatted with
        // "#####" as a whole number, and 0 gives an empty size between "R " and the inch mark.
        if (DN == 0f)
            strDN = "";
        else if (DN == 0.5f)
            strDN = "1/2";
        else if (DN == 0.75f)
            strDN = "3/4";
        else if (DN == 1f)
            strDN = "1";
        else if (DN == 1.25f)
            strDN = "1 1/4";
        else if (DN == 1.5f)
            strDN = "1 1/2";
        else if (DN == 1.75f)
            strDN = "1 3/4";
        else if (DN == 2f)
            strDN = "2";
        else if (DN == 2.5f)
            strDN = "2 1/2";
        else
            strDN = Strings.Trim(Strings.Format(nDN, "#####"));
        return "R " + strDN + "\"";
    }

    // Base 10 logarithm / with log10 cutoff
    public static float Log10(double val)
    {
        // Non-positive input returns 0 instead of NaN or negative infinity.
        if (val <= 0.0d)
            return 0f;
        return (float)System.Math.Log10(val);
    }

    // This function returns the coefficients for a, b and c depending on the coordinates (x1, y1)... of three points of the parabola
    public static void NewCoefficientOfParabola(double x1, double y1, double x2, double y2, double x3, double y3, ref double a, ref double b, ref double c)
    {
        // Any repeated x would divide by zero, so all three coefficients are zeroed instead.
        if (x1 == x2 | x2 == x3 | x1 == x3)
        {
            // If the input arguments are wrong, every coefficient is set to 0
            a = 0.0d;
            b = 0.0d;
            c = 0.0d;
        }
        else
        {
            // Divided differences are used here. Example: the points (0,0), (1,1) and (2,4) give a
            // = (1 - 3)/(0 - 2) = 1, b = 1 - 1*1 = 0 and c = 0.
            a = (y1 - y2) / (x1 - x2) - (y2 - y3) / (x2 - x3);
            a /= x1 - x3;
            b = (y1 - y2) / (x1 - x2) - a * (x1 + x2);
            c = y1 - a * Pow(x1, 2d) - (b * x1);
        }
    }

    // This function does the exact same thing however returns an array instead.
    public static double[] CoefficientOfParabola(double x1, double y1, double x2, double y2, double x3, double y3)
    {
        double a, b, c;
        if (x1 == x2 | x2 == x3 | x1 == x3)
            // If the input arguments are wrong, null is returned.
            return null;
        a = (y1 - y2) / (x1 - x2) - (y2 - y3) / (x2 - x3);
        a /= x1 - x3;
        b = (y1 - y2) / (x1 - x2) - a * (x1 + x2);
        c = y1 - a * Pow(x1, 2d) - (b * x1);
        return new double[] { a, b, c };
    }

    // This function returns the intersections of two parabolae.
    public static float[] IntersectionOfTwoParabola(double[] aParabola1, double[] aParabola2)
    {
        // We need to subtract parabola 2 from parabola 1
        double a1 = aParabola1[0];
        double b1 = aParabola1[1];
        double c1 = aParabola1[2];
        double a2 = aParabola2[0];
        double b2 = aParabola2[1];
        double c2 = aParabola2[2];

        // Ergo the difference of these eqautions
        double x2Coefficient = a1 - a2;
        double xCoefficient = b1 - b2;
        double constant = c1 - c2;

        // Then the roots can be solved using the quadratic formula.
        return RootsOfParabola(x2Coefficient, xCoefficient, constant);
    }


    // This function returns an interpolated value from 2D Array of (Lines,Columns) dimensions - interpolacija tabele odnosno dvodimenzije (Lines,Columns)
    public static double TableInterpolation(double[,] GridArray, double x, double z)
    {
        int i = default;
        int j = default;
        int ix1 = default;
        int ix2 = default;
        int jx1 = default;
        int jx2 = default;
        double y1, y2, y3, y4, x1y, x2y, y, x1, x2;
        // An x outside the header range is clamped to the first or last row. ix1 then equals ix2,
        // and LinearIntepolation returns y1 because its two x values are equal, so no
        // extrapolation happens.
        if (x <= GridArray[1, 0])
        {
            ix1 = 1;
            ix2 = 1;
        }
        else if (x >= GridArray[Information.UBound(GridArray, 1), 0])
        {
            ix1 = Information.UBound(GridArray, 1);
            ix2 = Information.UBound(GridArray, 1);
        }
        else
        {
            int loopTo = unchecked(Information.UBound(GridArray, 1) - 1);
            for (i = 1; i <= loopTo; i++)
            {
                // The lower bound is exclusive and the upper inclusive. An x equal to a header is
                // therefore paired with the row above it, and interpolation lands exactly on that
                // header's values.
                if (x > GridArray[i, 0] & x <= GridArray[unchecked(i + 1), 0])
                {
                    ix1 = i;
                    ix2 = unchecked(i + 1);
                    break;
                }
            }
        }

        if (z <= GridArray[0, 1])
        {
            jx1 = 1;
            jx2 = 1;
        }
        else if (z >= GridArray[0, Information.UBound(GridArray, 2)])
        {
            jx1 = Information.UBound(GridArray, 2);
            jx2 = Information.UBound(GridArray, 2);
        }
        else
        {
            int loopTo1 = unchecked(Information.UBound(GridArray, 2) - 1);
            for (j = 1; j <= loopTo1; j++)
            {
                if (z > GridArray[0, j] & z <= GridArray[0, unchecked(j + 1)])
                {
                    jx1 = j;
                    jx2 = unchecked(j + 1);
                    break;
                }
            }
        }

        // The z direction is interpolated first, along rows ix1 and ix2, and the two results are
        // then interpolated along x.
        y1 = GridArray[ix1, jx1];
        y2 = GridArray[ix1, jx2];
        x1 = GridArray[0, jx1];
        x2 = GridArray[0, jx2];
        x1y = LinearIntepolation(x1, y1, x2, y2, z);
        y3 = GridArray[ix2, jx1];
        y4 = GridArray[ix2, jx2];
        x2y = LinearIntepolation(x1, y3, x2, y4, z);
        x1 = GridArray[ix1, 0];
        x2 = GridArray[ix2, 0];
        y = LinearIntepolation(x1, x1y, x2, x2y, x);
        return y;
    }

    // The Colebrook (universal) equation, estimation of Fanning friction coefficient
    public static float Colebrook(float dh, float W, float r, float v, ref float Re)
    {
        // If any input is non-positive, 1 is returned and Re is left unchanged.
        float Colebrook = 1f;
        if (dh <= 0f | W <= 0f | v <= 0f)
            return Colebrook;
        // Example: dh is divided by 1000 and v is multiplied by 1e-6. With W = 2, dh = 50 and v =
        // 1, Re = 2 * 0.05 * 1e6 / 1 = 100000.
        Re = W * (dh / 1000f) * 1000000f / v;
        // Reynolds number (dimensionless)
        double dsll = r / (dh * 3.71);
        // Y1 stands for 1/sqrt(f). The loop looks for a root of Y + 2*log10(r/(3.71*dh) +
        // 2.51*Y/Re) = 0.
        double T = 2.51d / Re;
        double Y1 = (1.0d - dsll) / T;
        // Log10 returns 0 for a non-positive argument, so the residual never becomes NaN.
        double Y2 = Y1 + 2.0d * Log10((float)(dsll + (T * Y1)));
        // Y1 is halved while the residual is positive and grown by half while it is negative. The
        // loop stops once the residual is within 0.1, so the result is approximate.
        while (Abs(Y2) > 0.1d)
        {
            if (Y2 > 0.0d)
                Y1 /= 2.0d;
            else
                Y1 += Y1 / 2.0d;
            Y2 = Y1 + 2.0d * Log10((float)(dsll + (T * Y1)));
        }

        // f = 1 / Y1². For example, Y1 = 8 gives 0.015625.
        Colebrook = (float)(1.0d / Pow(Y1, 2.0d));
        return Colebrook;
    }

    // This function is used to substitute two lines in a 2 dimensional array
    // For example nRow1 = 5 and nRow2 = 6 will cause lines 5 and 6 to be substituted with each other, where as nRow1 = 5 and nRow2 = 8 will cause line 5 to become line 8 and vice versa

    // O(n) algorithm!
    public static void Array2DSwap(double[,] GridArray, int nRow1, int nRow2)
    {
        double[,] Temp;
        int i;
        int RowCount = Information.UBound(GridArray, 1);
        Temp = new double[unchecked(RowCount + 1), 1];
        {
            int loopTo = RowCount;
            for (i = 0; i <= loopTo; i++)
                Temp[i, 0] = GridArray[i, nRow1];
        }

        {
            int loopTo1 = RowCount;
            for (i = 0; i <= loopTo1; i++)
                GridArray[i, nRow1] = GridArray[i, nRow2];
        }

        {
            int loopTo2 = RowCount;
            for (i = 0; i <= loopTo2; i++)
                GridArray[i, nRow2] = Temp[i, 0];
        }
    }

    // This function requires two coordinates to works, it uses these coordinates to create a regular linear line
    // Coordinates can be any two numbered variable, the x corresponds to x1 and x2 while the y corresponds to y1 and y2 (x1 -- y1) --- (x2 -- y2)
    // A line is created spanning through these 2 points
    public static double LinearIntepolation(double x1, double y1, double x2, double y2, double x)
    {
        double[] aXY;
        if (x1 == x2)
            return y1;
        aXY = polynomial(new double[][] { new double[] { x1, y1 }, new double[] { x2, y2 } });
        return aXY[0] * x + aXY[1];
    }

    // Bilinear interpolation, falls back to linear interpolation when one of the two axes has no extent
    public static float BilinearInterpolation(float x1, float y1, float x2, float y2, float x, float y, float v11, float v12, float v21, float v22)
    {
        // Exactly one axis has no extent here, so the problem collapses to a 1D interpolation.
        // When x has no extent, the x variables are reused to hold the y axis, with v11 and v12 as
        // the endpoints.
        if (x2 == x1 ^ y1 == y2)
        {
            if (x2 == x1)
            {
                x1 = y1;
                y1 = v11;
                x2 = y2;
                y2 = v12;
                x = y;
            }
            else
            {
                y1 = v11;
                y2 = v21;
            }
            if (x1 == x2)
                return x1;
            return y1 + (x - x1) * (y2 - y1) / (x2 - x1);
        }
        else if (x2 == x1 & y1 == y2)
            return v11;

        float R1 = (x2 - x) / (x2 - x1) * v11 + ((x - x1) / (x2 - x1) * v21);
        float R2 = (x2 - x) / (x2 - x1) * v12 + ((x - x1) / (x2 - x1) * v22);
        float P = (y2 - y) / (y2 - y1) * R1 + ((y - y1) / (y2 - y1) * R2);
        return P;
    }


    // This function returns the next standard value that is not below nValue and sets diff by reference to the step belonging to it
    public static double NormalizeNumber(double nValue, ref double diff)
    {
        int i, k;
        var aValues = new ArrayList();
        double[] Multiplyer = new double[] { 1.0d, 1.2d, 1.5d, 2.0d, 2.5d, 3.0d, 4.0d, 5.0d, 6.0d, 8.0d };
        double[] Dif = new double[] { 0.1d, 0.12d, 0.15d, 0.2d, 0.25d, 0.3d, 0.5d, 0.5d, 1.0d, 1.0d };
        var aDiff = new ArrayList();
        // The standard series is the 10 multipliers times 10^-1 up to 10^5, which gives 70 values
        // from 0.1 to 800000 in ascending order.
        i = -1;
        do
        {
            int loopTo = Information.UBound(Multiplyer, 1);
            for (k = 0; k <= loopTo; k++)
            {
                aValues.Add(Multiplyer[k] * System.Math.Pow(10d, i));
                aDiff.Add(Dif[k] * System.Math.Pow(10d, i));
            }

            i += 1;
        }
        while (i <= 5);
        // Example: 3.7 selects 4.0 with diff 0.5. A value equal to a series entry returns that
        // entry.
        i = Find_N(aValues, nValue);
        if (i > -1)
        {
            diff = Conversions.ToDouble(aDiff[i]);
            return Conversions.ToDouble(aValues[i]);
        }
        // Above 800000 the result is 0 and diff is left unchanged.
        return 0d;
    }

    // This function takes as input values seperated by a comma and returns an array of these numbers
    public static ArrayList SeparateNumbers(string sValues)
    {
        string[] s = sValues.Split(new char[] { ',' });
        var aResult = new ArrayList();
        if (s is not null && s.Length > 0)
        {
            int loopTo = unchecked(s.Length - 1);
            for (int i = 0; i <= loopTo; i++)
            {
                // Entries that do not parse as float under the current culture are dropped without
                // notice, so the result can be shorter than the input.
                if (float.TryParse(s[i], out float X))
                    aResult.Add(X);
            }
        }

        return aResult;
    }

    // This function takes as input values seperated by a specified seperator and returns an array of these numbers
    public static float[] SeperateNumbers(string sValues, string Seperator)
    {
        string[] s;
        s = Strings.Split(sValues, Seperator);
        var aResult = new ArrayList();
        if (s is not null && s.Length > 0)
        {
            int loopTo = unchecked(s.Length - 1);
            for (int i = 0; i <= loopTo; i++)
            {
                // Entries that do not parse as float under the current culture are dropped without
                // notice, so the result can be shorter than the input.
                if (float.TryParse(s[i], out float Temp))
                    aResult.Add(Temp);
            }
        }

        return (float[])aResult.ToArray(typeof(float));
    }

    // This function takes a value and returns the index of the value inside an array that falls between the given value, the array is expected to be sorted.
    public static int Find_N(double[] aValues, double Value)
    {
        // This returns the index i of the upper end of the first interval [a[i-1], a[i]] that
        // contains Value. A value at or below the first element gives 0, and a value above the
        // last gives -1.
        int i;
        if (Value <= aValues[0])
            return 0;
        if (Value > aValues[unchecked(aValues.Length - 1)])
            return -1;
        int loopTo = unchecked(aValues.Length - 1);
        for (i = 1; i <= loopTo; i++)
        {
            if (Value >= aValues[unchecked(i - 1)] && Value <= aValues[i])
                return i;
        }

        return -1;
    }

    // This function takes a value and returns the index of the value inside an array that falls between the given value, the array is expected to be sorted.
    public static int Find_N(ArrayList aValues, double Value)
    {
        int i;
        int iCount = unchecked(aValues.Count - 1);
        // The comparisons convert the entries to float, so values that differ only beyond single
        // precision can match the same index.
        if (Value <= Conversions.ToSingle(aValues[0]))
            return 0;
        if (Value > Conversions.ToSingle(aValues[iCount]))
            return -1;
        int loopTo = iCount;
        for (i = 1; i <= loopTo; i++)
        {
            if (Value >= Conversions.ToSingle(aValues[unchecked(i - 1)]) & Value <= Conversions.ToSingle(aValues[i]))
                return i;
        }

        return -1;
    }

    // This function takes an array of (X, Y) points as input and returns the coefficients of the polynomial passing through them
    public static double[] polynomial(double[][] aXY)
    {
        // The coefficients are returned from the highest power of x down to the constant
        // For example, if given [2, 3], [3, 4] it will return [1, 1] for the equation x + 1

        int k, i, l, j;
        int n = Information.UBound(aXY, 1);
        double m, temp;
        double[,] aSys;
        var aAnswer = new double[unchecked(n + 1)]; // coefficients array
        aSys = new double[unchecked(n + 1 + 1), unchecked(n + 1)]; // Linear system array

        // preparing our system matrix
        
        // filling coefficient array 
        {
            var loopTo = n;
            for (i = 0; i <= loopTo; i++)
            {
                var loopTo1 = unchecked(n - 1);
                for (j = 0; j <= loopTo1; j++)
                    aSys[j, i] = Pow(aXY[i][0], unchecked(n - j));
                // Our final constant are all at index n
                aSys[n, i] = 1.0d;
                // Equalized with this
                aSys[n + 1, i] = aXY[i][1];
            }
        }

        {
            var loopTo2 = unchecked(n - 1);
            for (i = 0; i <= loopTo2; i++)
            {
                // Finding the pivot
                l = i;
                {
                    var loopTo3 = n;
                    for (k = unchecked(i + 1); k <= loopTo3; k++)
                        l = Conversions.ToInteger(Interaction.IIf(System.Math.Abs(aSys[i, l]) >= System.Math.Abs(aSys[i, k]), l, k));
                }

                // Swapping so that the pivot becomes line i
                Array2DSwap(aSys, i, l);
                {
                    var loopTo4 = n;
                    for (j = unchecked(i + 1); j <= loopTo4; j++)
                    // sytem solving
                    // cleaning up the lines
                    {
                        // A row that already has zero in the pivot column needs no elimination.
                        if (aSys[i, j] == 0.0d)
                            continue;

                        m = aSys[i, j] / aSys[i, i];
                        aSys[i, j] = 0.0d;
                        {
                            var loopTo5 = unchecked(n + 1);
                            for (k = unchecked(i + 1); k <= loopTo5; k++)
                                aSys[k, j] = aSys[k, j] - m * aSys[k, i];
                        }
                    }
                }
            }
        }

        // Finding the values
        {
            // If a pivot is zero, that coefficient stays 0 instead of dividing by zero.
            if (!(aSys[n, n] == 0.0d))
                aAnswer[n] = aSys[n + 1, n] / aSys[n, n];
        }

        {
            var loopTo7 = unchecked(n - 1);
            // Back substitution runs from the last unknown to the first, using the coefficients
            // already solved.
            for (j = loopTo7; j >= 0; j += -1)
            {
                temp = 0.0d;
                var loopTo8 = unchecked(j + 1);
                for (k = n; k >= loopTo8; k += -1)
                    temp += aSys[k, j] * aAnswer[k];

                if (!(aSys[j, j] == 0.0d))
                    aAnswer[j] = (aSys[n + 1, j] - temp) / aSys[j, j];
            }
        }

        return aAnswer;
    }

    // This function determines whether two lines that are are in the form of [x, y] will intersect and if so will yield the coordinates of their intersection.
    public static float[] IntersectionOfTwoLines(float[] axy1, float[] axy2, float[] axy3, float[] axy4)
    {
        // if the lines are detected to some up as implausible this function is to return Nothing, otherwise they are to be treated as floats
        float b = default, c = default, d = default, l = default;
        float[] aReturnAnswer = null;
        float x1 = axy1[0];
        float y1 = axy1[1];
        float x2 = axy2[0];
        float y2 = axy2[1];
        // b and c are the slope and intercept of line 1, and d and l those of line 2. They stay 0
        // for a vertical line, and the branches below handle that case separately.
        if (!(x1 == x2))
        {
            b = (y1 - y2) / (x1 - x2);
            c = (x1 * y2 - x2 * y1) / (x1 - x2);
        }

        float x3 = axy3[0];
        float y3 = axy3[1];
        float x4 = axy4[0];
        float y4 = axy4[1];
        if (!(x3 == x4))
        {
            d = (y3 - y4) / (x3 - x4);
            l = (x3 * y4 - x4 * y3) / (x3 - x4);
        }

        float x, y;
        if (x1 == x2 & !(x3 == x4))
        {
            x = x1;
            y = d * x + l;
        }
        else if (x1 == x2 & x3 == x4)
            return aReturnAnswer;
        else if (!(x1 == x2) & x3 == x4)
        {
            x = x3;
            y = b * x + c;
        }
        else if (b == d)
            return aReturnAnswer;
        else
        {
            x = -(c - l) / (b - d);
            y = b * x + c;
        }

        aReturnAnswer = new[] { x, y };
        return aReturnAnswer;
    }

    // This function gives the roots of a parabola constructed from the a b c variables given that there are no imaginary roots.
    public static float[] RootsOfParabola(double a, double B, double c)
    {
        // The discriminant is computed in float. A negative value means there are no real roots,
        // and null is returned.
        float SquareRoot = (float)(System.Math.Pow(B, 2d) - (4d * a * c));
        if (SquareRoot < 0f)
            return null;
        // Root1 always uses +sqrt and Root2 uses -sqrt.
        float Root1 = (float)((-B + System.Math.Pow(SquareRoot, 0.5d)) / (2.0d * a));
        float Root2 = (float)((-B - System.Math.Pow(SquareRoot, 0.5d)) / (2.0d * a));
        return new[] { Root1, Root2 };
    }

    // ArcSin - The Inverse of Sine
    // ArcSin(x) will compute the angle (in radian) whose sine equals x
    public static double ArcSin(double x)
    {
        if (x == 1.0d)
            return Pi / 2.0d;
        if (x == -1.0d)
            return -Pi / 2.0d;
        return Atan(x / Sqrt((-(x * x)) + 1.0d));
    }

    // This function rescales all the values of an array so that the smallest becomes newMin and the biggest becomes newMax, the rest are interpolated in between
    // ex. NormalizeArray({0.1, 3.5, 4.5, 1.2}) --> topValue = 4.5, bottomValue = 0.1 --> 0.1 becomes 0, 4.5 becomes 1 and the rest are interpolated linearly.
    public static float[] NormalizeArray(float[] array, float newMin = 0f, float newMax = 1f)
    {
        var normalizedArray = new float[array.Length];
        float topValue = array[0];
        float bottomValue = array[0];
        foreach (float val in array)
        {
            if (val > topValue)
                topValue = val;
            if (val < bottomValue)
                bottomValue = val;
        }

        {
            var loopTo = unchecked(array.Length - 1);
            for (int i = 0; i <= loopTo; i++)
            {
                // If every value is equal, each entry is set to newMax.
                if (topValue - bottomValue != 0f)
                    normalizedArray[i] = newMin + (array[i] - bottomValue) * (newMax - newMin) / (topValue - bottomValue);
                if (topValue == bottomValue)
                    normalizedArray[i] = newMax;
            }
        }

        return normalizedArray;
    }

    // Natural logarithm
    public static double Ln(double x)
    {
        return System.Math.Log(x) / System.Math.Log(e);
    }

    // This function takes n1 as a reference and the given multiplier and returns the first number higher than N1 which is divisible by Multipler.
    // Ex. Get-Next-Multiple(19, 3) -> 21
    public static int GetNextMultiple(double n1, int Multiplier)
    {
        // Example: 19 / 3 rounds to 6. Since 18 < 19, res becomes 7 and the result is 21. An n1
        // that is already a multiple is returned unchanged.
        var res = (int)System.Math.Round(n1 / Multiplier);
        if (unchecked(res * Multiplier) < n1)
            res += 1;
        return unchecked(res * Multiplier);
    }

    // This function is used to compare two floats since you can't simply equate them.
    // E.g Comparing two "identical" numbers that have different significant figures --> 4.5 and 4.49999999999999999 are NOT identical
    // This function takes a difference threshold and returns whether the numbers difference is lower than the given threshold
    public static bool DoublesAreEqual(double num1, double num2, double threshold = 0.001d)
    {
        // The comparison is strict, so a difference exactly equal to threshold counts as unequal.
        return System.Math.Abs(num1 - num2) < threshold;
    }

    // Matematical Complex functions

    // This function updatse the x, y values to the product of the two given complex numbers 
    public static void ComplexNumbersProduct(double a, double b, double c, double d, ref double x, ref double y)
    {
        x = (a * c) - (b * d);
        y = (a * d) + (b * c);
    }

    // This function updates the x, y values to the division result of the two complex numbers
    public static void ComplexNumbersDivision(double a, double b, double c, double d, ref double x, ref double y)
    {
        // A zero divisor (c = d = 0) gives NaN or infinity.
        x = ((a * c) + (b * d)) / (Pow(c, 2d) + Pow(d, 2d));
        y = ((b * c) - (a * d)) / (Pow(c, 2d) + Pow(d, 2d));
    }
}
