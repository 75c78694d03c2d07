''' <summary>
''' Content element holding a fraction as three strings, plus a style and two column widths (2 each
''' by default), all as public mutable fields. ToString renders it as "Result = Enumerator /
''' Denominator", e.g. "x = a / b". Copy builds a new instance from the same field values, so the
''' Style object is shared with the original, not duplicated.
''' </summary>
Public Class FractionEquation
    Inherits Element

    Public Result As String
    Public Enumerator As String

    Public Denominator As String
    Public Style As Style
    Public Column1Width As Single
    Public Column2Width As Single

    Public Sub New(sStyle As Style, sResult As String, sEnumerator As String, sDenominator As String, Optional nColumn1Width As Single = 2, Optional nColumn2Width As Single = 2)
        MyBase.New()
        Me.Style = sStyle

        Result = sResult
        Enumerator = sEnumerator
        Denominator = sDenominator

        Column1Width = nColumn1Width
        Column2Width = nColumn2Width

    End Sub

    Public Overrides Function ToString() As String
        ToString = Result & " = " & Enumerator & " / " & Denominator
    End Function

    Public Overrides Function Copy() As Element
        Return New FractionEquation(Style, Result, Enumerator, Denominator, Column1Width, Column2Width)
    End Function

End Class
