' Builds the 3D figures and connection ports of a radiator valve from the L dimensions and the
' pipe diameters, wall thicknesses and thread pitches that this class inherits.
' GetAccessoryModel3DFigures draws either a flat line sketch, when curveResolution is zero, or
' solid polyfaces made by revolving closed profiles and placing nuts, a horizontal body, a hexagon
' end and a hand wheel or thermostatic head. The solids stack down the Z axis: an upper threaded
' body, then a horizontal body at Z = -(L3-L8), then two threaded tails at X = 0 and X = L1 that
' end at Z = -(L2+L3-L8). The four port properties recompute their lines from the same dimensions
' each time they are read, so the lower ports sit where the tails end. GetConnectionPorts returns
' all four ports, and GetConnectionPort picks one by flow direction and element kind.
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings

Namespace Products.Sketches.Accessories
Public Class RadiatorBathroomValveFloorConnection
    Inherits InformationModeler
#Region "Constructor"

    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)

    End Sub
#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns an empty list when any of L1, L2 or L3 is zero; otherwise it returns the schematic
    ''' lines or the revolved solids, all in the accessory's local frame, with the origin at the top
    ''' of the upper body.
    ''' </summary>
    Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, renderMode As ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' A default extraData has no thermostatic detail, so the check near the end always has an
        ' object to read and falls back to the hand wheel.
        If extraData Is Nothing Then
            extraData = New ModelerExtraData(Nothing, 0.5, False, PipeAccessoryTable.ColorOfHandle.None)
        End If
        Dim resulFigures As List(Of VectorDraw.Professional.vdPrimaries.vdFigure) = New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        ' Uses `Or` rather than `OrElse`, so all three comparisons are evaluated; the result is
        ' the same because they have no side effects.
        If L1 = 0 Or L2 = 0 Or L3 = 0 Then
            Return resulFigures
        End If

        ' ID1 and ID3 are outer diameters and ID2 and ID4 are bores, found by removing the wall
        ' twice; for example, OD 0.02 with thickness 0.002 gives 0.016.
        Dim ID1 As Double = Pipe1_OD
        Dim ID2 As Double = ID1 - (2 * Pipe1_Thickness)
        Dim ID3 As Double = Pipe2_OD
        Dim ID4 As Double = ID3 - (2 * Pipe2_Thickness)

        Dim path As Polyline = New Polyline
        Dim p0 As Point = New Point(0, 0)
        Dim p1 As Point = New Point(0, 0)
        ' p2 is L3-L8 from the origin, the same offset the solid branch uses to place the
        ' horizontal body; with L3 = 0.1 and L8 = 0.02, that is 0.08.
        Dim p2 As Point = New Point(0, -(L3 - L8), 0)
        Dim p3 As Point = New Point(0, -(L3 - L8), -L2)
        Dim p4 As Point = New Point(0, -(L3 - L8) - L1, 0)
        Dim p5 As Point = New Point(0, -(L3 - L8) - L1, -L2)
        Dim part1Line As Line
        ' A zero resolution means no revolution is possible, so a line sketch is returned instead
        ' and none of the solid code below runs.
        If curveResolution = 0 Then
            part1Line = New Line(p0, p4)
            resulFigures.Add(part1Line.ToVdline(doc, myColor))
            part1Line = New Line(p2, p3)
            resulFigures.Add(part1Line.ToVdline(doc, myColor))
            ' A cross bar as wide as ID1 is drawn through each tail end, at p3 and at p5, to show
            ' the pipe size.
            Dim p30 As Point = p3.PolarUp(ID1 / 2)
            Dim p31 As Point = p3.PolarDown(ID1 / 2)
            part1Line = New Line(p30, p31)
            resulFigures.Add(part1Line.ToVdline(doc, myColor))
            part1Line = New Line(p4, p5)
            resulFigures.Add(part1Line.ToVdline(doc, myColor))
            Dim p50 As Point = p5.PolarUp(ID1 / 2)
            Dim p51 As Point = p5.PolarDown(ID1 / 2)
            part1Line = New Line(p50, p51)
            resulFigures.Add(part1Line.ToVdline(doc, myColor))
            'Handwheel
            Dim handwheelPosition As Point = p2.PolarUp((L3 - L8) / 2)
            ' The hand wheel is a closed triangle from p2 to two points offset by ±(L3-L8)/2 in Z
            ' around a point above p2.
            Dim handwheelPatb1 As New Point(handwheelPosition.X, handwheelPosition.Y, handwheelPosition.Z + (L3 - L8) / 2)
            Dim handwheelPatb2 As New Point(handwheelPosition.X, handwheelPosition.Y, handwheelPosition.Z - (L3 - L8) / 2)
            Dim handwheelPathPolyline As Polyline = New Polyline({p2, handwheelPatb1, handwheelPatb2})
            handwheelPathPolyline.IsClosed = True
            resulFigures.Add(handwheelPathPolyline.ToVdPolyline(doc, myColor))
            Return resulFigures
        End If

        ' The upper profile runs up L3 from the axis, steps in by the Pipe2 wall, and descends L8
        ' along a thread. It then steps out to the first nut's L5 width, down L8, out to L7, down
        ' L6 and back in to ID1, and finally returns to the axis offset p6.
        p1 = p0.PolarUp(L3)
        Dim p8 As Point = p1.PolarLeft((ID3 - ID4) / 2)
        Dim p2a As Point = p8.PolarDown(L8)
        Dim p4a As Point = p2a.PolarLeft((L5 - ID3) / 2)
        Dim p5b As Point = p4a.PolarDown(L8)
        Dim p5c As Point = p5b.PolarLeft((L7 - L5) / 2)
        Dim p5d As Point = p5c.PolarDown(L6)
        Dim p5e As Point = p5d.PolarRight((L7 - ID1) / 2)
        Dim p6 As Point = p0.PolarLeft((ID1 - ID4) / 2)

        'ValvePart1
        path.Vertexes.Add(New Vertex(p0))
        path.Vertexes.Add(New Vertex(p1))
        ' Adds intermediate points between p8 and p2a spaced by Pipe2_Pitch, so the revolved
        ' surface shows a thread.
        For Each p As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p8, p2a, Pipe2_Pitch)
            path.Vertexes.Add(New Vertex(p))
        Next
        path.Vertexes.Add(New Vertex(p4a))
        path.Vertexes.Add(New Vertex(p5b))
        path.Vertexes.Add(New Vertex(p5c))
        path.Vertexes.Add(New Vertex(p5d))
        path.Vertexes.Add(New Vertex(p5e))
        path.Vertexes.Add(New Vertex(p6))

        path.IsClosed = True
        Dim translationMatrix As New VectorDraw.Geometry.Matrix
        translationMatrix.TranslateMatrix(0, 0, -(L3 - L8))
        ' The closed profile is revolved with radius ID4/2 and shifted down by L3-L8 in Z, which
        ' brings its top down to the origin.
        resulFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, path, ID4 / 2, curveResolution, myColor, translationMatrix))

        Dim translateNut As New VectorDraw.Geometry.Matrix
        translateNut.TranslateMatrix(0, 0, -L8)

        ' Two hexagon nuts of height L6 are stacked one L8 and two L8 below the origin, the first
        ' L5 across and the second L7 across, matching the stepped widths in the profile.
        resulFigures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L6, curveResolution, myColor, translateNut))
        Dim translateNut2 As New VectorDraw.Geometry.Matrix
        translateNut2.TranslateMatrix(0, 0, -2 * L8)

        resulFigures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, curveResolution, myColor, translateNut2))

        'ValvePart2
        p1 = p0.PolarUp(L2)
        p2 = p1.PolarLeft((ID1 - ID2) / 2)
        Dim p4b As Point = p0.PolarLeft((ID1 - ID2) / 2)
        Dim p5a As Point = p4b.PolarUp(L8 * (2 / 3))
        ' The same Polyline object is reused, so its upper-body vertices must be cleared first or
        ' they would be revolved into the tail.
        path.Vertexes.Clear()
        path.Vertexes.Add(New Vertex(p0))
        path.Vertexes.Add(New Vertex(p1))
        path.Vertexes.Add(New Vertex(p2))
        For Each p As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p5a, p4b, Pipe1_Pitch)
            path.Vertexes.Add(New Vertex(p))
        Next

        path.IsClosed = True
        translationMatrix = New VectorDraw.Geometry.Matrix
        ' The tail is shifted so that its base sits at -(L2+L3-L8); with L2 = 0.05, L3 = 0.1 and
        ' L8 = 0.02, that is -0.13, the Z of ConnectionPort3 and ConnectionPort4.
        translationMatrix.TranslateMatrix(0, 0, -(L2 + L3 - L8))

        resulFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, path, ID2 / 2, curveResolution, myColor, translationMatrix))

        translationMatrix = New VectorDraw.Geometry.Matrix
        ' The same tail profile is revolved a second time and moved L1 along X, so the two tails
        ' are L1 apart, as are ConnectionPort3 and ConnectionPort4.
        translationMatrix.TranslateMatrix(L1, 0, -(L2 + L3 - L8))
        resulFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, path, ID2 / 2, curveResolution, myColor, translationMatrix))

        Dim translationMatrixHeadStart As New VectorDraw.Geometry.Matrix
        translationMatrixHeadStart.RotateYMatrix(Math.PI / 2)
        translationMatrixHeadStart.TranslateMatrix(-L9, 0, -(L3 - L8))

        ' The horizontal body is a cylinder of diameter ID1 turned a quarter turn about Y,
        ' starting at X = -L9 with length L1+L9+L10/2, so it runs past the second tail.
        resulFigures.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, ID1, (L1 + L9 + L10 / 2), curveResolution, True, myColor, translationMatrixHeadStart))

        Dim translationMatrixHeadEnd As New VectorDraw.Geometry.Matrix
        translationMatrixHeadEnd.RotateYMatrix(-Math.PI / 2)
        translationMatrixHeadEnd.TranslateMatrix((L1 + L10), 0, -(L3 - L8))

        ' A hexagon of fixed size 0.019 and length L10/2 is placed at X = L1+L10, turned the
        ' opposite way from the body.
        resulFigures.Add(VelmeMex.Drawings.CommonSketches.GetHexagonPolyface(doc, 0.019, L10 / 2, True, myColor, translationMatrixHeadEnd))

        Dim translationMatrixHand As New VectorDraw.Geometry.Matrix
        translationMatrixHand.RotateYMatrix(-Math.PI / 2)
        translationMatrixHand.TranslateMatrix(-L9, 0, -(L3 - L8))

        ' With a thermostatic detail, its DIM_L4 and DIM_L14 are divided by 1000 before use;
        ' otherwise, the modeler's own L4 and L14 size the hand wheel. Both are placed at X = -L9
        ' at body height.
        If extraData.ThermostaticDetail IsNot Nothing Then
            resulFigures.AddRange(PipeAccessorySketches.SpareParts_RadiatorThermostaticHead(doc, extraData.ThermostaticDetail.DIM_L4 / 1000, extraData.ThermostaticDetail.DIM_L14 / 1000, curveResolution, translationMatrixHand))
        Else
            resulFigures.AddRange(PipeAccessorySketches.SpareParts_RadiatorValveHandWheel(doc, L4, L14, curveResolution, translationMatrixHand))
        End If

        Return resulFigures

    End Function


    ''' <summary>
    ''' Points from the origin toward +Z and uses AccessoryModel.Port2 with the Outlet direction.
    ''' </summary>
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim SourcePoint As Point = New Point(0, 0)
            Dim TargetPoint As Point = New Point(0, 0, 1)
            Dim ConnectionLine As Line = New Line(SourcePoint, TargetPoint)
            Return New ConnectionPort(ConnectionLine, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, System.Drawing.Color.DarkRed, "Port1", , , 0.08)
        End Get
    End Property

    ''' <summary>
    ''' Shares the origin and AccessoryModel.Port2 with ConnectionPort1, but points toward -Z and is
    ''' marked Inlet.
    ''' </summary>
    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            Dim SourcePoint As Point = New Point(0, 0)
            Dim TargetPoint As Point = New Point(0, 0, -1)
            Dim ConnectionLine As Line = New Line(SourcePoint, TargetPoint)
            Return New ConnectionPort(ConnectionLine, AccessoryModel.Port2, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, System.Drawing.Color.DarkBlue, "Port2", , , 0.08)
        End Get
    End Property

    Public ReadOnly Property ConnectionPort3 As ConnectionPort
        Get
            ' Places the port at the first tail's base, Z = -(L3+L2-L8), with its line pointing
            ' back up, and uses AccessoryModel.Port1.
            Dim radiatorLength As Double = L3 + L2 - L8
            Dim SourcePoint As Point = New Point(0, 0)
            SourcePoint.Z -= radiatorLength
            Dim ConnectionLine As Line = New Line(New Point(SourcePoint), New Point(SourcePoint.X, SourcePoint.Y, SourcePoint.Z + 1))
            Return New ConnectionPort(ConnectionLine, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port3", , , 0.08)
        End Get
    End Property

    Public ReadOnly Property ConnectionPort4 As ConnectionPort
        Get
            ' Places the port at X = L1, under the second tail at the same Z as ConnectionPort3,
            ' with its line pointing further down.
            Dim valveDistance As Double = L1
            Dim radiatorLength As Double = L3 + L2 - L8
            Dim SourcePoint As Point = New Point(0, 0)
            SourcePoint = SourcePoint.PolarRight(valveDistance)
            SourcePoint.Z -= radiatorLength
            Dim ConnectionLine As Line = New Line(New Point(SourcePoint), New Point(SourcePoint.X, SourcePoint.Y, SourcePoint.Z - 1))
            Return New ConnectionPort(ConnectionLine, AccessoryModel.Port1, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Blue, "Port4", , , 0.08)
        End Get
    End Property

    ''' <summary>
    ''' Builds new port objects on each call, in the order Port1 to Port4; extraData does not affect
    ''' the result.
    ''' </summary>
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        Dim resultConnectionPorts As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)

        resultConnectionPorts.Add(ConnectionPort1)
        resultConnectionPorts.Add(ConnectionPort2)
        resultConnectionPorts.Add(ConnectionPort3)
        resultConnectionPorts.Add(ConnectionPort4)

        Return resultConnectionPorts
    End Function

    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
        ' Each Select Case tests one flow-and-element pair. Radiator inlet gives ConnectionPort1,
        ' radiator outlet gives ConnectionPort2, pipe inlet gives ConnectionPort3 and pipe outlet
        ' gives ConnectionPort4. Any other element kind falls through to Nothing.
        Select Case (flow = ModelConnection.Directions.Inlet And forElement = PortConnectionElement.Radiator)
            Case True
                Return ConnectionPort1
        End Select
        Select Case (flow = ModelConnection.Directions.Outlet And forElement = PortConnectionElement.Radiator)
            Case True
                Return ConnectionPort2
        End Select
        Select Case (flow = ModelConnection.Directions.Inlet And forElement = PortConnectionElement.Pipe)
            Case True
                Return ConnectionPort3
        End Select
        Select Case (flow = ModelConnection.Directions.Outlet And forElement = PortConnectionElement.Pipe)
            Case True
                Return ConnectionPort4
        End Select

        Return Nothing
    End Function

#End Region
End Class
End Namespace
