' Builds 3D polyface figures for pipe accessories: a garden-tap ball valve, an energy or volume
' meter, drainage header ends, a press ring, radiator heads and a motor operator. Each builder
' traces a 2D profile from the origin with Polar steps and turns it into a solid of revolution, an
' extrusion or a torus through the CommonSketches helpers. Every part gets its own Matrix and is
' added to a new List(Of vdFigure), which is returned. Some builders pass the caller's matrix m
' straight to the helpers; others build at the origin and then apply m to every figure with
' Transformby.
Imports System.Drawing
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Namespace Products.Sketches
Partial Public Class PipeAccessorySketches
    Inherits CommonSketches

#Region "    Arrows "

    ''' <summary>
    ''' Shared backing store for Arrow, so one value is seen by every caller of the class.
    ''' </summary>
    Private Shared _arrow As IEnumerable(Of vdFigure)

    ''' <summary>
    ''' The getter and setter read and write only _arrow, so the result is the same whatever
    ''' document, sizes, color, matrix or resolution are passed.
    ''' </summary>
    Private Shared Property Arrow(doc As VectorDraw.Professional.vdObjects.vdDocument, p2 As Double, ArrowHeight As Double, color As Color, mat3 As Matrix, CylinderResolution As Integer) As IEnumerable(Of vdFigure)
        Get
            Return _arrow
        End Get
        Set(value As IEnumerable(Of vdFigure))
            _arrow = value
        End Set
    End Property

#End Region

#Region " Common Figures "
    ''' <summary>
    ''' Shifts a polyface in place by adding dist to the z of every vertex; the figure's matrix is
    ''' left as it is.
    ''' </summary>
    Private Shared Sub MoveUp(p As vdPolyface, dist As Double)
        For Each v As gPoint In p.VertexList
            v.z += dist
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Returns an empty list when L0 or L1 is zero. Otherwise the order is threaded body, hex nut,
    ''' stem, handle, a bent outlet torus and a hose connection. The stem and handle are placed at
    ''' height L3, so in assembly view they follow the shortened L3.
    ''' </summary>
    Public Shared Function SpareParts_BallValveGargenTap(doc As VectorDraw.Professional.vdObjects.vdDocument, Port1 As ModelConnection, handlecolor As PipeAccessoryTable.ColorOfHandle, OperationHandle As PipeAccessoryTable.OperationHandleShape, L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double, L5 As Double, L6 As Double, L7 As Double, L8 As Double, L9 As Double, L10 As Double, L11 As Double, L12 As Double, L13 As Double, L14 As Double, Resolution As Integer, pColor As Color, lAssemblyView As Boolean) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        If L0 = 0 Or L1 = 0 Then Return figures

        Dim pitch As Double = 0
        Dim threadDepth As Double = 0
        ' Fills pitch and threadDepth by reference for Port1's thread. The inner diameter is the
        ' thread diameter less twice the depth, so the revolved body's bore meets the thread
        ' roots.
        Dim threadDiameter As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, pitch, threadDepth, 0, 0, 0)
        Dim innerDiameter As Double = threadDiameter - 2 * threadDepth
        ' Height of the plain body once the nut flat (L7), the thread-to-body step (L6) and the
        ' end thread (L8) are taken from the total L3.
        Dim bodyLength As Double = L3 - L6 - L7 - L8
        ' Small clearance taken off two profile edges so consecutive vertices are not stacked
        ' exactly on top of each other.
        Dim gap As Double = 0.002
        Dim pt0 As VelmeMex.Geometry.Point = VelmeMex.Geometry.Point.Zero()
        Dim pt1, pt2, pt3, pt4, pt5, pt6, pt7, pt8, pt9 As VelmeMex.Geometry.Point
        Dim profile As New VelmeMex.Geometry.Polyline()
        ' Assembly view leaves out the threaded end. The profile starts right at the nut step and
        ' is L8 shorter, and no thread points are inserted.
        If lAssemblyView Then
            pt1 = pt0.PolarUp(L3 - L8)
            pt2 = pt1.PolarLeft((L9 - innerDiameter) / 2)
            pt3 = pt2.PolarDown(bodyLength)
            ' pt3 is computed from pt2 before this shift, so the body length is measured from the
            ' top corner. Only the top edge then drops by gap.
            pt2 = pt2.PolarDown(gap)
            pt7 = pt0.PolarLeft((L9 - innerDiameter) / 2)
            pt6 = pt7.PolarUp(L7)
            pt5 = pt6.PolarRight((L9 - threadDiameter) / 2)
            pt4 = pt5.PolarUp(L6 - gap)
            profile = New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt3, pt4, pt5, pt6, pt7})
            ' Shortens L3 and L0 by the removed thread so the stem, handle and bend below are
            ' measured from the shortened body. With L8 at zero the nut is then placed at height
            ' 0.
            L3 -= L8
            L0 -= L8
            L8 = 0
        Else
            pt1 = pt0.PolarUp(L3)
            pt2 = pt1.PolarLeft((L9 - innerDiameter) / 2)
            pt3 = pt2.PolarDown(bodyLength)
            pt2 = pt2.PolarDown(gap)
            ' The end thread starts at the thread radius. pt9 to pt8 is the flank that
            ' InsertThreadPointsAcrossSegment_NEW turns into zig-zag vertices spaced by pitch.
            pt9 = pt0.PolarLeft((threadDiameter - innerDiameter) / 2)
            pt8 = pt9.PolarUp(L8)
            pt7 = pt8.PolarLeft((L9 - threadDiameter) / 2)
            pt6 = pt7.PolarUp(L7)
            pt5 = pt6.PolarRight((L9 - threadDiameter) / 2)
            pt4 = pt5.PolarUp(L6 - gap)
            ' Vertices are added one by one because the thread points must follow pt7 in sequence,
            ' which the array constructor cannot combine.
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt0, 0))
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt1, 0))
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt2, 0))
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt3, 0))
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt4, 0))
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt5, 0))
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt6, 0))
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt7, 0))
            For Each threadPoint As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(pt8, pt9, pitch)
                profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(threadPoint, 0))
            Next
            profile.IsClosed = True
        End If

        Dim revolutionMatrix As New Matrix()
        ' Rotates by -π/2 about X before revolving, so the profile's vertical axis becomes the
        ' valve's Y axis. The nut and bend below use the same orientation.
        revolutionMatrix.RotateXMatrix(-1.5707963267948966)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, profile, innerDiameter / 2, Resolution, pColor, revolutionMatrix))

        Dim nutMatrix As New Matrix()
        nutMatrix.RotateXMatrix(-1.5707963267948966)
        ' Places the nut right above the end thread, at L8 along Y.
        nutMatrix.TranslateMatrix(0, L8, 0)
        figures.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, nutMatrix, False, False))

        Dim stemMatrix As New Matrix()
        ' The stem starts at the body's bore radius and rises to L1, so its length is L1 minus
        ' that radius.
        stemMatrix.TranslateMatrix(0, L3, innerDiameter / 2)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - innerDiameter / 2, Resolution, False, pColor, stemMatrix))

        Dim handleMatrix As New Matrix()
        handleMatrix.TranslateMatrix(0, L3, L1)
        figures.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, handleMatrix, Resolution, False))

        Dim torusMatrix As New Matrix()
        torusMatrix.RotateZMatrix(-1.5707963267948966)
        torusMatrix.RotateXMatrix(1.5707963267948966)
        torusMatrix.TranslateMatrix(0, L3, 0)
        ' Bend geometry for the outlet. With L0=0.1, L3=0.05 and L2=0.02:
        ' offset=0.02·tan(π/12)≈0.00536, legLength≈0.04464, and
        ' bendRadius=legLength/sin(5π/12)≈0.04622. The torus sweeps 5π/12 radians at that radius.
        Dim offset As Double = L2 * System.Math.Tan(0.2617993877991494)
        Dim legLength As Double = L0 - L3 - offset
        Dim bendRadius As Double = legLength / System.Math.Sin(1.3089969389957472)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromTorus(doc, 1.3089969389957472, False, bendRadius, threadDiameter / 2, Resolution, 4, pColor, torusMatrix))

        ' legLength is reused as the tangent length R·tan(θ/2) of the 5π/12 bend. In the example
        ' that is 0.04622·0.7673≈0.03546, which gives outletRise≈0.00918 and outletDepth≈0.03425.
        legLength = bendRadius * System.Math.Tan(0.6544984694978736)
        Dim outletRise As Double = legLength * System.Math.Sin(0.2617993877991494)
        Dim outletDepth As Double = legLength * System.Math.Cos(0.2617993877991494)
        Dim hoseMatrix As New Matrix()
        ' Tilts the hose connection to lie along the bent outlet, then moves it to the end of the
        ' tangent: up by L3+legLength+outletRise and back by outletDepth.
        hoseMatrix.RotateXMatrix(-2.8797932657906435)
        hoseMatrix.TranslateMatrix(0, L3 + legLength + outletRise, -outletDepth)
        figures.Add(SpareParts_HoseConnection(doc, L14, L5, L12, L13, hoseMatrix, Resolution, pColor))
        Return figures
    End Function

    ''' <summary>
    ''' Builds a threaded meter pipe and adds two flow arrows, a round body, a neck, a display box
    ''' and a side sensor. Returns an empty list when L0 is zero.
    ''' </summary>
    Public Shared Function SpareParts_EnergyOrVolumeMeter(doc As VectorDraw.Professional.vdObjects.vdDocument, Port1 As ModelConnection, L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double, L8 As Double, L13 As Double, L14 As Double, Resolution As Integer, pColor As Color, lAssemblyView As Boolean) As List(Of vdFigure)
        ' A Resolution of zero would give no facets, and it also sets the side count of the body
        ' polygon, so it falls back to 6.
        If Resolution = 0 Then Resolution = 6
        Dim figures As New List(Of vdFigure)
        If L0 = 0 Then Return figures

        Dim pitch As Double = 0
        Dim threadDepth As Double = 0
        Dim threadDiameter As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, pitch, threadDepth, 0, 0, 0)
        Dim innerDiameter As Double = threadDiameter - 2 * threadDepth
        ' Average of the bore and thread diameters. It sizes the end chamfers, arrow length, body
        ' depth and sensor.
        Dim meanDiameter As Double = (innerDiameter + threadDiameter) / 2
        Dim pt0 As VelmeMex.Geometry.Point = VelmeMex.Geometry.Point.Zero()
        Dim pt1, pt2, pt3, pt4, pt5, pt6, pt7 As VelmeMex.Geometry.Point
        Dim profile As New VelmeMex.Geometry.Polyline()
        If lAssemblyView Then
            ' Assembly view removes the threaded length from both ends, so only the plain tube
            ' with its chamfered bore remains.
            L0 -= 2 * L8
            L8 = 0
            pt1 = pt0.PolarUp(L0)
            pt3 = pt1.PolarLeft((threadDiameter - innerDiameter) / 2)
            ' Each chamfer goes down and right by the same (threadDiameter−meanDiameter)/2, which
            ' gives a 45° bevel from the thread root toward the bore.
            pt4 = pt3.PolarDown((threadDiameter - meanDiameter) / 2).PolarRight((threadDiameter - meanDiameter) / 2)
            pt6 = pt0.PolarLeft((threadDiameter - innerDiameter) / 2)
            pt5 = pt6.PolarUp((threadDiameter - meanDiameter) / 2).PolarRight((threadDiameter - meanDiameter) / 2)
            profile = New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt3, pt4, pt5, pt6})
        Else
            pt1 = pt0.PolarUp(L0)
            pt2 = pt1.PolarLeft((threadDiameter - innerDiameter) / 2)
            pt3 = pt2.PolarDown(L8)
            pt4 = pt3.PolarDown((threadDiameter - meanDiameter) / 2).PolarRight((threadDiameter - meanDiameter) / 2)
            pt7 = pt0.PolarLeft((threadDiameter - innerDiameter) / 2)
            pt6 = pt7.PolarUp(L8)
            pt5 = pt6.PolarUp((threadDiameter - meanDiameter) / 2).PolarRight((threadDiameter - meanDiameter) / 2)
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt0, 0))
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt1, 0))
            ' Thread points replace the straight edges pt2–pt3 and pt6–pt7 at both ends, so the
            ' middle stays smooth between pt4 and pt5.
            For Each threadPoint As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(pt2, pt3, pitch)
                profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(threadPoint, 0))
            Next
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt4, 0))
            profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(pt5, 0))
            For Each threadPoint As VelmeMex.Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(pt6, pt7, pitch)
                profile.Vertexes.Add(New VelmeMex.Geometry.Vertex(threadPoint, 0))
            Next
            profile.IsClosed = True
        End If

        Dim revolutionMatrix As New Matrix()
        revolutionMatrix.RotateXMatrix(-1.5707963267948966)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, profile, innerDiameter / 2, Resolution, pColor, revolutionMatrix))

        Dim arrowLength As Double = meanDiameter / 2
        Dim arrowThickness As Double = 0.003
        Dim rightArrowMatrix As New Matrix()
        rightArrowMatrix.RotateYMatrix(-1.5707963267948966)
        ' Arrows sit at half the pipe length, on either side at x=±L1/2 (the body's radius), and
        ' are nudged by half their thickness. Each is centred on L0/2 by subtracting half its
        ' length.
        rightArrowMatrix.TranslateMatrix(L1 / 2 + arrowThickness / 2, L0 / 2 - arrowLength / 2, 0)
        figures.AddRange(SpareParts_ArrowMark(doc, Color.Black, arrowLength, arrowThickness, rightArrowMatrix))
        Dim leftArrowMatrix As New Matrix()
        leftArrowMatrix.RotateYMatrix(-1.5707963267948966)
        leftArrowMatrix.TranslateMatrix(-L1 / 2 + arrowThickness / 2, L0 / 2 - arrowLength / 2, 0)
        figures.AddRange(SpareParts_ArrowMark(doc, Color.Black, arrowLength, arrowThickness, leftArrowMatrix))

        Dim bodyDepth As Double = meanDiameter
        Dim bodyMatrix As New Matrix()
        bodyMatrix.TranslateMatrix(0, L0 / 2, -bodyDepth / 2)
        ' A regular polygon with Resolution sides and radius L1/2, extruded by bodyDepth and
        ' centred on z=0 by the −bodyDepth/2 shift.
        Dim bodyOutline As VelmeMex.Geometry.Polyline = VelmeMex.Geometry.Polyline.GetNGon(VelmeMex.Geometry.Point.Zero(), Resolution, L1 / 2)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, bodyOutline, bodyDepth, True, pColor, bodyMatrix))

        ' Neck profile: radius L2/2 for the lower two thirds of L3, then a 45° taper of L3/3
        ' toward the axis. It is placed on the front face of the body at z=bodyDepth/2.
        pt0 = VelmeMex.Geometry.Point.Zero()
        pt1 = pt0.PolarLeft(L2 / 2)
        pt2 = pt1.PolarUp(2 * L3 / 3)
        pt3 = pt2.PolarUp(L3 / 3).PolarRight(L3 / 3)
        pt4 = pt0.PolarUp(L3)
        Dim neckMatrix As New Matrix()
        neckMatrix.TranslateMatrix(0, L0 / 2, bodyDepth / 2)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, New VelmeMex.Geometry.Polyline(False, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt3, pt4}), 0.001, Resolution, Color.DarkGray, neckMatrix))

        ' A rectangle of L13 by L4 centred on the origin, because pt0 is its upper-right corner at
        ' half sizes.
        pt0 = New VelmeMex.Geometry.Point(L13 / 2, L4 / 2, 0, -1, -1)
        pt1 = pt0.PolarLeft(L13)
        pt2 = pt1.PolarDown(L4)
        pt3 = pt2.PolarRight(L13)
        Dim displayMatrix As New Matrix()
        ' Because bodyDepth equals meanDiameter, meanDiameter/2+L3 is the top of the neck, so the
        ' display sits on it and extrudes L14 outward.
        displayMatrix.TranslateMatrix(0, L0 / 2, meanDiameter / 2 + L3)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt3}), L14, True, pColor, displayMatrix))

        ' The sensor is a closed-top cylinder of 0.75·meanDiameter, twice its diameter long. It is
        ' turned about Y and Z and set at L0−L8, where the thread starts, or at the pipe end in
        ' assembly view.
        Dim sensorDiameter As Double = 0.75 * meanDiameter
        pt0 = VelmeMex.Geometry.Point.Zero()
        pt1 = pt0.PolarLeft(sensorDiameter / 2)
        pt2 = pt1.PolarUp(2 * sensorDiameter)
        pt3 = pt2.PolarRight(sensorDiameter / 2)
        Dim sensorMatrix As New Matrix()
        sensorMatrix.RotateYMatrix(1.5707963267948966)
        sensorMatrix.RotateZMatrix(-0.7853981633974483)
        sensorMatrix.TranslateMatrix(0, L0 - L8, 0)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, New VelmeMex.Geometry.Polyline(False, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt3}), 0.001, Resolution, pColor, sensorMatrix))
        Return figures
    End Function

    ''' <summary>
    ''' A plain spigot of the given height with wall thickness taken from the PVC/PP table. The
    ''' caller's matrix is passed straight to the revolution.
    ''' </summary>
    Public Shared Function SpareParts_Drainage_PP_Header_Male(doc As VectorDraw.Professional.vdObjects.vdDocument, AccessoryDetailPort As ModelConnection, Height As Double, Resolution As Integer, m As Matrix, pColor As Color) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        Dim wallThickness, socketLength, socketDepth, sealHeight, socketDiameter As Double
        CommonSketches.PVC_U_and_PP_pipesParameters(AccessoryDetailPort.DN_PVC_UPipe, wallThickness, socketLength, socketDepth, sealHeight, socketDiameter)
        ' The table outer diameter is divided by 1000 before it is combined with wallThickness and
        ' Height.
        Dim outerDiameter As Double = ModelConnection.GetPipePVC_U_OD(AccessoryDetailPort.DN_PVC_UPipe) / 1000
        Dim innerDiameter As Double = outerDiameter - 2 * wallThickness
        Dim pt0 As VelmeMex.Geometry.Point = VelmeMex.Geometry.Point.Zero()
        Dim pt1 As VelmeMex.Geometry.Point = pt0.PolarUp(Height)
        ' The top inner corner drops by 2·wallThickness, so the end has a slanted bevel instead of
        ' a square face.
        Dim pt2 As VelmeMex.Geometry.Point = pt1.PolarLeft((outerDiameter - innerDiameter) / 2).PolarDown(2 * wallThickness)
        Dim pt3 As VelmeMex.Geometry.Point = pt0.PolarLeft((outerDiameter - innerDiameter) / 2)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt3}), innerDiameter / 2, Resolution, pColor, m))
        Return figures
    End Function

    ''' <summary>
    ''' Builds a socket with an inner groove and a black seal ring revolved about the same radius.
    ''' Both use the caller's matrix m.
    ''' </summary>
    Public Shared Function SpareParts_Drainage_PP_Header_Female(doc As VectorDraw.Professional.vdObjects.vdDocument, AccessoryDetailPort As ModelConnection, Resolution As Integer, m As Matrix, pColor As Color) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        Dim wallThickness, socketLength, socketDepth, sealHeight, socketDiameter As Double
        CommonSketches.PVC_U_and_PP_pipesParameters(AccessoryDetailPort.DN_PVC_UPipe, wallThickness, socketLength, socketDepth, sealHeight, socketDiameter)
        Dim outerDiameter As Double = ModelConnection.GetPipePVC_U_OD(AccessoryDetailPort.DN_PVC_UPipe) / 1000
        Dim pt0 As VelmeMex.Geometry.Point = VelmeMex.Geometry.Point.Zero()
        ' A 45° lead-in of one wall thickness at the base, then the wall rises to socketLength.
        Dim pt1 As VelmeMex.Geometry.Point = pt0.PolarLeft(wallThickness).PolarUp(wallThickness)
        Dim pt2 As VelmeMex.Geometry.Point = pt1.PolarUp(socketLength - wallThickness)
        Dim pt3 As VelmeMex.Geometry.Point = pt2.PolarRight(wallThickness)
        ' The groove starts socketDepth below the rim and is cut outward by
        ' (socketDiameter−outerDiameter)/2 over sealHeight.
        Dim pt4 As VelmeMex.Geometry.Point = pt2.PolarDown(socketDepth)
        Dim pt5 As VelmeMex.Geometry.Point = pt4.PolarLeft((socketDiameter - outerDiameter) / 2)
        Dim pt6 As VelmeMex.Geometry.Point = pt5.PolarDown(sealHeight)
        Dim pt7 As VelmeMex.Geometry.Point = pt4.PolarDown(sealHeight)
        ' The seal triangle starts one wall below the groove's top edge at the bore line. Its
        ' middle point bulges inward by wallThickness, so the ring sticks into the bore.
        Dim seal0 As VelmeMex.Geometry.Point = pt3.PolarDown(socketDepth + wallThickness)
        Dim seal1 As VelmeMex.Geometry.Point = seal0.PolarDown((sealHeight - 2 * wallThickness) / 2).PolarRight(wallThickness)
        Dim seal2 As VelmeMex.Geometry.Point = seal0.PolarDown(sealHeight - 2 * wallThickness)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt7, pt6, pt5, pt4, pt2, pt3}), outerDiameter / 2, Resolution, pColor, m))
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {seal0, seal1, seal2}), outerDiameter / 2, Resolution, Color.Black, m))
        Return figures
    End Function

    ''' <summary>
    ''' Builds a press sleeve and a ring from PEX table dimensions at the origin, then applies m to
    ''' both. The ring sits on top of the sleeve.
    ''' </summary>
    Public Shared Function SpareParts_PE_AL_PE_PressRing_New(doc As VectorDraw.Professional.vdObjects.vdDocument, AccessoryDetailPort As ModelConnection, Resolution As Integer, m As Matrix, Optional HadleColor As Color = Nothing) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        Dim pipeDiameter As Double = ModelConnection.GetPipePEX_OD(AccessoryDetailPort.DN_PEXPipe) / 1000
        Dim dimension0 As Double = 0
        Dim dimension1 As Double = 0
        Dim dimension2 As Double = 0
        Dim dimension3 As Double = 0
        Dim dimension4 As Double = 0
        Dim dimension5 As Double = 0
        Dim dimension6 As Double = 0
        Dim dimension7 As Double = 0
        Dim dimension8 As Double = 0
        Dim dimension9 As Double = 0
        Dim dimension10 As Double = 0
        CommonSketches.PEX_PipeFittingsSketchParameters(AccessoryDetailPort.DN_PEXPipe, dimension0, dimension1, dimension2, dimension3, dimension4, dimension5, dimension6, dimension7, dimension8, dimension9, dimension10)
        ' Only the dimensions used below are divided by 1000, to match pipeDiameter, which was
        ' divided the same way.
        dimension1 /= 1000
        dimension2 /= 1000
        dimension3 /= 1000
        dimension4 /= 1000
        dimension5 /= 1000
        dimension6 /= 1000
        dimension7 /= 1000
        dimension8 /= 1000
        dimension9 /= 1000
        dimension10 /= 1000
        Dim pt0 As VelmeMex.Geometry.Point = VelmeMex.Geometry.Point.Zero()
        ' Sleeve height is the sum of sections 4 to 7. Widths are measured as
        ' (dimensionN−pipeDiameter)/2 from the pipe radius, which is the revolution offset.
        Dim pt1 As VelmeMex.Geometry.Point = pt0.PolarUp(dimension4 + dimension5 + dimension6 + dimension7)
        Dim pt2 As VelmeMex.Geometry.Point = pt1.PolarLeft((dimension3 - pipeDiameter) / 2)
        Dim pt3 As VelmeMex.Geometry.Point = pt2.PolarDown(dimension7)
        Dim pt4 As VelmeMex.Geometry.Point = pt3.PolarDown(dimension6).PolarRight((dimension3 - dimension1) / 2)
        ' pt4 and pt5 are at the same height, so the profile has a horizontal step there from the
        ' dimension1 radius to the dimension2 radius.
        Dim pt5 As VelmeMex.Geometry.Point = pt3.PolarDown(dimension6).PolarRight((dimension3 - dimension2) / 2)
        Dim pt6 As VelmeMex.Geometry.Point = pt5.PolarDown(dimension5)
        Dim pt7 As VelmeMex.Geometry.Point = pt0.PolarLeft((dimension1 - pipeDiameter) / 2)
        Dim pressProfile As New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt3, pt4, pt5, pt6, pt7})
        ' The ring profile is traced again from the origin with sections 8 to 10 and is shifted up
        ' later.
        pt1 = pt0.PolarUp(dimension8 + dimension9 + dimension10)
        pt2 = pt1.PolarLeft((dimension1 - pipeDiameter) / 2)
        pt3 = pt2.PolarDown(dimension10).PolarLeft((dimension3 - dimension1) / 2)
        pt4 = pt3.PolarDown(dimension9)
        pt5 = pt4.PolarRight((dimension3 - dimension2) / 2)
        pt6 = pt0.PolarLeft((dimension2 - pipeDiameter) / 2)
        Dim ringProfile As New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt3, pt4, pt5, pt6})
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pressProfile, pipeDiameter / 2, Resolution, Color.Brown, Nothing))
        Dim ringMatrix As New Matrix()
        ' Raises the ring by the sleeve's total height, the same sum used for pt1 of pressProfile,
        ' so it starts where the sleeve ends.
        ringMatrix.TranslateMatrix(0, 0, dimension4 + dimension5 + dimension6 + dimension7)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, ringProfile, pipeDiameter / 2, Resolution, Color.Black, ringMatrix))
        figures.ForEach(Sub(figure) figure.Transformby(m))
        Return figures
    End Function

    ''' <summary>
    ''' Builds one stepped solid of revolution. m is optional here and is applied only when it is
    ''' given. HadleColor is passed through unchanged.
    ''' </summary>
    Public Shared Function SpareParts_RadiatorThermostaticHead(doc As VectorDraw.Professional.vdObjects.vdDocument, Diam1 As Double, Height As Double, Resolution As Integer, m As Matrix, Optional HadleColor As Color = Nothing) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        ' Step size. With Height=0.1 each step is 0.005.
        Dim stepHeight As Double = Height / 20
        Dim pt0 As VelmeMex.Geometry.Point = VelmeMex.Geometry.Point.Zero()
        Dim pt1 As VelmeMex.Geometry.Point = pt0.PolarUp(Height)
        Dim pt2 As VelmeMex.Geometry.Point = pt1.PolarLeft(Diam1 / 4)
        Dim pt3 As VelmeMex.Geometry.Point = pt2.PolarDown(Height / 2)
        ' The upper half has radius Diam1/4; at mid-height it widens to Diam1/2.
        pt3 = pt3.PolarLeft(Diam1 / 4)
        Dim pt4 As VelmeMex.Geometry.Point = pt0.PolarLeft(Diam1 / 4)
        Dim pt5 As VelmeMex.Geometry.Point = pt4.PolarUp(stepHeight)
        ' Moving stepHeight/0.707 at 3π/4 radians goes about one stepHeight outward and one
        ' upward, since 0.707≈sin(π/4). This makes the 45° teeth of the base.
        Dim pt6 As VelmeMex.Geometry.Point = pt5.Polar(2.356194490192345, stepHeight / 0.707)
        Dim pt7 As VelmeMex.Geometry.Point = pt6.Polar(2.356194490192345, stepHeight / 0.707)
        Dim pt8 As VelmeMex.Geometry.Point = pt5.PolarUp(stepHeight)
        Dim pt9 As VelmeMex.Geometry.Point = pt8.PolarUp(stepHeight)
        ' The vertex order jumps between the tooth points so that the closed outline alternates
        ' between the stepped and slanted edges.
        Dim outline As New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt3, pt7, pt9, pt8, pt6, pt5, pt4})
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, outline, 0.001, Resolution, HadleColor, Nothing))
        If m IsNot Nothing Then figures.ForEach(Sub(figure) figure.Transformby(m))
        Return figures
    End Function

    ''' <summary>
    ''' A truncated cone from a base radius of Diam1/3 up to a top radius of Diam1/2, in violet when
    ''' no color is given.
    ''' </summary>
    Public Shared Function SpareParts_RadiatorValveHandWheel(doc As VectorDraw.Professional.vdObjects.vdDocument, Diam1 As Double, Height As Double, Resolution As Integer, m As Matrix, Optional HadleColor As Color = Nothing) As List(Of vdFigure)
        ' Color is a structure, so comparing with Nothing tests for the default, empty color.
        If HadleColor = Nothing Then HadleColor = Color.Violet
        Dim figures As New List(Of vdFigure)
        Dim pt0 As VelmeMex.Geometry.Point = VelmeMex.Geometry.Point.Zero()
        Dim pt1 As VelmeMex.Geometry.Point = pt0.PolarUp(Height)
        Dim pt2 As VelmeMex.Geometry.Point = pt1.PolarLeft(Diam1 / 2)
        Dim pt3 As VelmeMex.Geometry.Point = pt0.PolarLeft(2 * Diam1 / 6)
        Dim outline As New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt3})
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, outline, 0.001, Resolution, HadleColor, Nothing))
        ' The figure is built with no matrix and then moved by m. Unlike the thermostatic head, m
        ' is applied without a null check.
        figures.ForEach(Sub(figure) figure.Transformby(m))
        Return figures
    End Function

    ''' <summary>
    ''' A revolved base of height L15 topped by a box. Both are built at the origin and then moved
    ''' by m.
    ''' </summary>
    Public Shared Function SpareParts_MotorOperator(doc As VectorDraw.Professional.vdObjects.vdDocument, HadleColor As Color, L4 As Double, L11 As Double, L12 As Double, L13 As Double, L14 As Double, L15 As Double, Resolution As Integer, m As Matrix) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        ' Half the radial difference between the top diameter L12 and the bottom diameter L11.
        Dim chamfer As Double = (L12 - L11) / 2
        Dim pt0 As VelmeMex.Geometry.Point = VelmeMex.Geometry.Point.Zero()
        Dim pt1 As VelmeMex.Geometry.Point = pt0.PolarUp(L15)
        Dim pt2 As VelmeMex.Geometry.Point = pt1.PolarLeft(L12 / 2)
        Dim pt3 As VelmeMex.Geometry.Point = pt0.PolarLeft(L11 / 2)
        Dim pt4 As VelmeMex.Geometry.Point = pt3.PolarUp(L15 / 4)
        ' A 3π/4 step of chamfer/0.707 moves about chamfer outward and upward, bringing the flank
        ' from radius L11/2 to about L12/2 above L15/4.
        Dim pt5 As VelmeMex.Geometry.Point = pt4.Polar(2.356194490192345, chamfer / 0.707)
        Dim outline As New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt5, pt4, pt3})
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, outline, 0.001, Resolution, Color.DarkGray, Nothing))
        ' An L13 by L4 rectangle centred on the axis, extruded L14 and lifted by L15 so it sits on
        ' top of the base.
        pt0 = New VelmeMex.Geometry.Point(L13 / 2, L4 / 2, 0, -1, -1)
        pt1 = pt0.PolarLeft(L13)
        pt2 = pt1.PolarDown(L4)
        pt5 = pt2.PolarRight(L13)
        Dim boxMatrix As New Matrix()
        boxMatrix.TranslateMatrix(0, 0, L15)
        figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New VelmeMex.Geometry.Polyline(True, New VelmeMex.Geometry.Point() {pt0, pt1, pt2, pt5}), L14, True, Color.CadetBlue, boxMatrix))
        figures.ForEach(Sub(figure) figure.Transformby(m))
        Return figures
    End Function

End Class
End Namespace
