' Builds a fixed-size schematic of a composite wall as VectorDraw figures: a wall 6 units long and
' 3 high, made of an infill panel, optional left and right columns and an optional top beam, plus
' red thermal bridge strips labelled with their code and Ψ value. GetSketch stores the settings in
' the field s and then runs the wall and bridge builders, which read that field. Each wall part is
' a coloured polyface raised from a rectangular footprint. Each part and each bridge carries a
' small text label moved into place by a rotation and translation matrix.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures

Namespace Sketches
Public Class CompositeWallSketcher
    Private document As vdDocument
    ''' <summary>
    ''' Holds the settings of the latest GetSketch call, so the builders only see valid values while
    ''' GetSketch is running.
    ''' </summary>
    Private s As CompositeWallSettings
    ''' <summary>
    ''' Depth of every wall part along Y, and the width of every thermal bridge strip.
    ''' </summary>
    Private Const wallThickness As Double = 0.25

    Friend Sub New(document As vdDocument)
        Me.document = document
    End Sub

    Public Function GetSketch(settings As CompositeWallSettings) As vdFigure()
        s = settings

        ' Wall part figures come first in the returned array and bridge figures follow.
        Return GetWallFigures.Concat(GetThermalBridgesFigures).ToArray
    End Function

    ''' <summary>
    ''' The parameter is untyped, so a value that is not a ConstructionType makes DirectCast throw
    ''' an InvalidCastException.
    ''' </summary>
    Private Function GetLabel(conType) As String
        Return DirectCast(conType, ConstructionType).CodeU
    End Function

    Private Function GetWallFigures() As IEnumerable(Of vdFigure)
        Dim vdFigures = New List(Of vdFigure)
        ' The infill fills the space between the columns and below the beam: with columns 0.3 and
        ' 0.4 wide and a 0.5 beam, it is 5.3 wide, starts at x = 0.3 and is 2.5 high.
        vdFigures.AddRange(GetWallPartFigures(6 - s.LeftColumnWidth.Value - s.RightColumnWidth.Value, wallThickness, 3 - s.BeamHeight.Value, New Point(s.LeftColumnWidth.Value, 0, 0), GetLabel(s.WallConstructionType.Obj), Color.LightGray))
        ' Columns run the full height of 3, and their labels are turned by -HalfPi so they read
        ' vertically.
        If s.LeftColumnWidth.Value > 0 Then vdFigures.AddRange(GetWallPartFigures(s.LeftColumnWidth.Value, wallThickness, 3, New Point(0, 0, 0), GetLabel(s.LeftColumnConstructionType.Obj), Color.Gray, -HalfPi, Color.White))
        If s.RightColumnWidth.Value > 0 Then vdFigures.AddRange(GetWallPartFigures(s.RightColumnWidth.Value, wallThickness, 3, New Point(6 - s.RightColumnWidth.Value, 0, 0), GetLabel(s.RightColumnConstructionType.Obj), Color.Gray, -HalfPi, Color.White))
        ' The beam spans the same width as the infill and sits on top of it, starting at z = 3 -
        ' BeamHeight.
        If s.BeamHeight.Value > 0 Then vdFigures.AddRange(GetWallPartFigures(6 - s.LeftColumnWidth.Value - s.RightColumnWidth.Value, wallThickness, s.BeamHeight.Value, New Point(s.LeftColumnWidth.Value, 0, 3 - s.BeamHeight.Value), GetLabel(s.BeamConstructionType.Obj), Color.DarkGray, , Color.White))

        Return vdFigures
    End Function

    Private Function GetThermalBridgesFigures() As IEnumerable(Of vdFigure)
        Dim vdFigures = New List(Of vdFigure)
        ' The bottom and top bridges span the whole 6-unit edge, and their z offsets of -0.2 and
        ' 0.2 put the labels below and above the edge.
        If s.AddWallBottomThermalBridge.Value Then vdFigures.AddRange(GetThermalBridgeFigures(Point.Zero, New Point(6, 0, 0), s.BottomThermalBridgeCode.Value, s.BottomThermalBridgePsi.Value,, -0.2,, 0.125))
        If s.AddWallTopThermalBridge.Value Then vdFigures.AddRange(GetThermalBridgeFigures(New Point(0, 0, 3), New Point(6, 0, 3), s.TopThermalBridgeCode.Value, s.TopThermalBridgePsi.Value,, 0.2,, 0.125))
        If s.AddWallLeftThermalBridge.Value Then vdFigures.AddRange(GetThermalBridgeFigures(New Point(0, 0, 0), New Point(0, 0, 3), s.LeftThermalBridgeCode.Value, s.LeftThermalBridgePsi.Value, -HalfPi, 0.1, -0.2, 0.125))
        If s.AddWallRightThermalBridge.Value Then vdFigures.AddRange(GetThermalBridgeFigures(New Point(6, 0, 0), New Point(6, 0, 3), s.RightThermalBridgeCode.Value, s.RightThermalBridgePsi.Value, -HalfPi, 0.1, 0.2, 0.125))
        ' Beam and column bridges are skipped when that part has zero size, even if they are
        ' switched on.
        If s.AddBeamThermalBridge.Value AndAlso s.BeamHeight.Value > 0 Then vdFigures.AddRange(GetThermalBridgeFigures(New Point(s.LeftColumnWidth.Value, 0, 3 - s.BeamHeight.Value), New Point(6 - s.RightColumnWidth.Value, 0, 3 - s.BeamHeight.Value), s.BeamThermalBridgeCode.Value, s.BeamThermalBridgePsi.Value,, -0.1))
        If s.AddLeftColumnThermalBridge.Value AndAlso s.LeftColumnWidth.Value > 0 Then vdFigures.AddRange(GetThermalBridgeFigures(New Point(s.LeftColumnWidth.Value, 0, 0), New Point(s.LeftColumnWidth.Value, 0, 3 - s.BeamHeight.Value), s.LeftColumnThermalBridgeCode.Value, s.LeftColumnThermalBridgePsi.Value, -HalfPi, 0.1, 0.1))
        If s.AddRightColumnThermalBridge.Value AndAlso s.RightColumnWidth.Value > 0 Then vdFigures.AddRange(GetThermalBridgeFigures(New Point(6 - s.RightColumnWidth.Value, 0, 0), New Point(6 - s.RightColumnWidth.Value, 0, 3 - s.BeamHeight.Value), s.RightColumnThermalBridgeCode.Value, s.RightColumnThermalBridgePsi.Value, -HalfPi, 0.1, -0.1))

        Return vdFigures
    End Function

    Private Function GetWallPartFigures(width As Double, length As Double, height As Double,
                                        point As Point, text As String, color As Color, Optional rotation As Double = 0,
                                        Optional textColor As Color = Nothing) As vdFigure()
        ' The footprint is width along X by length along Y at the base point, and
        ' GetPolyfaceFromBase raises it by height.
        Dim pl = (New Global.VelmeMex.Geometry.Rectangle(point, width, length)).ToPolyline
        Dim pface = CommonShapes.GetPolyfaceFromBase(document, pl, height, color)

        Dim t = New vdText(document, text, New gPoint(0, 0), 0.1) With {.HorJustify = 6, .VerJustify = 100}
        ' Color is a structure, so Nothing is its default value, and leaving textColor out keeps
        ' the text's default pen colour.
        If textColor <> Nothing Then t.PenColor.SystemColor = textColor
        ' Rotating about X stands the text up in the wall's face plane before the Y rotation, and
        ' Y = -0.01 keeps it just in front of the face at y = 0.
        Dim m = New Matrix
        m.RotateXMatrix(HalfPi)
        m.RotateYMatrix(rotation)
        m.TranslateMatrix(point.PolarRight(width / 2).WithExtraZ(height / 2).WithY(-0.01).TogPoint)
        t.Transformby(m)

        Return New vdFigure() {pface, t}
    End Function

    Private Function GetThermalBridgeFigures(fromPoint As Point, toPoint As Point, code As String, psi As Double, Optional rotation As Double = 0,
                                             Optional zOffset As Double = 0.1, Optional xOffset As Double = 0, Optional yOffset As Double = 0) As vdFigure()
        ' The closed strip runs along the edge from fromPoint to toPoint and is pushed back by
        ' wallThickness in Y, so it covers the wall's full depth at that edge.
        Dim pl = New Geometry.Polyline(True, fromPoint, toPoint, toPoint.WithExtraY(wallThickness), fromPoint.WithExtraY(wallThickness))
        Dim plo = pl.ToVdPolyline(document, Color.Red)
        Dim face = pl.To3DFace(document, Color.Red)

        ' N2 rounds Ψ to two decimals, so a psi of 0.153 shows as "0.15", using the current
        ' culture's separators.
        Dim t = New vdText(document, $"{code}, Ψ = {psi.ToString("N2")}", New gPoint(0, 0), 0.1) With {.HorJustify = 6, .VerJustify = 100}
        t.PenColor.SystemColor = Color.Red
        Dim m = New Matrix
        m.RotateXMatrix(HalfPi)
        m.RotateYMatrix(rotation)
        ' The label starts at the bridge's midpoint and is then moved by the x, y and z offsets,
        ' so the bottom bridge's label ends up 0.2 below the point (3, 0, 0).
        m.TranslateMatrix(New Line(fromPoint, toPoint).MidPoint.PolarRight(xOffset).WithExtraZ(zOffset).WithY(-0.01).PolarUp(yOffset).TogPoint)
        t.Transformby(m)

        Return New vdFigure() {plo, face, t}
    End Function
End Class
End Namespace
