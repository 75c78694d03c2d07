Option Strict Off
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Point = VelmeMex.Geometry.Point

Namespace Sketches
    Partial Public Class Sketcher

#Region " 3D Symbol Figures "

        ''' <summary>
        ''' Half a turn in radians, the angle Polar takes for the leftward direction.
        ''' </summary>
        Private Const LEFT As Double = System.Math.PI

        ''' <summary>
        ''' Green marks a selected symbol in every helper below, as the plain and image boxes of
        ''' GetSymbol3DSketch do.
        ''' </summary>
        Private Shared ReadOnly SelectedColor As System.Drawing.Color = System.Drawing.Color.FromArgb(0, 255, 0)

        Private Shared Function PickColor(Selected As Boolean, NormalColor As System.Drawing.Color) As System.Drawing.Color
            If Selected Then Return SelectedColor
            Return NormalColor
        End Function

        ''' <summary>
        ''' Moves a figure list by a matrix built from a rotation about Z and a translation to p.
        ''' The figures are drawn about the origin first, so the rotation turns them in place.
        ''' </summary>
        Private Shared Function PlaceFigures(figures As List(Of vdFigure), p As Point, Rotation As Double) As List(Of vdFigure)
            Dim m As New VectorDraw.Geometry.Matrix
            m.RotateZMatrix(Rotation)
            m.TranslateMatrix(p.X, p.Y, p.Z)
            For Each f As vdFigure In figures
                f.Transformby(m)
            Next
            Return figures
        End Function

        ''' <summary>
        ''' A box whose base centre lies at (x, y, z) of the symbol's own frame (before rotation).
        ''' </summary>
        Private Shared Function LocalBox(d As vdDocument, x As Double, y As Double, z As Double, Width As Double, Length As Double, Height As Double, color As System.Drawing.Color) As List(Of vdFigure)
            Return CommonSketches.GetBoxFigures(d, New Point(x, y, z), Width, Length, Height, 0, color)
        End Function

        ''' <summary>
        ''' An upright cylinder whose base centre lies at (x, y, z) of the symbol's own frame.
        ''' </summary>
        Private Shared Function LocalCylinder(d As vdDocument, x As Double, y As Double, z As Double, Diameter As Double, Height As Double, color As System.Drawing.Color, CylinderResolution As Integer) As List(Of vdFigure)
            Return CommonSketches.GetCylinderFigures(d, Diameter, Height, color, New Point(x, y, z), System.Math.Max(CylinderResolution, 3))
        End Function

        ''' <summary>
        ''' A cylinder lying along the symbol's Y axis (out of the wall), its axis midpoint at (x, y, z).
        ''' </summary>
        Private Shared Function LocalCylinderY(d As vdDocument, x As Double, y As Double, z As Double, Diameter As Double, Length As Double, color As System.Drawing.Color, CylinderResolution As Integer) As List(Of vdFigure)
            Return CommonSketches.GetHorizontalCylinderFigures(d, Diameter, Length, New Point(x, y, z), color, System.Math.PI / 2, System.Math.Max(CylinderResolution, 3))
        End Function

        ''' <summary>
        ''' Round luminaire of the given diameter. A recessed one (name with "-rec") is a thin disc
        ''' flush under the insertion point; a surface one is a deeper body.
        ''' </summary>
        Public Shared Function GetLuminaireRound3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, Recessed As Boolean, Diameter As Double, CylinderResolution As Integer) As List(Of vdFigure)
            If Diameter <= 0 Then Diameter = 0.3
            Dim BodyHeight As Double = If(Recessed, 0.02, Diameter / 4)
            Dim res As New List(Of vdFigure)
            res.AddRange(LocalCylinder(d, 0, 0, -BodyHeight, Diameter, BodyHeight, PickColor(Selected, System.Drawing.Color.LightGray), CylinderResolution))
            ' The diffuser is a slightly smaller disc on the underside.
            res.AddRange(LocalCylinder(d, 0, 0, -BodyHeight - 0.005, Diameter * 0.85, 0.005, PickColor(Selected, System.Drawing.Color.LightYellow), CylinderResolution))
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Rectangular luminaire Length by Width. LayoutWidth turns the long side across the
        ''' symbol (name with "-w"); Recessed makes it a thin panel.
        ''' </summary>
        Public Shared Function GetLuminaireRectangular3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, LayoutWidth As Boolean, Recessed As Boolean, Length As Double, Width As Double) As List(Of vdFigure)
            If Length <= 0 Then Length = 0.6
            If Width <= 0 Then Width = 0.6
            Dim BodyHeight As Double = If(Recessed, 0.02, 0.08)
            Dim res As New List(Of vdFigure)
            res.AddRange(LocalBox(d, 0, 0, -BodyHeight, Width, Length, BodyHeight, PickColor(Selected, System.Drawing.Color.LightGray)))
            res.AddRange(LocalBox(d, 0, 0, -BodyHeight - 0.005, Width * 0.9, Length * 0.95, 0.005, PickColor(Selected, System.Drawing.Color.LightYellow)))
            If LayoutWidth Then Rotation += System.Math.PI / 2
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Linear LED profile Length long, Width by Height in section, hung on two wires of
        ''' WireDiameter and WireLength.
        ''' </summary>
        Public Shared Function GetLinearLED3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, Length As Double, Width As Double, Height As Double, WireDiameter As Double, WireLength As Double, CylinderResolution As Integer) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            res.AddRange(LocalBox(d, 0, 0, -WireLength - Height, Width, Length, Height, PickColor(Selected, System.Drawing.Color.Silver)))
            For Each x As Double In {-Length / 4, Length / 4}
                res.AddRange(LocalCylinder(d, x, 0, -WireLength, WireDiameter, WireLength, PickColor(Selected, System.Drawing.Color.DimGray), CylinderResolution))
            Next
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Emergency light: a box Width by Depth by Height with its picture on the front.
        ''' </summary>
        Public Shared Function GetEmergencyLightWithBatteryBox3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, Width As Double, Depth As Double, Height As Double, FrontImageFile As String, CylinderResolution As Integer) As List(Of vdFigure)
            Return CommonSketches.GetBoxWithImages_New(d, p, Rotation, Width, Depth, Height, PickColor(Selected, System.Drawing.Color.LightGray), FrontImageFile)
        End Function

        ''' <summary>
        ''' Pendant bell luminaire: a shade from BottomDiameter to TopDiameter over ShadeHeight, a
        ''' canopy of CanopyDiameter and CanopyHeight and a cord CordLength long between them.
        ''' </summary>
        Public Shared Function GetLuminaireBell3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, BottomDiameter As Double, TopDiameter As Double, ShadeHeight As Double, CanopyDiameter As Double, CanopyHeight As Double, CordLength As Double, CylinderResolution As Integer) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            Dim r As Integer = System.Math.Max(CylinderResolution, 3)
            Dim zShade As Double = -CanopyHeight - CordLength - ShadeHeight
            Dim m As New VectorDraw.Geometry.Matrix : m.TranslateMatrix(0, 0, zShade)
            res.AddRange(CommonSketches.GetTruncatedConeFigures(d, BottomDiameter, TopDiameter, ShadeHeight, PickColor(Selected, System.Drawing.Color.DarkGray), r, m))
            res.AddRange(LocalCylinder(d, 0, 0, -CanopyHeight - CordLength, 0.01, CordLength, PickColor(Selected, System.Drawing.Color.DimGray), r))
            res.AddRange(LocalCylinder(d, 0, 0, -CanopyHeight, CanopyDiameter, CanopyHeight, PickColor(Selected, System.Drawing.Color.LightGray), r))
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Road luminaire: a head HeadLength by HeadWidth by HeadHeight at the end of an arm of
        ''' ArmDiameter and ArmLength, on a pole stub PoleHeight tall at the insertion point.
        ''' </summary>
        Public Shared Function GetLuminaireRoad3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, HeadLength As Double, HeadWidth As Double, HeadHeight As Double, ArmDiameter As Double, ArmLength As Double, PoleHeight As Double, CylinderResolution As Integer) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            res.AddRange(LocalCylinder(d, 0, 0, 0, ArmDiameter, PoleHeight, PickColor(Selected, System.Drawing.Color.DimGray), CylinderResolution))
            res.AddRange(CommonSketches.GetHorizontalCylinderFigures(d, ArmDiameter, ArmLength, New Point(ArmLength / 2, 0, PoleHeight), PickColor(Selected, System.Drawing.Color.DimGray), 0, System.Math.Max(CylinderResolution, 3)))
            res.AddRange(CommonSketches.GetBoxFigures(d, New Point(ArmLength + HeadLength / 2, 0, PoleHeight - HeadHeight / 2), HeadWidth, HeadLength, HeadHeight, 0, PickColor(Selected, System.Drawing.Color.Gray)))
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Wall applique (spotlight, downlight): a back plate with a round shade standing out of it.
        ''' </summary>
        Public Shared Function GetApplicaFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, CylinderResolution As Integer) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            res.AddRange(LocalBox(d, 0, 0.01, -0.06, 0.02, 0.12, 0.12, PickColor(Selected, System.Drawing.Color.LightGray)))
            res.AddRange(LocalCylinderY(d, 0, 0.02 + 0.06, 0, 0.12, 0.12, PickColor(Selected, System.Drawing.Color.LightYellow), CylinderResolution))
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Floor lamp: a round foot, a pole and a shade at its top.
        ''' </summary>
        Public Shared Function GetFloorLampFigures(d As vdDocument, p As Point, Selected As Boolean, CylinderResolution As Integer) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            Dim r As Integer = System.Math.Max(CylinderResolution, 3)
            res.AddRange(LocalCylinder(d, 0, 0, 0, 0.3, 0.03, PickColor(Selected, System.Drawing.Color.DimGray), r))
            res.AddRange(LocalCylinder(d, 0, 0, 0.03, 0.03, 1.4, PickColor(Selected, System.Drawing.Color.Silver), r))
            Dim m As New VectorDraw.Geometry.Matrix : m.TranslateMatrix(0, 0, 1.4)
            res.AddRange(CommonSketches.GetTruncatedConeFigures(d, 0.4, 0.25, 0.25, PickColor(Selected, System.Drawing.Color.Beige), r, m))
            Return PlaceFigures(res, p, 0)
        End Function

        ''' <summary>
        ''' Single spotlight: a square base BaseSize wide and a lamp cylinder of Diameter and Length
        ''' hanging under it.
        ''' </summary>
        Public Shared Function GetSingleSpotlight3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, CylinderResolution As Integer, Diameter As Double, Length As Double, BaseSize As Double) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            res.AddRange(LocalBox(d, 0, 0, -0.02, BaseSize, BaseSize, 0.02, PickColor(Selected, System.Drawing.Color.LightGray)))
            res.AddRange(LocalCylinder(d, 0, 0, -0.02 - Length, Diameter, Length, PickColor(Selected, System.Drawing.Color.DarkGray), CylinderResolution))
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Track with Count spotlights of Diameter and Length, spaced along a rail RailSize square.
        ''' </summary>
        Public Shared Function GetSpotlight3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, CylinderResolution As Integer, Diameter As Double, Length As Double, RailSize As Double, Count As Integer) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            If Count < 1 Then Count = 1
            Dim pitch As Double = Diameter * 2
            Dim RailLength As Double = Count * pitch
            res.AddRange(LocalBox(d, 0, 0, -RailSize, RailSize, RailLength, RailSize, PickColor(Selected, System.Drawing.Color.LightGray)))
            For i As Integer = 0 To Count - 1
                Dim x As Double = -RailLength / 2 + pitch / 2 + i * pitch
                res.AddRange(LocalCylinder(d, x, 0, -RailSize - Length, Diameter, Length, PickColor(Selected, System.Drawing.Color.DarkGray), CylinderResolution))
            Next
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' One socket outlet on a wall plate PlateSize square and PlateDepth thick, its face a
        ''' disc of FaceDiameter with a pin recess of RecessDiameter. A UPS socket is red.
        ''' </summary>
        Private Shared Function GetSchucoSocketLocalFigures(d As vdDocument, x As Double, z As Double, Selected As Boolean, UPS As Boolean, CylinderResolution As Integer, PlateSize As Double, RecessDiameter As Double, PlateDepth As Double, FaceDiameter As Double) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            Dim plateColor As System.Drawing.Color = PickColor(Selected, If(UPS, System.Drawing.Color.Red, System.Drawing.Color.WhiteSmoke))
            res.AddRange(LocalBox(d, x, PlateDepth / 2, z - PlateSize / 2, PlateDepth, PlateSize, PlateSize, plateColor))
            res.AddRange(LocalCylinderY(d, x, PlateDepth + 0.0025, z, FaceDiameter, 0.005, PickColor(Selected, System.Drawing.Color.LightGray), CylinderResolution))
            res.AddRange(LocalCylinderY(d, x, PlateDepth + 0.0055, z, RecessDiameter, 0.001, PickColor(Selected, System.Drawing.Color.DimGray), CylinderResolution))
            Return res
        End Function

        ''' <summary>
        ''' Count socket outlets side by side (or one above the other when Vertical), each on its
        ''' own plate. Waterproof adds a lid over every socket.
        ''' </summary>
        Public Shared Function GetMultiSchucoSocket3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, UPS As Boolean, Waterproof As Boolean, CylinderResolution As Integer, Count As Integer, Vertical As Boolean, PlateSize As Double, RecessDiameter As Double, PlateDepth As Double, FaceDiameter As Double) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            If Count < 1 Then Count = 1
            For i As Integer = 0 To Count - 1
                Dim offset As Double = (i - (Count - 1) / 2) * PlateSize
                Dim x As Double = If(Vertical, 0, offset)
                Dim z As Double = If(Vertical, -offset, 0)
                res.AddRange(GetSchucoSocketLocalFigures(d, x, z, Selected, UPS, CylinderResolution, PlateSize, RecessDiameter, PlateDepth, FaceDiameter))
                If Waterproof Then res.AddRange(LocalBox(d, x, PlateDepth + 0.015, z - PlateSize * 0.45, 0.02, PlateSize * 0.9, PlateSize * 0.9, PickColor(Selected, System.Drawing.Color.LightSteelBlue)))
            Next
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Floor box with one socket outlet: the socket plate lies flat, face up, on a box
        ''' PlateSize square set into the floor.
        ''' </summary>
        Public Shared Function GetSingleSchucoSocketFloorMounted3DFigures(d As vdDocument, p As Point, Selected As Boolean, UPS As Boolean, WithLid As Boolean, Rotation As Double, CylinderResolution As Integer, PlateSize As Double, RecessDiameter As Double, PlateDepth As Double, FaceDiameter As Double) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            Dim r As Integer = System.Math.Max(CylinderResolution, 3)
            res.AddRange(LocalBox(d, 0, 0, 0, PlateSize * 1.5, PlateSize * 1.5, PlateDepth, PickColor(Selected, System.Drawing.Color.Gray)))
            res.AddRange(LocalBox(d, 0, 0, PlateDepth, PlateSize, PlateSize, 0.002, PickColor(Selected, If(UPS, System.Drawing.Color.Red, System.Drawing.Color.WhiteSmoke))))
            res.AddRange(LocalCylinder(d, 0, 0, PlateDepth + 0.002, FaceDiameter, 0.005, PickColor(Selected, System.Drawing.Color.LightGray), r))
            res.AddRange(LocalCylinder(d, 0, 0, PlateDepth + 0.007, RecessDiameter, 0.001, PickColor(Selected, System.Drawing.Color.DimGray), r))
            If WithLid Then res.AddRange(LocalBox(d, 0, -PlateSize * 0.75, PlateDepth, 0.005, PlateSize * 1.5, PlateSize, PickColor(Selected, System.Drawing.Color.DarkGray)))
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Wall switch plate PlateSize square and PlateDepth thick with Rockers rockers, each
        ''' RockerSize tall and RockerDepth proud of the plate. Waterproof adds a lid.
        ''' </summary>
        Private Shared Function GetSwitchFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, Waterproof As Boolean, Rockers As Integer, PlateSize As Double, PlateDepth As Double, RockerSize As Double, RockerDepth As Double) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            res.AddRange(LocalBox(d, 0, PlateDepth / 2, -PlateSize / 2, PlateDepth, PlateSize, PlateSize, PickColor(Selected, System.Drawing.Color.WhiteSmoke)))
            ' Rockers = 0 leaves the plate bare for a button or knob.
            Dim rockerWidth As Double = RockerSize / System.Math.Max(Rockers, 1)
            For i As Integer = 0 To Rockers - 1
                Dim x As Double = -RockerSize / 2 + rockerWidth / 2 + i * rockerWidth
                res.AddRange(LocalBox(d, x, PlateDepth + RockerDepth / 2, -RockerSize / 2, RockerDepth, rockerWidth * 0.95, RockerSize, PickColor(Selected, System.Drawing.Color.LightGray)))
            Next
            If Waterproof Then res.AddRange(LocalBox(d, 0, PlateDepth + RockerDepth + 0.01, -PlateSize * 0.45, 0.02, PlateSize * 0.9, PlateSize * 0.9, PickColor(Selected, System.Drawing.Color.LightSteelBlue)))
            Return PlaceFigures(res, p, Rotation)
        End Function

        Public Shared Function GetSingleSwitch3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, Waterproof As Boolean, Illuminated As Boolean, CylinderResolution As Integer, PlateSize As Double, PlateDepth As Double, RockerSize As Double, RockerDepth As Double) As List(Of vdFigure)
            Dim res = GetSwitchFigures(d, p, Rotation, Selected, Waterproof, 1, PlateSize, PlateDepth, RockerSize, RockerDepth)
            If Illuminated Then res.AddRange(PlaceFigures(LocalCylinderY(d, 0, PlateDepth + RockerDepth + 0.001, -RockerSize / 4, 0.005, 0.002, PickColor(Selected, System.Drawing.Color.Orange), CylinderResolution), p, Rotation))
            Return res
        End Function

        Public Shared Function GetDoubleSwitch3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, Waterproof As Boolean, Illuminated As Boolean, CylinderResolution As Integer, PlateSize As Double, PlateDepth As Double, RockerSize As Double, RockerDepth As Double) As List(Of vdFigure)
            Dim res = GetSwitchFigures(d, p, Rotation, Selected, Waterproof, 2, PlateSize, PlateDepth, RockerSize, RockerDepth)
            If Illuminated Then
                For Each x As Double In {-RockerSize / 4, RockerSize / 4}
                    res.AddRange(PlaceFigures(LocalCylinderY(d, x, PlateDepth + RockerDepth + 0.001, -RockerSize / 4, 0.005, 0.002, PickColor(Selected, System.Drawing.Color.Orange), CylinderResolution), p, Rotation))
                Next
            End If
            Return res
        End Function

        ''' <summary>
        ''' Push-button: the plate with a round button of RockerSize / 2 instead of a rocker.
        ''' </summary>
        Public Shared Function GetButtonSwitch3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, Waterproof As Boolean, CylinderResolution As Integer, PlateSize As Double, PlateDepth As Double, RockerSize As Double, RockerDepth As Double) As List(Of vdFigure)
            Dim res = GetSwitchFigures(d, p, Rotation, Selected, Waterproof, 0, PlateSize, PlateDepth, RockerSize, RockerDepth)
            res.AddRange(PlaceFigures(LocalCylinderY(d, 0, PlateDepth + RockerDepth / 2, 0, RockerSize / 2, RockerDepth, PickColor(Selected, System.Drawing.Color.LightGray), CylinderResolution), p, Rotation))
            Return res
        End Function

        ''' <summary>
        ''' Dimmer: the plate with a round knob of RockerSize / 2 standing 2 × RockerDepth out.
        ''' </summary>
        Public Shared Function GetDimmerSwitch3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, Waterproof As Boolean, CylinderResolution As Integer, PlateSize As Double, PlateDepth As Double, RockerSize As Double, RockerDepth As Double) As List(Of vdFigure)
            Dim res = GetSwitchFigures(d, p, Rotation, Selected, Waterproof, 0, PlateSize, PlateDepth, RockerSize, RockerDepth)
            res.AddRange(PlaceFigures(LocalCylinderY(d, 0, PlateDepth + RockerDepth, 0, RockerSize / 2, RockerDepth * 2, PickColor(Selected, System.Drawing.Color.DimGray), CylinderResolution), p, Rotation))
            Return res
        End Function

        ''' <summary>
        ''' Wall distribution board Width by Height (metres) with a door DoorThickness thick and
        ''' Columns vertical module rails seen through it. The body is a quarter of the width deep
        ''' (at least 0.1 m).
        ''' </summary>
        Public Shared Function GetDistributionBoard3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, CylinderResolution As Integer, Width As Double, Height As Double, DoorThickness As Double, Columns As Integer) As List(Of vdFigure)
            Return GetBoardFigures(d, p, Rotation, Selected, Width, Height, System.Math.Max(0.1, Width / 4), DoorThickness, Columns, 1)
        End Function

        ''' <summary>
        ''' Board sized from its dimensions (millimetres): Width and Height, FloorMountedDepth for
        ''' a cabinet, and its rows of modules.
        ''' </summary>
        Public Shared Function GetDistributionBoardFromBoardDimensions3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, CylinderResolution As Integer, Dimensions As PinakasDimensions) As List(Of vdFigure)
            Dim w As Double = Dimensions.Width / 1000.0, h As Double = Dimensions.Height / 1000.0
            If Dimensions.Construction = PinakesDimensionsConstructionIndex.FloorMountedCabinet Then
                ' A cabinet stands on the floor: its base is the insertion point.
                Dim dp As New Point(p.X, p.Y, p.Z)
                Return GetBoardFigures(d, dp, Rotation, Selected, w, h, Dimensions.FloorMountedDepth / 1000.0, 0.02, System.Math.Max(1, Dimensions.FloorMountedNoOfColumns), 0)
            End If
            Return GetBoardFigures(d, p, Rotation, Selected, w, h, System.Math.Max(0.1, w / 4), 0.01, System.Math.Max(1, Dimensions.Columns), System.Math.Max(1, Dimensions.Rows))
        End Function

        ''' <summary>
        ''' Body, door and rails of a board. The body's back lies on the insertion point's wall
        ''' line and rises from the point; Rows horizontal rails are drawn when Rows is above 0.
        ''' </summary>
        Private Shared Function GetBoardFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, Width As Double, Height As Double, Depth As Double, DoorThickness As Double, Columns As Integer, Rows As Integer) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            If Columns < 1 Then Columns = 1
            res.AddRange(LocalBox(d, 0, Depth / 2, 0, Depth, Width, Height, PickColor(Selected, System.Drawing.Color.LightGray)))
            res.AddRange(LocalBox(d, 0, Depth + DoorThickness / 2, 0.01, DoorThickness, Width - 0.02, Height - 0.02, PickColor(Selected, System.Drawing.Color.Gainsboro)))
            Dim colWidth As Double = Width / Columns
            For i As Integer = 1 To Columns - 1
                res.AddRange(LocalBox(d, -Width / 2 + i * colWidth, Depth + DoorThickness + 0.001, 0.02, 0.002, 0.005, Height - 0.04, PickColor(Selected, System.Drawing.Color.DimGray)))
            Next
            For j As Integer = 1 To Rows
                Dim z As Double = j * Height / (Rows + 1)
                res.AddRange(LocalBox(d, 0, Depth + DoorThickness + 0.001, z, 0.002, Width - 0.04, 0.005, PickColor(Selected, System.Drawing.Color.DimGray)))
            Next
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Kitchen hood: a canopy 0.6 wide and 0.5 deep under a chimney up to 0.5 m.
        ''' </summary>
        Public Shared Function GetAbsorber3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, CylinderResolution As Integer) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            res.AddRange(LocalBox(d, 0, 0.25, 0, 0.5, 0.6, 0.1, PickColor(Selected, System.Drawing.Color.Silver)))
            res.AddRange(LocalBox(d, 0, 0.125, 0.1, 0.25, 0.25, 0.5, PickColor(Selected, System.Drawing.Color.Silver)))
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Electric heater Width wide, Height tall and Depth deep on two feet, with vertical fins.
        ''' </summary>
        Public Shared Function GetHeater3DFigures(d As vdDocument, p As Point, Rotation As Double, Selected As Boolean, CylinderResolution As Integer, Width As Double, Height As Double, Depth As Double) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            Dim fins As Integer = System.Math.Max(2, CInt(Width / 0.05))
            Dim finWidth As Double = Width / fins
            For i As Integer = 0 To fins - 1
                Dim x As Double = -Width / 2 + finWidth / 2 + i * finWidth
                res.AddRange(LocalBox(d, x, Depth / 2, 0.1, Depth * 0.6, finWidth * 0.8, Height - 0.1, PickColor(Selected, System.Drawing.Color.WhiteSmoke)))
            Next
            For Each x As Double In {-Width / 2 + 0.05, Width / 2 - 0.05}
                res.AddRange(LocalBox(d, x, Depth / 2, 0, Depth, 0.03, 0.1, PickColor(Selected, System.Drawing.Color.DimGray)))
            Next
            Return PlaceFigures(res, p, Rotation)
        End Function

        ''' <summary>
        ''' Water heater: an upright cylinder of Radius and Height with a dome-less flat top.
        ''' </summary>
        Public Shared Function GetWaterHeater3DFigures(d As vdDocument, p As Point, Selected As Boolean, CylinderResolution As Integer, Radius As Double, Height As Double) As List(Of vdFigure)
            Return CommonSketches.GetCylinderFigures(d, Radius * 2, Height, PickColor(Selected, System.Drawing.Color.WhiteSmoke), New Point(p.X, p.Y, p.Z), System.Math.Max(CylinderResolution, 3))
        End Function

        ''' <summary>
        ''' Symbol lc6003: a 0.5 m marker box, as the other lc codes draw, with a cylinder on top
        ''' that tells it apart.
        ''' </summary>
        Public Shared Function Get3DForSymbolLC6003(d As vdDocument, p As Point, color As System.Drawing.Color) As List(Of vdFigure)
            Dim res As New List(Of vdFigure)
            res.AddRange(LocalBox(d, 0, 0, 0, 0.5, 0.5, 0.5, color))
            res.AddRange(LocalCylinder(d, 0, 0, 0.5, 0.3, 0.2, color, 20))
            Return PlaceFigures(res, p, 0)
        End Function

#End Region

    End Class
End Namespace
