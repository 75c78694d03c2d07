Option Explicit On
Option Strict On
Namespace StraightSkeleton
    ''' <summary>
    ''' A square matrix of doubles, given by its rows, with its determinant.
    ''' </summary>
    Public Class Matrix
        Private ReadOnly _Values As Double(,)

        ''' <summary>
        ''' A copy of the values, rows first (values(row, column)).
        ''' </summary>
        Public Sub New(ByVal values As Double(,))
            _Values = CType(values.Clone(), Double(,))
        End Sub

        ''' <summary>
        ''' The determinant, by Gaussian elimination with partial pivoting; 0 for a matrix that is
        ''' not square.
        ''' </summary>
        Public Function det() As Double
            Dim n As Integer = _Values.GetLength(0)
            If n <> _Values.GetLength(1) Then Return 0
            Dim a As Double(,) = CType(_Values.Clone(), Double(,))
            Dim result As Double = 1
            For col As Integer = 0 To n - 1
                Dim pivot As Integer = col
                For row As Integer = col + 1 To n - 1
                    If System.Math.Abs(a(row, col)) > System.Math.Abs(a(pivot, col)) Then pivot = row
                Next
                If a(pivot, col) = 0 Then Return 0
                If pivot <> col Then
                    For k As Integer = 0 To n - 1
                        Dim t As Double = a(col, k) : a(col, k) = a(pivot, k) : a(pivot, k) = t
                    Next
                    result = -result
                End If
                result *= a(col, col)
                For row As Integer = col + 1 To n - 1
                    Dim f As Double = a(row, col) / a(col, col)
                    For k As Integer = col To n - 1
                        a(row, k) -= f * a(col, k)
                    Next
                Next
            Next
            Return result
        End Function
    End Class
End Namespace
