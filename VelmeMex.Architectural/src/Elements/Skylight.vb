' Models a skylight hosted either by a roof face or by a slab, and derives its drawings and
' thermal data from one exterior outline. Each constructor sets the host references and then calls
' UpdateGeometry, which builds the bounding box and the interior polyline by shifting the exterior
' outline by the host's thickness. The 2D and 3D sketches draw that outline. Where thermal bridges
' are sketched, edges are picked by GetThermalBridgeLines and extruded along the same thickness
' vector. Height and Width come from the rectangle's edges and feed the U and Gw values taken from
' the opening type.
Imports Color = System.Drawing.Color
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements

''' <summary>
''' Represents a skylight in an architectural model.
''' </summary>
''' <remarks>
''' Skylight elements can belong to one <see cref="Slab"/> or one <see cref="RoofFace"/>.
''' </remarks>
''' <seealso cref="Slab"/>
''' <seealso cref="RoofFace"/>
Public Class Skylight
    Inherits Element

#Region "Constructors"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Roof host: Floor is taken from the roof, so roof must not be Nothing. Face is set before
    ''' UpdateGeometry because that method reads Face and Roof.Thickness.
    ''' </summary>
    Public Sub New(name As String, polyline As Geometry.Polyline, openingType As OpeningType, roof As Roof, face As RoofFace)
        Me.Name = name
        Me.ExteriorPolyline = polyline
        Me.OpeningType = openingType
        Me.Roof = roof
        Me.Face = face
        Me.Floor = roof.Floor

        Me.UpdateGeometry()
    End Sub

    ''' <summary>
    ''' Slab host: Roof and Face stay unset, so UpdateGeometry takes its slab branch and lowers the
    ''' outline by the slab thickness.
    ''' </summary>
    Public Sub New(name As String, polyline As Geometry.Polyline, openingType As OpeningType, slab As Slab)
        Me.Name = name
        Me.ExteriorPolyline = polyline
        Me.OpeningType = openingType
        Me.Floor = slab.Floor
        Me.Slab = slab

        Me.UpdateGeometry()
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Gets or sets the polyline corresponding to the exterior surface of the envelope.
    ''' </summary>
    ''' <remarks>
    ''' From IFC schema IfcSkylight:
    ''' <para>
    ''' Each opening at an inclined or horizontal roof area will be represented representationally by a tilted rectangle representing the position of the opening within the roof area. If the IfcSkylight is part of IfcSlab then it is represented horizontally. The opening is semantically determined by its height, width, and the thermal properties of the material set of related IfcSkylightType or of the material assigned to the IfcSkylight by relating the latter with it.
    ''' </para>
    ''' </remarks>
    Public Property ExteriorPolyline As Geometry.Polyline


    ''' <summary>
    ''' Gets the polyline for this skylight, describing the plane of its 'inner' boundary, which typically defines the   aperture resulting from the difference between this skylight and an opening, e.g. a hole inside a slab or roof.   However, this polyline may also belong to a window that can be opened. It is guaranteed to be coplanar with a slab or   roofface; if the latter is the case, then it is precisely the described lying on the roofface (i.e. skylight is at the   roof) or at a parallel plane at a distance given by the thickness of the roof (i.e. skylight is at an attic floor).
    ''' </summary>
    Public ReadOnly Property InteriorPolyline As Geometry.Polyline
        Get
            ' _interiorPolyline is written only by UpdateGeometry, so this is Nothing until that
            ' has run with a Face or Slab set.
            Return DirectCast(_interiorPolyline, Geometry.Polyline)
        End Get
    End Property

    ''' <summary>
    ''' Each host or type reference is held in an ObjectReference field and read or written through
    ''' its Obj member.
    ''' </summary>
    Public Property OpeningType As OpeningType
        Get
            Return _OpeningType.Obj
        End Get
        Set(NewOpeningType As OpeningType)
            _OpeningType.Obj = NewOpeningType
        End Set
    End Property

    Public Property Roof As Roof
        Get
            Return _Roof.Obj
        End Get
        Set(NewRoof As Roof)
            _Roof.Obj = NewRoof
        End Set
    End Property

    Public Property Face As RoofFace
        Get
            Return _Face.Obj
        End Get
        Set(NewFace As RoofFace)
            _Face.Obj = NewFace
        End Set
    End Property

    Public Property Slab() As Slab
        Get
            Return _Slab.Obj
        End Get
        Set(NewSlab As Slab)
            _Slab.Obj = NewSlab
        End Set
    End Property

