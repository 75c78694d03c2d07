' Draws a set of flat outlines into the VectorDraw control `vd` when Button1 is clicked.
' CreateGonia clears the model and builds one drawing per top height. Each drawing comes from
' GetGoniaFigures, which joins four bottom outlines from GetGoniaBottom with four top outlines
' from GetGoniaTop. The top outlines are turned upright and moved before they are returned. Each
' drawing is then shifted along X, added to the model, and the view is zoomed to fit.
Imports VelmeMex.Geometry

Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries

Namespace Drawings
Public Class frmDebugDrawings
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        CreateGonia()
    End Sub

    Private Sub CreateGonia()
        ' Clearing first keeps repeated clicks from stacking new drawings on top of old ones.
        vd.BaseControl.ActiveDocument.Model.Entities.RemoveAll()
        vd.BaseControl.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        vd.BaseControl.ActiveDocument.GlobalRenderProperties.CustomRenderTypeName = ""

        ' Each drawing is 0.18 long, so a 0.2 step leaves a 0.02 gap. The four drawings start at x
        ' = 0, 0.2, 0.4 and 0.6.
        Dim minDistance = 0.2

        ' Each value becomes the height of the top outline, giving one drawing per height.
        Dim heights As New List(Of Double) From {0.075, 0.11, 0.16, 0.22}

        For i = 0 To heights.Count - 1
            Dim figures = GetGoniaFigures(vd.BaseControl.ActiveDocument, heights(i))
            ' A new matrix is built on each pass, so each offset is applied once and does not
            ' build up across drawings.
            Dim translate As New VectorDraw.Geometry.Matrix()
            translate.TranslateMatrix(i * minDistance, 0, 0)

            figures.ForEach(Sub(f)
                                f.Transformby(translate)
                                vd.BaseControl.ActiveDocument.Model.Entities.Add(f)
                            End Sub)
        Next

        ' Zooming to extents after all additions makes the whole row of drawings fit in the view.
        vd.BaseControl.ActiveDocument.ZoomExtents()
        vd.BaseControl.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Returns eight figures: the four bottom outlines first, then the four top outlines at the
    ''' given height.
    ''' </summary>
    Private Function GetGoniaFigures(document As vdDocument, topLength As Double) As List(Of vdFigure)
        Dim result As New List(Of vdFigure)
        Dim bottom = GetGoniaBottom(document)
        result.AddRange(bottom)

        Dim top = GetGoniaTop(document, topLength)
        result.AddRange(top)


        Return result
    End Function

    ''' <summary>
    ''' Lays out four closed black outlines in the XY plane inside a 0.18 × 0.075 box with its
    ''' corner at the origin. They are the outer rounded box, two slots and a centre square.
    ''' </summary>
    Private Function GetGoniaBottom(document As vdDocument) As List(Of vdFigure)
        Dim color As Color = System.Drawing.Color.Black
        Dim overallThickness = 0.008
        Dim resolution = 20
        Dim cornerRadius = 0.006
        Dim overallLength = 0.18
        Dim overallThickess = 0.075


        'Outer ring
        Dim outerSquareMiddle As Point = New Point(overallLength / 2, overallThickess / 2, 0, -1, -1)
        Dim outerSquare As Polyline = CommonShapes.GetRoundRectangle(outerSquareMiddle, overallLength, overallThickess, resolution, 0, cornerRadius)

        'Left white square in Goinia
        Dim right = 0.13
        ' The centre y works out to (0.075 − 0.043)/2 + 0.0215 = 0.0375, which is mid-height of
        ' the outer box.
        Dim leftWhiteSquareHeight = 0.043
        Dim leftWhiteSquareWidth = 0.013

        ' The first slot starts half of `right` left of centre, at 0.09 − 0.065 = 0.025. A point
        ' `right` further along X then lands at 0.155, the mirror of 0.025 about the centre.
        Dim leftWhiteMiddle As Point = New Point(overallLength / 2 - right / 2, (overallThickess - leftWhiteSquareHeight) / 2 + leftWhiteSquareHeight / 2, 0, -1, -1)
        Dim leftWhiteSquare As Polyline = CommonShapes.GetRoundRectangle(leftWhiteMiddle, leftWhiteSquareWidth, leftWhiteSquareHeight, resolution, cornerRadius)
        Dim rightWhiteSquare As Polyline = CommonShapes.GetRoundRectangle(leftWhiteMiddle.PolarRight(right), leftWhiteSquareWidth, leftWhiteSquareHeight, resolution, cornerRadius)

        'Black center square in goiain
        Dim centerSquareWidth = 0.013
        Dim centerBlackMiddle As Point = New Point(overallLength / 2, overallThickess / 2, 0, -1, -1)
        Dim centerBlackSquare As Polyline = CommonShapes.GetRoundRectangle(centerBlackMiddle, centerSquareWidth, centerSquareWidth, resolution, cornerRadius)

        ' Each Polyline is turned into a closed VectorDraw polyline. Cast makes the result fit the
        ' List(Of vdFigure) return type.
        Return (New List(Of Polyline) From {outerSquare, leftWhiteSquare, rightWhiteSquare, centerBlackSquare}).Select(Function(p) p.ToVdPolyline(document, color, VdConstLineWeight.lw_000, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)).Cast(Of vdFigure)().ToList()

    End Function

    ''' <summary>
    ''' Builds the same four-part layout, but the outer box height is `height`.
    ''' </summary>
    Private Function GetGoniaTop(document As vdDocument, Optional height As Double = 0.075) As List(Of vdFigure)
        Dim color As Color = System.Drawing.Color.Black
        Dim overallThickness = 0.008
        Dim resolution = 20
        Dim cornerRadius = 0.0045
        Dim overallLength = 0.18

        Dim overallThickess = height


        'Outer ring
        Dim outerSquareMiddle As Point = New Point(overallLength / 2, overallThickess / 2, 0, -1, -1)
        Dim outerSquare As Polyline = CommonShapes.GetRoundRectangle(outerSquareMiddle, overallLength, overallThickess, resolution, cornerRadius, 0)

        'Left white square in Goinia
        Dim right = 0.07
        Dim leftWhiteSquareHeight = 0.01
        Dim leftWhiteSquareWidth = 0.05


        ' Each slot is placed so its top edge sits 0.018 below the outer top. With height 0.075,
        ' the centre y is 0.075 − 0.018 − 0.025 = 0.032, so the slot runs from 0.007 to 0.057.
        Dim leftWhiteMiddle As Point = New Point(overallLength / 2 - right / 2, overallThickess - 0.018 - (leftWhiteSquareWidth / 2), 0, -1, -1)
        ' Width 0.01 and height 0.05 are passed in this order, so the slots stand tall.
        Dim leftWhiteSquare As Polyline = CommonShapes.GetRoundRectangle(leftWhiteMiddle, leftWhiteSquareHeight, leftWhiteSquareWidth, resolution, cornerRadius)
        Dim rightWhiteSquare As Polyline = CommonShapes.GetRoundRectangle(leftWhiteMiddle.PolarRight(right), leftWhiteSquareHeight, leftWhiteSquareWidth, resolution, cornerRadius)

        Dim goniaWidth = 0.009

        'Black center square in goiain
        Dim centerSquareWidth = goniaWidth
        ' The centre bar shares the slots' vertical span, but it is only 0.009 wide.
        Dim centerBlackMiddle As Point = New Point(overallLength / 2, height - 0.018 - (leftWhiteSquareWidth / 2), 0, -1, -1)
        Dim centerBlackSquare As Polyline = CommonShapes.GetRoundRectangle(centerBlackMiddle, centerSquareWidth, leftWhiteSquareWidth, resolution, cornerRadius)

        Dim result As List(Of vdFigure) = (New List(Of Polyline) From {outerSquare, leftWhiteSquare, rightWhiteSquare, centerBlackSquare}).Select(Function(p) p.ToVdPolyline(document, color, VdConstLineWeight.lw_000, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)).Cast(Of vdFigure)().ToList()

        Dim translate As New VectorDraw.Geometry.Matrix()
        ' A quarter turn about X moves the outline's y values into z, so the top outline stands
        ' upright. The 0.075 shift in Y matches the height of the bottom outline.
        translate.RotateXMatrix(System.Math.PI / 2)
        translate.TranslateMatrix(0, 0.075, 0)
        result.ForEach(Sub(f)
                           f.Transformby(translate)
                       End Sub)
        Return result

    End Function
End Class
End Namespace
