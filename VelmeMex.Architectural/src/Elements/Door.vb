' Models a door set in a wall on a floor plan: from the door's two points on the wall face and the
' wall thickness it builds the plan outline, including the leaf swing, and turns that outline into
' 2D sketch figures and 3D figures. UpdateGeometry rebuilds all stored geometry (left and right
' lines, the rectangle through the wall, the open-leaf edge point, the full outline and the
' bounding box) through the shared GetDoorEdge and GetFullPolyline functions. Outlines, sketches,
' hit tests and grips only read that stored geometry, so UpdateGeometry has to run again after
' points, door type, opening type or wall change. GetPossibleOpenPoints and GetDoorType let a
' caller offer four candidate swing positions and pick the one nearest a cursor point.
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications.MainForms
Imports VectorDraw.Professional.Constants

Namespace Elements
Public Class Door
    Inherits Opening

#Region "Member attributes"

    ''' <summary>
    ''' Out cases swing to the side of the base line away from the wall thickness, In cases to the
    ''' far side of the wall; Left and Right say whether the hinge sits at the From or the To end.
    ''' </summary>
    Enum DoorTypes
        OutLeft = 1
        OutRight = 2
        InLeft = 3
        InRight = 4
        Undefined = 5
    End Enum
    ''' <summary>
    ''' The door type is held in this TInteger wrapper, and the DoorType property converts it to and
    ''' from DoorTypes.
    ''' </summary>
    Private _Type As New VelmeMex.DataTypes.TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_General", CType(2, SchemaInfo.PropType), "")
    ''' <summary>
    ''' Declared without a type, so both fields are Object; the DoorEdge and FullPolyline properties
    ''' convert them when returned.
    ''' </summary>
    Private _FullPolyline, _DoorEdge

#End Region

#Region "Constructor"

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The base constructor stores the points and the wall, so UpdateGeometry can only run after it
    ''' and after the door type is set.
    ''' </summary>
    Sub New(fFloor As Floor, Name As String, FromPoint As Point, ToPoint As Point, Height As Double,
          Elevation As Double, OpeningType As OpeningType, DoorType As DoorTypes, Wall As Wall, tagTextVisible As Boolean, tagTextHeight As Decimal)
        MyBase.New(fFloor, Name, FromPoint, ToPoint, Height, Elevation, OpeningType, Wall)
        _Type.Value = DoorType
        Me.TagTextVisible = tagTextVisible
        Me.TagTextHeight = tagTextHeight
        UpdateGeometry(Nothing)
    End Sub

#End Region

