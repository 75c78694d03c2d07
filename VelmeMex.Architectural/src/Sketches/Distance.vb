' Builds a dimension annotation between two points as a list of VectorDraw figures to be added to
' a drawing. The constructor stores the settings, fixes the displayed length and estimates the
' label width. GetSketch shifts both endpoints sideways by Offset and draws two dark gray lines
' from the ends toward the middle, leaving a gap for the label. It adds optional end ticks and a
' centered, rotated text label. The second GetSketch overload lets callers pass the wrapping
' Document instead of the raw vdDocument.
Option Strict Off
Imports System.Drawing
Imports System.Math
Imports System.Windows.Forms
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Professional
Imports Point = VelmeMex.Geometry.Point

Namespace Sketches
Public Class Distance

    Public p1 As Point
    Public p2 As Point
    Public TextHeight As Double
    Public Unit As String
    Public DecimalPlaces As Integer
    Public Offset As Double
    Public LeftVertical As Boolean
    Public RightVertical As Boolean
    Public ExtraText As String
    Public TextWidth As Double
    Public Length As Double
    Public Sub New(pp1 As Point, pp2 As Point, nTextHeight As Double, sUnit As String, Optional nDecimalPlaces As Integer = 2, Optional nOffset As Double = 0,
                   Optional ByVal lLeftVertical As Boolean = True, Optional ByVal lRightVertical As Boolean = True, Optional sExtraText As String = "",
                   Optional ByVal nOverideLength As Double = -1)
        p1 = pp1
        p2 = pp2
        TextHeight = nTextHeight
        Unit = sUnit
        DecimalPlaces = nDecimalPlaces
        Offset = nOffset
        LeftVertical = lLeftVertical
        RightVertical = lRightVertical
        ExtraText = sExtraText

        ' A negative override, the default -1, means the label shows the measured 2D distance;
        ' zero or any positive value replaces it.
        Me.Length = If(nOverideLength < 0, p1.Distance2D(p2), nOverideLength)

        Dim TextDistance As String = ExtraText + Length.ToString("N" & DecimalPlaces) & Unit
        ' The label width is estimated as 0.8 text heights per character. With height 1, "N2" and
        ' unit "m", a length of 10 gives "10.00m", six characters, so the width is 4.8.
        TextWidth = TextHeight * TextDistance.Length * 0.8
    End Sub

    Public Function GetSketch(d As vdObjects.vdDocument, Optional ByVal suppressLinesIfDistanceTooSmall As Boolean = True) As List(Of vdPrimaries.vdFigure)


        Dim out As New List(Of vdPrimaries.vdFigure)
        ' Line geometry always uses the measured distance, while the label text uses Length, which
        ' may be overridden.
        Dim Distance As Double = p1.Distance2D(p2)

        Dim TextDistance As String = ExtraText + Length.ToString("N" & DecimalPlaces)
        TextDistance += Unit
        Dim Angle As Double = p1.GetAngle(p2)

        Dim TextWidth As Double = TextHeight * TextDistance.Length * 0.8

        ' Both offset points are moved perpendicular to the p1→p2 direction by +π/2. A negative
        ' Offset places the dimension on the other side.
        Dim p10 As Point = p1.Polar(Angle + PI / 2, Offset)
        Dim p20 As Point = p2.Polar(Angle + PI / 2, Offset)

        ' When suppression is on and the label is wider than the span, only the text is emitted.
        If suppressLinesIfDistanceTooSmall = False OrElse Not TextWidth > Distance Then

            ' Each half-line runs up to the label gap. With distance 10 and width 4.8, each line
            ' is 10/2 − 2.4 = 2.6 long.
            Dim distanceLine1 = New vdFigures.vdLine(d, p10.TogPoint(), p10.Polar(Angle, Distance / 2 - TextWidth / 2).TogPoint())
            distanceLine1.PenColor.SystemColor = Color.DarkGray
            out.Add(distanceLine1)


            Dim distanceLine2 = New vdFigures.vdLine(d, p20.TogPoint(), p20.Polar(Angle + PI, Distance / 2 - TextWidth / 2).TogPoint())
            distanceLine2.PenColor.SystemColor = Color.DarkGray
            out.Add(distanceLine2)


            If LeftVertical Then
                ' The tick spans Offset in total, centered on the offset point, so it has zero
                ' length when Offset is 0.
                Dim vertical1 As New vdFigures.vdLine(d, p10.Polar(Angle + PI / 2, Offset / 2).TogPoint(), p10.Polar(Angle + 3 * PI / 2, Offset / 2).TogPoint())
                vertical1.PenColor.SystemColor = Color.DarkGray
                out.Add(vertical1)
            End If


            If RightVertical Then
                Dim vertical2 As New vdFigures.vdLine(d, p20.Polar(Angle + PI / 2, Offset / 2).TogPoint(), p20.Polar(Angle + 3 * PI / 2, Offset / 2).TogPoint())
                vertical2.PenColor.SystemColor = Color.DarkGray
                out.Add(vertical2)

            End If

        End If

        Dim t As New vdFigures.vdText(d, TextDistance, p10.Polar(Angle, Distance / 2).TogPoint(), TextHeight, Global.VectorDraw.Professional.Constants.VdConstHorJust.vdTextHorMid, Global.VectorDraw.Professional.Constants.VdConstVerJust.vdTextVerMid, Nothing)
        ' Angles above 3π/2 are kept. Angles between π and 3π/2 lose π, and angles between π/2 and
        ' π gain π.
        Select Case Angle
            Case > 3 * PI / 2
            Case > PI
                Angle -= PI
            Case > PI / 2
                Angle += PI
        End Select
        t.Rotation = Angle

        t.PenColor.SystemColor = Color.DarkGray
        out.Add(t)

        Return out
    End Function

    Public Function GetSketch(d As VelmeMex.Drawings.Document) As List(Of vdPrimaries.vdFigure)
        ' This overload uses the default suppression setting.
        Return GetSketch(d.vdDoc)
    End Function


End Class
End Namespace
