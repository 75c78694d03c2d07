' Builds the 3D sketch figures and three connection ports of a three-ended piping accessory from
' the accessory model's dimensions. GetAccessoryModel3DFigures returns either a schematic polyline
' with end ticks at resolution 0, or solids: press rings at x = ±0.0225 for PEX units, a revolved
' end from GetPort2Profile placed at (0, L1, L2), and a half torus raised by the summed fitting
' lengths. The Vector properties hold each port's position and direction, and the ConnectionPort
' properties wrap them, so figures and ports share the same coordinates. GetConnectionPort maps a
' flow direction to one of the three ports.
Imports System.ComponentModel
Imports System.Drawing
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Elements
Imports Vertex = VelmeMex.Geometry.Vertex
Imports Point = VelmeMex.Geometry.Point
Imports VelmeMex.Drawings
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.TSystem
Imports VelmeMex.Piping.Universe

Namespace Products.Sketches.Accessories
Public Class AdapterUShapeScrewFemale
    Inherits InformationModeler

    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub


    Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As ViewTypes3D, myColor As Color, lAssemblyView As Boolean,
                                                         resolution As Integer,
                                                         Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of vdFigure)

        Dim figures As New List(Of vdFigure)
        ' A zero L1 returns an empty list at every resolution, the line drawing included.
        If L1 = 0 Then Return figures

        Dim pipe2OD As Double = Pipe2_OD

        ' Resolution 0 gives the simplified line drawing: a polyline L1 up Y then L2 along Z, with
        ' a tick of width Pipe1_OD across each end.
        If resolution = 0 Then
            Dim startPoint As Point = Point.Zero
            Dim extStart As New Point(startPoint.X, startPoint.Y + L1, startPoint.Z)
            Dim partialEndLine As New Point(startPoint.X, startPoint.Y + L1, startPoint.Z + L2)
            ' The tick ends lie Pipe1_OD / 2 either side of the Y axis, so each tick is Pipe1_OD
            ' long: Pipe1_OD = 0.02 runs from x = -0.01 to 0.01.
            Dim partialStart As New Point(startPoint.X - Pipe1_OD / 2, startPoint.Y, startPoint.Z)
            Dim partialEnd As New Point(startPoint.X + Pipe1_OD / 2, startPoint.Y, startPoint.Z)


            Dim line As New Polyline(New Point() {startPoint, extStart, partialEndLine})


            figures.Add(line.ToVdPolyline(doc, myColor))

            Dim myLine As New Line(partialStart, partialEnd)

            figures.Add(myLine.ToVdline(doc, myColor))

            partialStart = partialStart.PolarUp(L1)
            ' Z is forced to L2 so the second tick lands at the same Z as partialEndLine, the last
            ' point of the polyline.
            partialStart.Z = L2
            partialEnd = partialEnd.PolarUp(L1)
            partialEnd.Z = L2

            myLine = New Line(partialStart, partialEnd)
            figures.Add(myLine.ToVdline(doc, myColor))

            Return figures
        End If


        Dim pipeDN As Double = 0
        Dim wallThickness As Double = 0    'mm
        Dim PbendL1 As Double = 0          'mm
        Dim PbendL2 As Double = 0          'mm
        Dim PbendL3 As Double = 0          'mm
        Dim PbendL4 As Double = 0          'mm
        Dim CC_L1 As Double = 0            'mm
        Dim CC_L2 As Double = 0            'mm
        Dim CC_HexD_L3 As Double = 0       'mm
        Dim CC_HexD_L4 As Double = 0       'mm
        Dim CC_HexD_L5 As Double = 0       'mm

        CommonSketches.PEX_PipeFittingsSketchParameters(AccessoryModel.Port1.DN_PEXPipe, pipeDN, wallThickness,
                                                        PbendL1, PbendL2, PbendL3, PbendL4,
                                                        CC_L1, CC_L2, CC_HexD_L3, CC_HexD_L4, CC_HexD_L5)

        ' The lookup fills these in millimetres, as the field comments note, and dividing by 1000
        ' turns them into metres before they feed fittingDelta.
        wallThickness /= 1000
        PbendL1 /= 1000
        PbendL2 /= 1000
        PbendL3 /= 1000
        PbendL4 /= 1000
        CC_L1 /= 1000
        CC_L2 /= 1000
        CC_HexD_L3 /= 1000
        CC_HexD_L4 /= 1000
        CC_HexD_L5 /= 1000

        ' Sum of the seven converted lengths, used as the Y offset of the half torus; with all
        ' seven at 0.005 the torus sits at y = 0.035.
        Dim fittingDelta = PbendL3 + PbendL4 + CC_L1 + CC_L2 + CC_HexD_L3 + CC_HexD_L4 + CC_HexD_L5

        ' Only PEX view units add press rings; any other unit adds nothing here and goes on to the
        ' Port2 end.
        Select Case AccessoryModel.Port1.DNViewUnits
            Case ModelConnection.PipeDNViewUnits.PEX
                ' Each ring is turned -90° about X and shifted along X to the start of Vector1 (x
                ' = -0.0225) or Vector3 (x = +0.0225), so the rings sit on Port1 and Port3.
                Dim myMatrix As New VectorDraw.Geometry.Matrix()
                myMatrix.RotateXMatrix(-Math.PI / 2)
                myMatrix.TranslateMatrix(-0.0225, 0, 0)
                figures.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port1, resolution, myMatrix))

                myMatrix = New VectorDraw.Geometry.Matrix()
                myMatrix.RotateXMatrix(-Math.PI / 2)
                myMatrix.TranslateMatrix(0.0225, 0, 0)
                figures.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, AccessoryModel.Port3, resolution, myMatrix))
        End Select
        'Port2 End

        Dim resultMatrix As New VectorDraw.Geometry.Matrix
        ' GetPort2Profile builds the outline upward from the origin; the half turn about X flips
        ' it, and the translation uses Vector2's start point (0, L1, L2), where Port2 sits.
        resultMatrix.RotateXMatrix(Math.PI)
        resultMatrix.TranslateMatrix(0, L1, L2)
        figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, GetPort2Profile(lAssemblyView), pipe2OD / 2, resolution, myColor, resultMatrix))

        'Port3 threads
        Dim connThreadsMatrix As New VectorDraw.Geometry.Matrix
        ' Quarter turn about X, then a move to x = -0.0225, the Port1 X position, at height
        ' fittingDelta.
        connThreadsMatrix.RotateXMatrix(Math.PI / 2)
        connThreadsMatrix.TranslateMatrix(-0.0225, fittingDelta, 0)

        figures.Add(CommonSketches.GetPolyfaceFromTorus(doc, Math.PI, False, 0.0225, 0.0075, resolution, 6, myColor, connThreadsMatrix))

        Return figures
    End Function

    ''' <summary>
    ''' Builds the closed half-section of the Port2 end with its axis edge on x = 0 and the outline
    ''' stepping toward negative X; in assembly view it has six plain corners, otherwise thread
    ''' points replace the bare lower part of the axis edge.
    ''' </summary>
    Private Function GetPort2Profile(lAssemblyView As Boolean) As Polyline
        Dim pipe2OD = Pipe2_OD
        Dim pipe2Pitch = Pipe2_Pitch
        Dim fDiam1 = Pipe2_FittingDiameter1
        Dim fDiam2 = Pipe2_FittingDiameter2
        Dim fH = Pipe2_FittingHeight

        Dim startPoint = Point.Zero
        ' Threads cover the first seven pitches of the axis edge: a pitch of 0.0015 threads 0.0105
        ' above the origin, below f1 at the fixed height 0.045.
        Dim extEndPoint = startPoint.PolarUp(7 * pipe2Pitch)
        Dim f1 As Point = startPoint.PolarUp(0.045)
        Dim f2 As Point = f1.PolarLeft((fDiam2 - pipe2OD) / 2)
        Dim f3 = startPoint.PolarLeft((fDiam1 - pipe2OD) / 2)
        Dim f4 As Point = f3.PolarUp(fH)
        ' f5 moves up and right by the same amount from f4, a 45° chamfer, landing on f2's X:
        ' fDiam1 = 0.04, fDiam2 = 0.03 and pipe2OD = 0.02 put f3 and f4 at x = -0.01 and f5 and f2
        ' at x = -0.005, so the f2 to f5 edge is vertical.
        Dim f5 = f4.PolarUp((fDiam1 - fDiam2) / 2).PolarRight((fDiam1 - fDiam2) / 2)

        Dim pl As New Polyline()
        If lAssemblyView Then
            pl = New Polyline(True, New Point() {startPoint, f1, f2, f5, f4, f3})
        Else
            'Generate threads
            For Each pt In CommonSketches.InsertThreadPointsAcrossSegment_NEW(startPoint, extEndPoint, pipe2Pitch)
                pl.Vertexes.Add(New Vertex(pt))
            Next

            pl.Vertexes.Add(New Vertex(f1))
            pl.Vertexes.Add(New Vertex(f2))
            pl.Vertexes.Add(New Vertex(f5))
            pl.Vertexes.Add(New Vertex(f4))
            pl.Vertexes.Add(New Vertex(f3))
            pl.IsClosed = True
        End If

        Return pl
    End Function

    Private ReadOnly Property AdapterElbow_PP_R(doc As vdDocument, myColor As Color, curveResolution As Integer) As vdPolyface
        Get
            Dim pipe1OD As Double = Pipe1_OD
            Dim length3 As Double = L3
            Dim mx = New VectorDraw.Geometry.Matrix
            mx.RotateXMatrix(-Math.PI / 2)
            Return CommonSketches.GetPipeSegmentFromRevolution(doc, L1 - length3 / 2, length3, pipe1OD, curveResolution, myColor, mx)
        End Get
    End Property

    ''' <summary>
    ''' Port1 starts at x = -0.0225 facing +Y, Port2 at (0, L1, L2) facing +Z, Port3 at x = +0.0225
    ''' facing -Y; each line is rebuilt on every read, so it follows the current L1 and L2.
    ''' </summary>
    Private ReadOnly Property Vector1 As Line
        Get
            Dim startPoint As New Point(-0.0225, 0, 0)
            Return New Line(startPoint, New Point(startPoint.X, startPoint.Y + 1, startPoint.Z))
        End Get
    End Property

    Private ReadOnly Property Vector2 As Line
        Get
            Dim startPoint As New Point(0, L1, L2)
            Return New Line(startPoint, New Point(startPoint.X, startPoint.Y, startPoint.Z + 1))
        End Get
    End Property

    Private ReadOnly Property Vector3 As Line
        Get
            Dim startPoint As New Point(0.0225, 0, 0)
            Return New Line(startPoint, New Point(startPoint.X, startPoint.Y - 1, startPoint.Z))
        End Get
    End Property

    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            ' Port1 and Port2 each pass the other's line as the further line argument, while Port3
            ' passes Vector3 for both.
            Dim port As New ConnectionPort(Vector1, AccessoryModel.Port1,
                                           ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                           PipeRunningFluid.Undefined,
                                           Color.Red, "Port1", Nothing, Vector2, 0.08)
            Return port
        End Get
    End Property

    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            Dim port As New ConnectionPort(Vector2, AccessoryModel.Port2,
                                           ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                           PipeRunningFluid.Undefined,
                                           Color.Purple, "Port2", Nothing, Vector1, 0.08)
            Return port
        End Get
    End Property

    Public ReadOnly Property ConnectionPort3 As ConnectionPort
        Get
            Dim port As New ConnectionPort(Vector3, AccessoryModel.Port3,
                                           ModelConnection.Directions.SecondOutlet, ConnectionPort.ConnectionTypes.PipeAccessory,
                                           PipeRunningFluid.Undefined,
                                           Color.Blue, "Port3", Nothing, Vector3, 0.08)
            Return port
        End Get
    End Property

    Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
        Dim ports As New ExtendedList(Of ConnectionPort)
        ports.Add(ConnectionPort1)
        ports.Add(ConnectionPort2)
        ports.Add(ConnectionPort3)
        Return ports
    End Function

    Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions,
                                                Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe,
                                                Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort

        ' forElement and extraData do not affect the choice; any direction other than these three
        ' returns Nothing.
        Select Case flow
            Case ModelConnection.Directions.Inlet
                Return ConnectionPort1
            Case ModelConnection.Directions.SecondOutlet
                Return ConnectionPort3
            Case ModelConnection.Directions.Outlet
                Return ConnectionPort2
        End Select

        Return Nothing
    End Function

End Class
End Namespace