#End Region

#Region "Overrides"

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Architectural
        End Get
    End Property

    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketches.Sketcher2D.SketchType,
                                        Optional forFloor As Floor = Nothing) As Sketches.Sketch
        Dim figures As New List(Of vdFigure)

        If selected Then
            ' A selected skylight is drawn as a closed bright green outline with a darker green
            ' second colour.
            figures.Add(ExteriorPolyline.ToVdPolyline(Document, Color.FromArgb(0, 255, 0), VdConstLineWeight.lnWt100, Geometry.Polyline.ClosedFlagArgument.Closed, Color.FromArgb(0, 200, 0)))
        Else
            figures.Add(ExteriorPolyline.ToVdPolyline(Document))
        End If

        ' Thermal bridges are added to the sketch only for the applications accepted by
        ' MustSketchThermalBridges.
        If MustSketchThermalBridges Then
            figures.AddRange(GetThermalBridges2dFigures(Document, selected, sketchType))
        End If

        Return New Sketches.Sketch(Me, figures)
    End Function


    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketches.Sketch
        ' In wireframe mode the coloured outline is skipped entirely and the exterior, interior
        ' and connecting edges are returned instead.
        If Floor.Building.ViewSettings.ViewType3D = Drawings.ViewTypes3D.Wireframe Then
            Return New Sketches.Sketch(Me, GetWireframeFigures(Document).ToList())
        End If

        Dim color As Color = If(selected, Color.FromArgb(0, 255, 0), Color.Blue)

        ' The outline is drawn 0.01 higher in Z than ExteriorPolyline, with the same colour for
        ' line and fill.
        Dim figures As New List(Of vdFigure) From {
            ExteriorPolyline.Copy.WithExtraZ(0.01).ToVdPolyline(Document, color, VdConstLineWeight.lnWt000, Geometry.Polyline.ClosedFlagArgument.Closed, color, True)
        }

        If MustSketchThermalBridges Then
            figures.AddRange(GetThermalBridges3dFigures(Document, selected))
        End If

        Return New Sketches.Sketch(Me, figures)
    End Function

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        ' The bounding box covers only the exterior outline, not the displaced interior one.
        _BoundingBox = New Box({ExteriorPolyline})

        If Not Face Is Nothing Then
            _interiorPolyline = ExteriorPolyline.GetDisplaced3d(Face.GetInwardsVector(Roof.Thickness))
        End If

        ' This runs after the face branch, so if both Face and Slab are set, the slab result wins.
        If Not Slab Is Nothing Then
            _interiorPolyline = ExteriorPolyline.Copy.WithExtraZ(-Slab.Thickness)
        End If
    End Sub

    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        ' The bounding box test rejects far points before the polygon inclusion test runs.
        Return _BoundingBox.IsPointInside(p) AndAlso _ExteriorPolyline.Includes(p)
    End Function

    Public Overrides Function IsInsideSelectionWindow(window As Box) As Boolean
        ' The window must contain the box centre and every vertex of the outline.
        Return window.Includes(BoundingBox.Center) AndAlso ExteriorPolyline.Points.All(Function(p) window.Includes(p))
    End Function

    Public Overrides ReadOnly Property SelectionPriority As Integer
        Get
            Return 60
        End Get
    End Property

    Public Function GetMoveChanges(fromPoint As Point, toPoint As Point) As IEnumerable(Of UndoableChange)
        Dim changes = GeometryUtil.GetMovePolylineChanges(ExteriorPolyline, fromPoint, toPoint).ToList()

        changes.Add(New UndoableChange(Me, "Name", Name))
        Return changes
    End Function

    Public ReadOnly Property IsRectangle As Boolean
        Get
            ' Only the vertex count is checked, so any four-vertex outline counts as a rectangle
            ' whatever its angles.
            Return ExteriorPolyline.Vertexes.Count = 4
        End Get
    End Property


    Public Function GetBottomExteriorLine() As Line
        If Not IsRectangle Then Return Nothing

        ' On a tilted rectangle the two lowest vertices form the lower edge. On a horizontal one
        ' all Z values tie, and the stable ordering returns the first two vertices.
        Dim twoLowest = From v In ExteriorPolyline.Vertexes Order By v.Z Take 2
        Return New Line(twoLowest.ToArray())
    End Function


    Public Function GetTopExteriorLine() As Line
        If Not IsRectangle Then Return Nothing

        Dim twoUpper = From v In ExteriorPolyline.Vertexes Order By v.Z Descending Take 2
        Return New Line(twoUpper.ToArray())
    End Function


    ''' <summary>
    ''' Requires IsRectangle, since top and bottom are Nothing otherwise. Line h joins the midpoints
    ''' of the top and bottom edges and splits the rectangle in two. The top vertex lying on the
    ''' same side as bottom.FromPoint is paired with it to form one side edge.
    ''' </summary>
    Public Function GetLeftExteriorLine() As Line
        Dim top = GetTopExteriorLine()
        Dim bottom = GetBottomExteriorLine()
        Dim h As New Line(top.MidPoint, bottom.MidPoint)
        Dim p As Point = bottom.FromPoint

        Dim side = h.GetPointSide(p)

        Dim other = top.Points.First(Function(q) h.GetPointSide(q) = side)
        Return New Line(p, other)
    End Function


    ''' <summary>
    ''' Mirrors GetLeftExteriorLine but starts from bottom.ToPoint, so it returns the opposite side
    ''' edge when the two bottom endpoints lie on different sides of h.
    ''' </summary>
    Public Function GetRightExteriorLine() As Line
        Dim top = GetTopExteriorLine()
        Dim bottom = GetBottomExteriorLine()
        Dim h As New Line(top.MidPoint, bottom.MidPoint)
        Dim p As Point = bottom.ToPoint

        Dim side = h.GetPointSide(p)

        Dim other = top.Points.First(Function(q) h.GetPointSide(q) = side)
        Return New Line(p, other)
    End Function


    Protected Function GetThermalBridges3dFigures(document As vdDocument, selected As Boolean) As IEnumerable(Of vdFigure)
        Dim figures As New List(Of vdFigure)

        ' With the 3D thermal-bridge view set to None, an empty list is returned and no geometry
        ' is computed.
        If Me.Floor.Building.ViewSettings.ThermalBridges3dSketchType = ThermalBridges3dSketchType.None Then
            Return figures
        End If

        Dim polylines = GetThermalBridges3dPolylines()
        ' Nothing entries are dropped before conversion, so only real polylines become figures.
        Dim nonNullPolylines As List(Of Geometry.Polyline) = polylines.Where(Function(p) Not p Is Nothing).ToList
        Dim color As Color = If(selected, Color.FromArgb(0, 255, 0), Color.Magenta)

        ' Each bridge polyline is emitted twice: once as a filled 3D face and once as an outline
        ' of weight 200.
        figures.AddRange(nonNullPolylines.Select(Function(p) p.To3DFace(document, color)))
        figures.AddRange(nonNullPolylines.Select(Function(p) p.ToVdPolyline(document, color, VdConstLineWeight.lnWt200)))

        Return figures
    End Function


    Public Function GetThermalBridges3dPolylines() As IEnumerable(Of Geometry.Polyline)
        ' This uses the same displacement as UpdateGeometry. For example, with a slab 0.3 thick,
        ' an exterior edge at z = 3 pairs with an interior edge at z = 2.7, and the quad between
        ' them is the bridge.
        Dim normal = If(Not Face Is Nothing,
                        Face.GetInwardsVector(Roof.Thickness),
                        New Line(New Point(0, 0, 0), New Point(0, 0, -Slab.Thickness)))
        Return GetThermalBridgeLines().Select(Function(exteriorLine) As Geometry.Polyline
                                                  Dim interiorLine = exteriorLine.GetDisplaced3d(normal)
                                                  Return Geometry.Polyline.FromTwoParallelLines(exteriorLine, interiorLine)
                                              End Function)
    End Function

    Public ReadOnly Property IsHorizontal As Boolean
        Get
            ' The outline counts as horizontal when all its vertices share a single Z value.
            Return ExteriorPolyline.DistinctZs.Count = 1
        End Get
    End Property


    Private Function GetThermalBridges2dFigures(document As vdDocument, selected As Boolean, sketchType As Sketches.Sketcher2D.SketchType) As vdFigure()
        Return GetThermalBridgeLines().Select(Function(l) ThermalBridge.GetHorizontal2dFigures(document, l, selected, sketchType)).ToArray()
    End Function


    Private ReadOnly Property MustSketchThermalBridges As Boolean
        Get
            ' Thermal bridges are sketched only when the running application's Id equals one of
            ' the two listed IDs values.
            Return {IDs.e54, IDs.e59}.Cast(Of Integer).Contains(Application.Current.Id)
        End Get
    End Property

#End Region

#Region "User Calculations"

    Public ReadOnly Property Height As Double
        Get
            ' A non-rectangular outline has no measurable edges, so the opening type's initial
            ' size is used instead.
            If Not IsRectangle Then Return OpeningType.InitialHeight

            ' Height is measured along a side edge, so on a tilted roof it is the sloped length.
            ' For example, a 1.2 side edge gives Height = 1.2, and a 0.8 top edge gives Width =
            ' 0.8.
            Return GetRightExteriorLine().Length
        End Get
    End Property


    Public ReadOnly Property Width As Double
        Get
            If Not IsRectangle Then Return OpeningType.InitialWidth

            Return GetTopExteriorLine().Length
        End Get
    End Property

    Public ReadOnly Property U As Double
        Get
            ' Without an opening type, U falls back to 4 and Gw to 0.
            If OpeningType Is Nothing Then Return 4
            ' In FromAnalysis mode the value is recomputed from this skylight's own Height and
            ' Width rather than taken from the type's stored U.
            If OpeningType.U_mode_Index = OpeningType.UmodeIndex.FromAnalysis Then
                Return OpeningType.ToParameters(Height, Width).Uw_corr
            End If
            Return OpeningType.U
        End Get
    End Property

    Public ReadOnly Property Gw As Double
        Get
            If OpeningType Is Nothing Then Return 0
            If OpeningType.U_mode_Index = OpeningType.UmodeIndex.FromAnalysis Then
                Return OpeningType.ToParameters(Height, Width).Gw
            End If

            Return OpeningType.gw
        End Get
    End Property

#End Region

#Region "VectorDraw Specific"


    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            ' Only slab-hosted skylights expose vertex grips. Roof-hosted ones return an empty
            ' list.
            If Slab Is Nothing Then Return New List(Of aPoint)

            Return ExteriorPolyline.Vertexes.Select(Function(v) New aPoint(v, Me, aPoint.PointType.PolylinePoint)).ToList()
        End Get
    End Property


    Public Overrides ReadOnly Property HeightSpan As HeightSpan
        Get
            Return New HeightSpan(ExteriorPolyline)
        End Get
    End Property


    ''' <summary>
    ''' Draws vertex i of the exterior outline joined to vertex i of the interior one, which relies
    ''' on both outlines having the same vertex count and order.
    ''' </summary>
    Private Iterator Function GetWireframeFigures(document As vdDocument) As IEnumerable(Of vdFigure)
        Yield ExteriorPolyline.ToVdPolyline(document, Color.Gray)
        Yield InteriorPolyline.ToVdPolyline(document, Color.Gray)

        For i As Integer = 0 To ExteriorPolyline.Vertexes.Count - 1
            Yield New Line(ExteriorPolyline.Vertexes(i), InteriorPolyline.Vertexes(i)).ToVdLine(document, Color.Gray)
        Next
    End Function

#End Region

#Region "Privates"


    ''' <summary>
    ''' Horizontal outlines yield every edge. Tilted ones yield the top and bottom edges only when
    ''' their Psi is positive, and the two side edges only for rectangles with positive side Psi.
    ''' </summary>
    Private Iterator Function GetThermalBridgeLines() As IEnumerable(Of Line)
        If IsHorizontal Then

            For Each l As Line In ExteriorPolyline.LineSegments
                yield l
            Next

        Else

            If OpeningType.ThermalBridgeTop.Psi > 0 Then
                yield GetTopExteriorLine()
            End If

            If OpeningType.ThermalBridgeBase.Psi > 0 Then
                yield GetBottomExteriorLine()
            End If

            If OpeningType.ThermalBridgeSides.Psi > 0 AndAlso IsRectangle Then
                yield GetLeftExteriorLine()
                yield GetRightExteriorLine()
            End If
        End If

    End function


    Private _Slab As New ObjectReference
    Private _Roof As New ObjectReference
    Private _Face As New ObjectReference
    Private _OpeningType As New ObjectReference
    ''' <summary>
    ''' Held as Object and cast back in InteriorPolyline.
    ''' </summary>
    Private _interiorPolyline As Object

#End Region

End Class

End Namespace
