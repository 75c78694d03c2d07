Imports System.Math

Namespace Drawings
Public Class EasingFunctions

  ''' <summary>
  ''' Interpolation: acceleration - from 0 (no acceleration) to 3 (maximum acceleration).
  ''' </summary>
  Public Shared ReadOnly Property EaseInQuad As Func(Of Double, Double)
    Get
      ' Input runs from 0 to 1, with 0 mapping to 0 and 1 mapping to 1; 0.5 gives 0.25.
      Return Function(x As Double) Pow(x, 2)
    End Get
  End Property

  ''' <summary>
  ''' Slows motion - from 0 (no quadratic deceleration) to 3 (maximum quadratic deceleration). Fast Start and very slow end.
  ''' </summary>
  Public Shared ReadOnly Property EaseOutQuad As Func(Of Double, Double)
    Get
      ' 0.5 gives 0.75.
      Return Function(x As Double) 1 - (1 - x) * (1 - x)
    End Get
  End Property

  ''' <summary>
  ''' combine easeIn and easeOut - from 0 to 100. Slow at start, speeds up, slows down at end.
  ''' </summary>
  ''' <returns>slow at start, speeds up, slows down at end</returns>
  Public Shared ReadOnly Property EaseInOutQuad As Func(Of Double, Double)
    Get
      Return Function(x As Double)
               ' Both branches give 0.5 at x = 0.5, so the curve has no jump; 0.25 gives 0.125 and
               ' 0.75 gives 0.875.
               If x < 0.5 Then
                 Return 2 * x * x
               Else
                 Return 1 - Pow(-2 * x + 2, 2) / 2
               End If
             End Function
    End Get
  End Property

  ''' <summary>
  ''' Self similar at both end - x^3
  ''' interpolation: acceleration (cubic)
  ''' </summary>
  Public Shared ReadOnly Property EaseInCubic As Func(Of Double, Double)
    Get
      ' 0.5 gives 0.125.
      Return Function(x As Double) Pow(x, 3)
    End Get
  End Property

  ''' <summary>
  ''' decelerating to zero velocity - (1 - t)^3
  ''' </summary>
  Public Shared ReadOnly Property EaseOutCubic As Func(Of Double, Double)
    Get
      ' 0.5 gives 0.875.
      Return Function(x As Double) 1 - Pow((1 - x), 3)
    End Get
  End Property

  ''' <summary>
  ''' external circle
  ''' </summary>
  Public Shared ReadOnly Property EaseInCircle As Func(Of Double, Double)
    Get
      ' For x beyond -1..1, Sqrt gets a negative argument and returns NaN; 0.5 gives about 0.134.
      Return Function(x As Double) 1 - Sqrt(1 - Pow(x, 2))
    End Get
  End Property

  ''' <summary>
  ''' internal circle
  ''' </summary>
  Public Shared ReadOnly Property EaseOutCircle As Func(Of Double, Double)
    Get
      ' For x outside 0..2 the result is NaN; 0.5 gives about 0.866.
      Return Function(x As Double) Sqrt(1 - Pow(x - 1, 2))
    End Get
  End Property


End Class
End Namespace