#Region "Properties"

    Overrides ReadOnly Property Domain As Element.Domains
        Get
            Return Element.Domains.Architectural
        End Get
    End Property

    Public Overrides ReadOnly Property HasMoveConstraints As Boolean
        Get
            'Constraints can be moveRefPoint, moveFromPoint, moveToPoint
            Return True 'At least a reference point must be specified to keep the object in the floor
        End Get
    End Property
    ''' <summary>
    ''' The simple view leaves out Height and Elevation and offers only placement and opening type.
    ''' </summary>
    Overrides ReadOnly Property EditableProperties(Optional ByVal SimpleView As Boolean = True) As String()
        Get
            If SimpleView Then
                Return New String() {"FromPoint", "ToPoint", "OpeningType"}
            Else
                Return New String() {"FromPoint", "ToPoint", "Height", "Elevation", "OpeningType"}
            End If
        End Get
    End Property
    ''' <summary>
    ''' The setter changes only the stored type; DoorEdge and FullPolyline keep the old shape until
    ''' UpdateGeometry is called.
    ''' </summary>
    Property DoorType As DoorTypes
        Get
            Return _Type.Value
        End Get
        Set(value As DoorTypes)
            _Type.Value = value
        End Set
    End Property
    ReadOnly Property CenterPoint As Point
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Returns the start of the hosting wall, or Nothing when the door has no wall.
    ''' </summary>
    ReadOnly Property RefPoint As Point
        Get
            If Not Wall Is Nothing Then
                Return Wall.FromPoint
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' The tag grip comes first, and only when the tag is shown; the edge grip is left out for
    ''' sliding doors and whenever no edge point was computed, as with Undefined.
    ''' </summary>
    Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Dim tempPoints As New List(Of aPoint)
            If TagTextVisible Then tempPoints.Add(New aPoint(TagPoint, Me, aPoint.PointType.TextBoxGrip, -1, Nothing))
            tempPoints.Add(New aPoint(FromPoint, Me, aPoint.PointType.DoorFromPoint, -1, Nothing))
            tempPoints.Add(New aPoint(ToPoint, Me, aPoint.PointType.DoorToPoint, -1, Nothing))
            If Not Me.OpeningType.DoorType = VelmeMex.Architectural.Elements.OpeningType.DoorOpenType.Sliding Then
                If Not DoorEdge Is Nothing Then
                    tempPoints.Add(New aPoint(DoorEdge, Me, aPoint.PointType.DoorEdge, -1, Nothing))
                End If
            End If
            Return tempPoints
        End Get
    End Property
    ReadOnly Property DoorEdge As Point
        Get
            Return _DoorEdge
        End Get
    End Property
    ''' <summary>
    ''' Outline of door in plan
    ''' </summary>
    ReadOnly Property FullPolyline As Geometry.Polyline
        Get
            Return _FullPolyline
        End Get
    End Property

    Overrides ReadOnly Property CommonProperties As List(Of String)
        Get
            Return New List(Of String) From {"Height", "Elevation"}
        End Get
    End Property

    ''' <summary>
    ''' Picks the candidate closest to cp and maps its point type to a door type; use it with the
    ''' list from GetPossibleOpenPoints.
    ''' </summary>
    Public Shared Function GetDoorType(PossibleDoorPoints As List(Of aPoint), cp As Point) As DoorTypes
        Dim nearest As Point = cp.GetClosest(PossibleDoorPoints.ToArray)

        For Each tempPoint As aPoint In PossibleDoorPoints
            ' Equality against the nearest point finds which candidate it was, so its point type
            ' can be read.
            If tempPoint = nearest Then
                Select Case tempPoint.Type
                    Case aPoint.PointType.DoorEdgeInLeft
                        Return DoorTypes.InLeft
                    Case aPoint.PointType.DoorEdgeInRight
                        Return DoorTypes.InRight
                    Case aPoint.PointType.DoorEdgeOutLeft
                        Return DoorTypes.OutLeft
                    Case aPoint.PointType.DoorEdgeOutRight
                        Return DoorTypes.OutRight
                End Select
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds the four possible open-leaf positions with the same offsets GetDoorEdge uses, but
    ''' taken straight from the two points and a wall thickness, so they can be offered before a
    ''' door exists.
    ''' </summary>
    Public Shared Function GetPossibleOpenPoints(OpenType As OpeningType.DoorOpenType, FromPoint As Point, ToPoint As Point, WallThickness As Double) As List(Of aPoint)
        Dim width As Double = FromPoint.Distance2D(ToPoint)

        ' A double door has two leaves, each half the opening wide. Example: a 0.9 opening gives
        ' leaves of 0.45.
        If OpenType = OpeningType.DoorOpenType.Double_ Then width = width / 2
        Dim tempList As New List(Of aPoint)
        Dim angle As Double = FromPoint.GetAngle(ToPoint)
        ' Out points lie one leaf width from the wall face, on the side away from the wall
        ' thickness.
        tempList.Add(New aPoint(FromPoint.Polar(angle + 0.5 * Math.PI, width), Nothing, aPoint.PointType.DoorEdgeOutLeft, -1, Nothing))
        tempList.Add(New aPoint(ToPoint.Polar(angle + 0.5 * Math.PI, width), Nothing, aPoint.PointType.DoorEdgeOutRight, -1, Nothing))
        ' In points first cross the wall thickness and then add a leaf width. Example: thickness
        ' 0.2 and width 0.9 put them 1.1 from the face.
        Dim FromPointInner As Point = FromPoint.Polar(angle - 0.5 * Math.PI, WallThickness)
        Dim toPointInner As Point = ToPoint.Polar(angle - 0.5 * Math.PI, WallThickness)
        tempList.Add(New aPoint(FromPointInner.Polar(angle - 0.5 * Math.PI, width), Nothing, aPoint.PointType.DoorEdgeInLeft, -1, Nothing))
        tempList.Add(New aPoint(toPointInner.Polar(angle - 0.5 * Math.PI, width), Nothing, aPoint.PointType.DoorEdgeInRight, -1, Nothing))

        Return tempList
    End Function

    ''' <summary>
    ''' Rebuilds every derived shape from _FromPoint, _ToPoint, the door type and the wall
    ''' thickness.
    ''' </summary>
    Overrides Sub UpdateGeometry(Optional args As Object = Nothing)
        Dim _Line As New Line(_FromPoint, _ToPoint, "")
        _Line.Tag = "left"
        ' The left line is always reset, even when there is no wall.
        _LeftLine = _Line
        ' Without a wall there is no thickness, so the right line, rectangle, edge, outline and
        ' box keep their previous values.
        If Me.Wall Is Nothing Then
            Exit Sub
        End If
        ' The right line is the base line moved across the wall thickness and then reversed, so
        ' its FromPoint faces _ToPoint and its ToPoint faces _FromPoint.
        _RightLine = _Line.GetDisplaced(_Line.Angle - 0.5 * Math.PI, Me.Wall.Thickness).GetInverted
        ' With the right line reversed, these four points trace the rectangle the opening cuts
        ' through the wall without crossing itself.
        _Polyline = New Geometry.Polyline({_FromPoint, _ToPoint, RightLine.FromPoint, RightLine.ToPoint})
        _DoorEdge = GetDoorEdge(Me.DoorType, Me.OpeningType.DoorType, Me.LeftLine, Me.RightLine)
        _FullPolyline = GetFullPolyline(Me.DoorType, Me.OpeningType.DoorType, Me.LeftLine, Me.RightLine)
        ' The box encloses the whole swing outline, not just the wall rectangle, so hit tests
        ' cover the arc area too.
        _BoundingBox = New Box({FullPolyline})
    End Sub
    ''' <summary>
    ''' Returns where the free edge of an open leaf ends: Out types start from the base line and In
    ''' types from the reversed right line, each offset one leaf width straight out from its face.
    ''' </summary>
    Public Shared Function GetDoorEdge(DoorType As Door.DoorTypes, openType As OpeningType.DoorOpenType, BaseLine As Line, RightLine As Line) As Point
        'if Left direction is unique in the building, line.angle can be replaced by left.angle.
        Dim width As Double = BaseLine.FromPoint.Distance2D(BaseLine.ToPoint)
        ' For a double door the offset is half the opening, so this returns the edge of one leaf.
        If openType = OpeningType.DoorOpenType.Double_ Then width = width / 2
        Dim a As Point = Nothing
        ' Undefined matches no case and leaves the result Nothing.
        Select Case DoorType
            Case DoorTypes.InLeft
                a = RightLine.ToPoint.Polar(BaseLine.Angle - 0.5 * Math.PI, width)
            Case DoorTypes.InRight
                a = RightLine.FromPoint.Polar(BaseLine.Angle - 0.5 * Math.PI, width)
            Case DoorTypes.OutLeft
                a = BaseLine.FromPoint.Polar(BaseLine.Angle + 0.5 * Math.PI, width)
            Case DoorTypes.OutRight
                a = BaseLine.ToPoint.Polar(BaseLine.Angle + 0.5 * Math.PI, width)
        End Select
        Return a
    End Function
    ''' <summary>
    ''' Builds the closed plan outline: wall rectangle plus leaf swing for single doors, two
    ''' half-width swings for double doors, and a thin strip inside the wall for sliding doors.
    ''' </summary>
    Public Shared Function GetFullPolyline(DoorType As Door.DoorTypes, openType As OpeningType.DoorOpenType, BaseLine As Line, RightLine As Line) As Geometry.Polyline
        Dim ListVertex As New List(Of Vertex)
        Select Case openType
            Case OpeningType.DoorOpenType.Single_
                Dim EndArc As Point = GetDoorEdge(DoorType, openType, BaseLine, RightLine)
                ' Undefined is drawn like OutRight here, although GetDoorEdge gives no edge point
                ' for it.
                Select Case DoorType
                    Case DoorTypes.OutRight, DoorTypes.Undefined
                        ListVertex.Add(New Vertex(RightLine.ToPoint, 0))
                        ListVertex.Add(New Vertex(BaseLine.FromPoint, 0))
                        ' Eleven arc points with radius equal to the opening width, stepping 9
                        ' degrees (0.1 * 0.5 * pi = pi/20) from Angle + pi down to Angle + pi/2
                        ' around the To end, so the first point lands on FromPoint and the last on
                        ' the OutRight edge point.
                        For i = 0 To 10
                            Dim tempPoint As Point = BaseLine.ToPoint.Polar(BaseLine.Angle + Math.PI - 0.1 * 0.5 * Math.PI * i, BaseLine.Length)
                            ListVertex.Add(New Vertex(tempPoint, 0))
                        Next
                        ListVertex.Add(New Vertex(BaseLine.ToPoint, 0))
                        ListVertex.Add(New Vertex(RightLine.FromPoint, 0))
                    Case DoorTypes.OutLeft
                        ListVertex.Add(New Vertex(RightLine.ToPoint, 0))
                        ListVertex.Add(New Vertex(BaseLine.FromPoint, 0))
                        ' Centred on the From end, this arc runs from Angle + pi/2 down to Angle,
                        ' starting at the open OutLeft edge and ending on ToPoint.
                        For i = 0 To 10
                            Dim tempPoint As Point = BaseLine.FromPoint.Polar(BaseLine.Angle + 0.5 * Math.PI - 0.1 * 0.5 * Math.PI * i, BaseLine.Length)
                            ListVertex.Add(New Vertex(tempPoint, 0))
                        Next
                        ListVertex.Add(New Vertex(BaseLine.ToPoint, 0))
                        ListVertex.Add(New Vertex(RightLine.FromPoint, 0))
                    Case DoorTypes.InRight
                        ListVertex.Add(New Vertex(BaseLine.FromPoint, 0))
                        ListVertex.Add(New Vertex(RightLine.ToPoint, 0))
                        ' Centred on the right line's start, opposite ToPoint, the angle rises
                        ' from Angle + pi by pi/20 per step, starting on the right line's ToPoint
                        ' and ending at the InRight edge point.
                        For i = 0 To 10
                            Dim tempPoint As Point = RightLine.FromPoint.Polar(BaseLine.Angle + Math.PI + 0.1 * 0.5 * Math.PI * i, BaseLine.Length)
                            ListVertex.Add(New Vertex(tempPoint, 0))
                        Next
                        ListVertex.Add(New Vertex(RightLine.FromPoint, 0))
                        ListVertex.Add(New Vertex(BaseLine.ToPoint, 0))
                    Case DoorTypes.InLeft
                        ListVertex.Add(New Vertex(BaseLine.FromPoint, 0))
                        ListVertex.Add(New Vertex(RightLine.ToPoint, 0))
                        ' Centred on the right line's end, opposite FromPoint, the angle rises
                        ' from Angle - pi/2 to Angle, starting at the InLeft edge and ending on
                        ' the right line's FromPoint.
                        For i = 0 To 10
                            Dim tempPoint As Point = RightLine.ToPoint.Polar(BaseLine.Angle - 0.5 * Math.PI + 0.1 * 0.5 * Math.PI * i, BaseLine.Length)
                            ListVertex.Add(New Vertex(tempPoint, 0))
                        Next
                        ListVertex.Add(New Vertex(RightLine.FromPoint, 0))
                        ListVertex.Add(New Vertex(BaseLine.ToPoint, 0))
                End Select
            ' Both leaves use GetDoorEdge with half widths, so Left or Right within Out or In
            ' makes no difference, and Undefined is drawn as Out.
            Case OpeningType.DoorOpenType.Double_
                Select Case DoorType
                    Case DoorTypes.OutLeft, DoorTypes.OutRight, DoorTypes.Undefined
                        ListVertex.Add(New Vertex(RightLine.ToPoint, 0))
                        ListVertex.Add(New Vertex(BaseLine.FromPoint, 0))
                        Dim EndArcLeft As Point = GetDoorEdge(DoorTypes.OutLeft, openType, BaseLine, RightLine)
                        ' The two vertices that start each leaf segment carry -0.45 (0.9 * 0.5)
                        ' where all the others carry 0; the In branch uses +0.45 to match its
                        ' reversed direction.
                        ListVertex.Add(New Vertex(EndArcLeft, -0.9 * 0.5))
                        ListVertex.Add(New Vertex(BaseLine.MidPoint, -0.9 * 0.5))
                        Dim EndArcRight As Point = GetDoorEdge(DoorTypes.OutRight, openType, BaseLine, RightLine)
                        ListVertex.Add(New Vertex(EndArcRight, 0))
                        ListVertex.Add(New Vertex(BaseLine.ToPoint, 0))
                        ListVertex.Add(New Vertex(RightLine.FromPoint, 0))
                    Case DoorTypes.InLeft, DoorTypes.InRight
                        ListVertex.Add(New Vertex(BaseLine.FromPoint, 0))
                        ListVertex.Add(New Vertex(RightLine.ToPoint, 0))
                        Dim EndArcLeft As Point = GetDoorEdge(DoorTypes.InLeft, openType, BaseLine, RightLine)
                        ListVertex.Add(New Vertex(EndArcLeft, 0.9 * 0.5))
                        ListVertex.Add(New Vertex(RightLine.MidPoint, 0.9 * 0.5))
                        Dim EndArcRight As Point = GetDoorEdge(DoorTypes.InRight, openType, BaseLine, RightLine)
                        ListVertex.Add(New Vertex(EndArcRight, 0))
                        ListVertex.Add(New Vertex(RightLine.FromPoint, 0))
                        ListVertex.Add(New Vertex(BaseLine.ToPoint, 0))
                End Select
            ' A sliding door is drawn only as a strip inside the wall, with no swing.
            Case OpeningType.DoorOpenType.Sliding
                Dim aWidth As Double = 0.06
                Dim angle As Double = BaseLine.Angle
                ' The distance between the two midpoints is the wall thickness.
                Dim Height As Double = BaseLine.MidPoint.Distance2D(RightLine.MidPoint)

                ' The strip is 0.06 wide and centred in the wall. Example: thickness 0.2 puts P1
                ' and P2 at 0.07 and P3 and P4 at 0.13 from the base line.
                Dim P1 As Point = BaseLine.FromPoint.Polar(angle - 0.5 * Math.PI, Height / 2 - aWidth / 2)
                Dim P2 As Point = BaseLine.ToPoint.Polar(angle - 0.5 * Math.PI, Height / 2 - aWidth / 2)
                Dim P3 As Point = BaseLine.FromPoint.Polar(angle - 0.5 * Math.PI, Height / 2 + aWidth / 2)
                Dim P4 As Point = BaseLine.ToPoint.Polar(angle - 0.5 * Math.PI, Height / 2 + aWidth / 2)

                ' The order P1, P2, P4, P3 goes around the strip instead of across it.
                ListVertex.Add(New Vertex(P1, 0))
                ListVertex.Add(New Vertex(P2, 0))
                ListVertex.Add(New Vertex(P4, 0))
                ListVertex.Add(New Vertex(P3, 0))
        End Select
        ' Built with False here; the drawing calls below pass a Closed flag when they convert it.
        Return New Geometry.Polyline(ListVertex, False)
    End Function

    ''' <summary>
    ''' The cheap box test runs first, so the polygon test only runs for points near the door.
    ''' </summary>
    Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Return BoundingBox.IsPointInside(p, 0) AndAlso FullPolyline.Includes(p)
    End Function

    ''' <summary>
    ''' Returns the full swing outline as one closed figure.
    ''' </summary>
    Overrides Function GetOutline(Document As vdDocument, color As Color, mouseDownPoint As aPoint) As List(Of vdFigure)
        Dim OutVertex As New List(Of vdFigure)
        OutVertex.Add(FullPolyline.ToVdPolyline(Document, color, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
        Return OutVertex
    End Function
    Overrides Function GetSketch(document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Dim _Sketch As New Sketch(Me)
        'Draw the full polyline as background color so that walls under it are not shown.
        Dim PL As vdPolyline = Me.FullPolyline.ToVdPolyline(document, Nothing, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed)
        ' A normal sketch draws with the foreground pen; any other sketch type draws in light
        ' gray.
        If sketchType = Sketcher2D.SketchType.Normal Then
            PL.PenColor.IsForGround = True
        Else
            PL.PenColor.SystemColor = Color.LightGray
        End If
        ' The light green fill is filled solid only when the door is selected.
        PL.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties
        PL.HatchProperties.FillColor.AlphaBlending = 100
        PL.HatchProperties.FillColor.SystemColor = Color.LightGreen
        If selected Then
            PL.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
        End If
        ' Sliding doors also get a line across the wall at each end, from each base line point to
        ' the right line point facing it.
        If Me.OpeningType.DoorType = OpeningType.DoorOpenType.Sliding Then
            Dim ln As vdLine = New Line(LeftLine.FromPoint, RightLine.ToPoint, "").ToVdline(document)
            If sketchType = Sketcher2D.SketchType.Normal Then
                ln.PenColor.IsForGround = True
            Else
                ln.PenColor.SystemColor = Color.LightGray
            End If
            _Sketch.Figures.Add(ln)
            ln = New Line(LeftLine.ToPoint, RightLine.FromPoint, "").ToVdline(document)
            If sketchType = Sketcher2D.SketchType.Normal Then
                ln.PenColor.IsForGround = True
            Else
                ln.PenColor.SystemColor = Color.LightGray
            End If
            _Sketch.Figures.Add(ln)
        End If
        ' Dimensions are drawn only when this door is the single selected element on its floor.
        Dim MustSketchDimensions As Boolean = selected And Me.Floor.Selection.Count = 1
        If MustSketchDimensions Then
            ' The dimension offset is 15 screen pixels converted to drawing units, so it looks the
            ' same at any zoom.
            Dim sx As Double = document.ActiveLayOut.PixelSize * 15
            ' d1 and d2 measure from the wall's start to the door and from the door to the wall's
            ' end along the wall's left face; d3 and d4 do the same on the right face.
            Dim d1 As Distance = New Distance(Wall.LeftLine.FromPoint, FromPoint, sx, Wall.Building.LengthUnitDescription, 3, 0.4, True, True, "d1=")
            Dim d2 As Distance = New Distance(ToPoint, Wall.LeftLine.ToPoint, sx, Wall.Building.LengthUnitDescription, 3, 0.4, True, True, "d2=")

            Dim d3 As Distance = New Distance(Wall.RightLine.FromPoint, RightLine.FromPoint, sx, Wall.Building.LengthUnitDescription, 3, 0.4, True, True, "d3=")
            Dim d4 As Distance = New Distance(RightLine.ToPoint, Wall.RightLine.ToPoint, sx, Wall.Building.LengthUnitDescription, 3, 0.4, True, True, "d4=")

            _Sketch.Figures.AddRange(d1.GetSketch(document, True))
            _Sketch.Figures.AddRange(d2.GetSketch(document, True))

            _Sketch.Figures.AddRange(d3.GetSketch(document, True))
            _Sketch.Figures.AddRange(d4.GetSketch(document, True))
        End If

        ' The outline is added after the dimensions, followed by the tag and any thermal bridge
        ' figures; SetDrawOrder then runs over the complete list.
        _Sketch.Figures.Add(PL)
        If TagTextVisible Then _Sketch.Figures.AddRange(Me.GetTag2DFigures(document, TagPoint, selected))
        If MustSketchThermalBridges Then
            _Sketch.Figures.AddRange(GetThermalBridges2dFigures(document, selected, sketchType))
        End If
        _Sketch.SetDrawOrder(_Sketch.Figures)
        Return _Sketch
    End Function
    ''' <summary>
    ''' A door shows in 3D only if its own flag, the building's door setting and its architectural
    ''' elements setting are all on; the setter writes only the door's own flag.
    ''' </summary>
    Overrides Property Visible3D() As Boolean
        Get
            Return MyBase.Visible3D AndAlso Floor.Building.ViewSettings.Doors3D AndAlso Floor.Building.ViewSettings.ArchElements3D
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible3D = Value
        End Set
    End Property
    Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
        Dim _Sketch As New Sketch(Me)
        ' Uses the building's current 3D view type to choose how the door is drawn.
        _Sketch.Figures.AddRange(Get3DFigures(Document, selected, Floor.Building.ViewSettings.ViewType3D, True))
        If MustSketchThermalBridges Then
            _Sketch.Figures.AddRange(GetThermalBridges3dFigures(Document, selected))
        End If
        Return _Sketch
    End Function
    ''' <summary>
    ''' Light gray outlines turn pure green when the door is selected; each view type draws the door
    ''' its own way.
    ''' </summary>
    Overrides Function Get3DFigures(d As vdDocument, Selected As Boolean, renderMode As ViewTypes3D, Optional AddThermalBridges As Boolean = True, Optional OverrideHeight As Double = -1) As List(Of vdFigure)
        Dim ForeColor As Color = Color.LightGray
        If Selected Then
            ForeColor = Color.FromArgb(0, 255, 0)
        End If
        Dim figures As New List(Of vdFigure)
        Select Case renderMode
            Case ViewTypes3D.TopView
                figures.AddRange(GetFlatFigures(d, Selected))
            ' Wireframe: both wall faces of the opening, raised by the floor elevation, joined by
            ' one edge per left face vertex.
            Case ViewTypes3D.Perspective, ViewTypes3D.Isometric
                Dim VdLeft As vdPolyline = Me.GetLeftFace(-1).ToVdPolyline(d, ForeColor, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)
                Dim VdRight As vdPolyline = Me.GetRightFace.ToVdPolyline(d, ForeColor, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)
                For Each VVertex As VectorDraw.Geometry.Vertex In VdLeft.VertexList
                    VVertex.z = VVertex.z + Me.Floor.Elevation
                Next
                For Each VVertex As VectorDraw.Geometry.Vertex In VdRight.VertexList
                    VVertex.z = VVertex.z + Me.Floor.Elevation
                Next
                'Draw A1A2 to link A and A’
                For i = 0 To VdLeft.VertexList.Count - 1
                    ' Each link runs one wall thickness across from a raised left face vertex, so
                    ' both ends sit at the same height.
                    Dim V2 As VectorDraw.Geometry.gPoint = DirectCast(VdLeft.VertexList.Item(i), VectorDraw.Geometry.gPoint).Polar(Me.Wall.Angle - 0.5 * Math.PI, Me.Wall.Thickness)
                    Dim Vline As New vdLine(d, DirectCast(VdLeft.VertexList.Item(i), VectorDraw.Geometry.gPoint), V2)
                    Vline.PenColor.SystemColor = ForeColor
                    figures.Add(Vline)
                Next
                figures.Add(VdLeft)
                figures.Add(VdRight)
            Case ViewTypes3D.Solid
                Dim FaceColor As Color = If(Selected, Color.FromArgb(0, 255, 0),
                                     Color.Brown)

                ' Solid view draws one vertical face along the door's middle line, starting at
                ' floor, wall and door elevation combined and as tall as the door.
                Dim vf As vd3DFace = CommonShapes.GetVDFaceFromLine(d, Me.MiddleLine, Floor.Elevation + Me.Wall.Elevation + Me.Elevation, Height, FaceColor)
                figures.Add(vf)
        End Select
        Return figures
    End Function
    ''' <summary>
    ''' The plan figures for the 3D top view, drawn at floor elevation with the same fill rules as
    ''' the 2D sketch but always with the foreground pen.
    ''' </summary>
    Protected Overrides Function GetFlatFigures(document As vdDocument, Selected As Boolean) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        ' Z is set on a new polyline built from FullPolyline rather than on FullPolyline itself,
        ' so the stored outline is left unchanged.
        Dim p As New Geometry.Polyline(FullPolyline)
        Dim topElevation As Double = Floor.Elevation
        p.Z = topElevation

        Dim PL As vdPolyline = p.ToVdPolyline(document, OverrideClosedflag:=Polyline.ClosedFlagArgument.Closed)
        PL.PenColor.IsForGround = True
        PL.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties
        PL.HatchProperties.FillColor.AlphaBlending = 100
        PL.HatchProperties.FillColor.SystemColor = Color.LightGreen
        If Selected Then
            PL.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
        End If
        ' The sliding-door end lines are raised to the floor elevation as well, so they lie in the
        ' same plane as the outline.
        If Me.OpeningType.DoorType = OpeningType.DoorOpenType.Sliding Then
            Dim ln As vdLine = New Line(LeftLine.FromPoint, RightLine.ToPoint, "").ToVdline(document)
            ln.PenColor.IsForGround = True
            ln.StartPoint.z = topElevation
            ln.EndPoint.z = topElevation
            figures.Add(ln)
            ln = New Line(LeftLine.ToPoint, RightLine.FromPoint, "").ToVdline(document)
            ln.PenColor.IsForGround = True
            ln.StartPoint.z = topElevation
            ln.EndPoint.z = topElevation
            figures.Add(ln)
        End If
        figures.Add(PL)
        Return figures
    End Function
#End Region

End Class
End Namespace
