' Models a room on a floor as a closed outline polyline plus a text anchor, keeping its typed
' values (appearance, heights, volume, heating flags) in holder objects behind plain properties.
' GetSketch turns the outline into a filled polygon figure, highlights it and the last moved
' vertex when selected, and adds either a name label or a legend block joined to the outline by a
' connector. UpdateGeometry rebuilds the bounding box and the label or legend box from the
' polyline, name, text height and rotation. Initialize and Displace call it, and IsPointInside
' reads both boxes it builds. The constructor derives bottom, top, height and volume from the
' floor, and the Height setter recomputes Volume through the room tool.
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Physics
Imports VelmeMex.Units
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements

    ''' <summary>
    ''' Room element; selection ordering and priority are both fixed at 20 and Domain reports
    ''' Architectural.
    ''' </summary>
    Public Class Room
        Inherits Element
        Implements INeedsInitialization
        Implements IHasResources
        Implements IHasTransparency

#Region "Fields"
        ''' <summary>
        ''' Only a reference is kept here; the Flat getter checks it against the building's flats on
        ''' every read.
        ''' </summary>
        Protected _Flat As New ObjectReference
        Protected _Polyline As New Geometry.Polyline
        ''' <summary>
        ''' Default fill is orange; GetSketch uses it unless the sketch type is Pale.
        ''' </summary>
        Protected _Color As New TColor(Drawing.Color.Orange, True, "", "", "Cat_Appearance", SchemaInfo.PropType.Color, "")
        Protected _TextPoint As New Point
        ''' <summary>
        ''' Default text height 0.1 in metres; the full constructor sets its units again explicitly.
        ''' </summary>
        Protected _TextHeight As New TDoubleU(0.1, VelmeMexUnit.m, "", "N2", 0, Decimal.MaxValue, 0.01D, "", "", True, "Cat_Text", SchemaInfo.PropType.Number, False, "")
        Protected _Height As New TDoubleU(0, VelmeMexUnit.m, "", "N2", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_BasicData", SchemaInfo.PropType.Number, False, "")
        ''' <summary>
        ''' Stored, not derived. In this class it is written by the constructor (Area * Height) and
        ''' by the Height setter, so assigning a new Polyline leaves the stored volume unchanged
        ''' until one of those runs.
        ''' </summary>
        Protected _Volume As New TDoubleU(0, VelmeMexUnit.m3, "", "N2", 0, Decimal.MaxValue, 1, "", "", True, "Cat_BasicData", SchemaInfo.PropType.Number, False, "")
        Protected _TextRotation As New TDouble(0, "", "N0", 0, 360, 5D, "", "", True, "Cat_Text", SchemaInfo.PropType.Number, False, "")
        ''' <summary>
        ''' Default 90 gives OpacityPercent 100 - 90 = 10 and AlphaBlending Round(10 / 100 * 255) =
        ''' Round(25.5) = 26.
        ''' </summary>
        Protected _Transparency As New TDouble(90, "", "N0", 0, 100, 10D, "", "", True, "Cat_Appearance", SchemaInfo.PropType.Number, False, "")
        ''' <summary>
        ''' Kept as an integer with default -1 and cast to Coordinates.Orientations by the
        ''' Orientation property.
        ''' </summary>
        Private _Orientation As New TInteger(-1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "ORIENTATION_ID", "", True, "", SchemaInfo.PropType.Number, "")
        ''' <summary>
        ''' Heating value labelled θint,i, default 20 in the C unit, shown with one decimal.
        ''' </summary>
        Protected _Thita_i As New TDoubleU(20, VelmeMexUnit.C, "θint,i", "N1", -400, 400, 0.1D, "", "", True, "Cat_Heating", SchemaInfo.PropType.Number, False, "")
        Protected _VisibleIn3D As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.YesNo, "YesNo", "")
        Protected _Surfaces As New TList(Of Surface)
        Protected _ThermalBridges As New TList(Of ThermalBridge)
        ''' <summary>
        ''' Bottom and top defaults 0 and 3 are replaced by the full constructor with floor-based
        ''' values; HeightSpan is built from them.
        ''' </summary>
        Protected _AbsoluteBottom As New TDouble(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, False, "")
        Protected _AbsoluteTop As New TDouble(3, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, False, "")
        ''' <summary>
        ''' Filled by UpdateGeometry and used by IsPointInside for hits on the label or legend while
        ''' LegendVisible is True.
        ''' </summary>
        Protected _LegendBoundingBox As New Box
        Protected _LegendVisible As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.YesNo, "YesNo", "")
        Protected _Heated As New TBoolean(True, True, "", "", "Cat_General", SchemaInfo.PropType.YesNo, "YesNo", "")
        Protected _IsAirConditioned As New TBoolean(True, True, "", "", "Cat_General", SchemaInfo.PropType.YesNo, "YesNo", "")
        ''' <summary>
        ''' Index into Polyline.Vertexes, or -1 for none; GetSketch draws a marker there once and
        ''' then resets it to -1.
        ''' </summary>
        Protected _ActiveVertex As Integer = -1 'Vertex which has changed its location
        ''' <summary>
        ''' Read-only number schemas for the area (Af, N2) and volume (Vi, N2), stored together with
        ''' their m2 and m3 units.
        ''' </summary>
        Private _AreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Af", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.ReadOnlyNumber, False, "")
        Private _AreaUnit As VelmeMexUnit = VelmeMexUnit.m2
        Private _FlatSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.Text, False, "")
        Private _IsHeatedSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.YesNo, False, "")
        Private _VolumeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Vi", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_BasicData", SchemaInfo.PropType.ReadOnlyNumber, False, "")
        Private _VolumeUnit As VelmeMexUnit = VelmeMexUnit.m3
#End Region

#Region "Properties"
        Public Property ActiveVertex As Integer
            Get
                Return _ActiveVertex
            End Get
            Set(value As Integer)
                _ActiveVertex = value
            End Set
        End Property

        Public Overrides ReadOnly Property OverlappingSelectionOrdering As Integer
            Get
                Return 20
            End Get
        End Property

        Public Overrides ReadOnly Property SelectionPriority As Integer
            Get
                Return 20
            End Get
        End Property

        Public Property Height As Double
            Get
                Return _Height.Value
            End Get
            Set(value As Double)
                ' The height is written before the volume is recalculated, so RecalculateVolume,
                ' which receives Me, sees the new height.
                _Height.Value = value
                Volume = Tools.RoomTool.RecalculateVolume(Me)
            End Set
        End Property


        ''' <summary>
        ''' Returns 0 when there is no outline; otherwise it is the polyline's own area.
        ''' </summary>
        Public ReadOnly Property Area As Double
            Get
                If Polyline Is Nothing Then Return 0
                Return Polyline.Area
            End Get
        End Property

        Public Property Orientation As Coordinates.Orientations
            Get
                Return _Orientation.Value
            End Get
            Set(value As Coordinates.Orientations)
                _Orientation.Value = value
            End Set
        End Property

        Public Property Thita_i As Double
            Get
                Return _Thita_i.Value
            End Get
            Set(value As Double)
                _Thita_i.Value = value
            End Set
        End Property

        Public Property VisibleIn3D As Boolean
            Get
                Return _VisibleIn3D.Value
            End Get
            Set(value As Boolean)
                _VisibleIn3D.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Reached through Floor, so Floor must be set before this, Flat, or the debug check in
        ''' GetSketch is used.
        ''' </summary>
        Public ReadOnly Property Building As Building
            Get
                Return Floor.Building
            End Get
        End Property

        Public Property Flat As Flat
            Get
                If _Flat.Obj Is Nothing Then Return Nothing
                Dim result = DirectCast(_Flat.Obj, Flat)
                ' A reference to a flat that is no longer among Building.Flats reads as Nothing,
                ' while the stored reference stays as it is.
                If Building.Flats.Contains(result) Then Return result Else Return Nothing
            End Get
            Set(value As Flat)
                _Flat.Obj = value
            End Set
        End Property

        Public Property IsHeated As Boolean
            Get
                Return _Heated.Value
            End Get
            Set(value As Boolean)
                _Heated.Value = value
            End Set
        End Property

        Public Property IsAirConditioned As Boolean
            Get
                Return _IsAirConditioned.Value
            End Get
            Set(value As Boolean)
                _IsAirConditioned.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Always 0.
        ''' </summary>
        Public ReadOnly Property OrientationAngle() As Double
            Get
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Exposes the stored surface list itself, so callers edit the room's list directly;
        ''' ThermalBridges works the same way.
        ''' </summary>
        Public ReadOnly Property Surfaces As TSystem.ComponentModel.ExtendedList(Of Surface)
            Get
                Return _Surfaces
            End Get
        End Property

        Public ReadOnly Property ThermalBridges As TSystem.ComponentModel.ExtendedList(Of ThermalBridge)
            Get
                Return _ThermalBridges
            End Get
        End Property

        Public Property Polyline As Geometry.Polyline
            Get
                Return _Polyline
            End Get
            Set(value As Geometry.Polyline)
                _Polyline = value
            End Set
        End Property

#Region "Common Properties"
        Public Property Color As Drawing.Color
            Get
                Return _Color.SystemColor
            End Get
            Set(value As Drawing.Color)
                _Color.SystemColor = value
            End Set
        End Property


        Public Property TextPoint As Point
            Get
                Return _TextPoint
            End Get
            Set(value As Point)
                ' Stores a new Point built from the value rather than the caller's instance; the
                ' getter hands out the stored instance.
                _TextPoint = New Point(value)
            End Set
        End Property


        Public Property TextHeight As Double
            Get
                Return _TextHeight.Value
            End Get
            Set(value As Double)
                _TextHeight.Value = value
            End Set
        End Property

        Public Property TextRotation As Double
            Get
                Return _TextRotation.Value
            End Get
            Set(value As Double)
                _TextRotation.Value = value
            End Set
        End Property


        Public Property Transparency As Double
            Get
                Return _Transparency.Value
            End Get
            Set(value As Double)
                _Transparency.Value = value
            End Set
        End Property
        Public ReadOnly Property AlphaBlending As Byte Implements IHasTransparency.AlphaBlending
            Get
                ' Opacity percent is scaled to 0-255 and rounded. For example, Transparency 40
                ' gives opacity 60 and 0.6 * 255 = 153.
                Return Math.Round(OpacityPercent / 100 * 255)
            End Get
        End Property
#End Region

        ''' <summary>
        ''' One grip per outline vertex, in vertex order, then the text point last. For example,
        ''' four vertices give five grips, with the text grip at index 4.
        ''' </summary>
        Public Overrides ReadOnly Property Grips() As List(Of aPoint)
            Get
                Dim L As New List(Of aPoint)
                For Each V As Point In Polyline.Vertexes
                    L.Add(New aPoint(V, Me, aPoint.PointType.RoomPolylineVertexPoint))
                Next
                L.Add(New aPoint(TextPoint, Me, aPoint.PointType.RoomTextPoint))
                Return L
            End Get
        End Property

        Public ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
            Get
                Return "Architectural.Elements.Room"
            End Get
        End Property

        ''' <summary>
        ''' These entries are property names of this class (Color, Transparency, TextHeight,
        ''' TextRotation).
        ''' </summary>
        Public Overrides ReadOnly Property CommonProperties() As List(Of String)
            Get
                Return New List(Of String) From {"Color", "Transparency", "TextHeight", "TextRotation"}
            End Get
        End Property

        Public Property LegendVisible As Boolean
            Get
                Return _LegendVisible.Value
            End Get
            Set(value As Boolean)
                _LegendVisible.Value = value
            End Set
        End Property

#End Region

#Region "Constructors"
        Public Sub New()

        End Sub

        Public Sub New(name As String, floor As Floor, polyline As Geometry.Polyline)
            Me.Name = name
            Me.Floor = floor
            Me.Polyline = polyline
            ' Bottom is the floor elevation plus the lowest outline Z, or the elevation alone when
            ' polyline is Nothing. For example, elevation 3.0, lowest Z 0.2 and net height 2.8
            ' give bottom 3.2, top 6.0 and height 2.8.
            Dim z = floor.Elevation + If(polyline?.Zs.Min, 0)
            _AbsoluteBottom.Value = z
            _AbsoluteTop.Value = z + floor.NetHeight
            _Height.Value = floor.NetHeight
            _TextHeight.ViewUnit = VelmeMexUnit.m              'We cannot just use assign as we need the calculation of the size,style,format,schema etc
            _TextHeight.Unit = VelmeMexUnit.m
            _TextHeight.Value = 0.1
            _TextHeight.ViewUnit = floor.Building.LengthUnit 'to make them the same unit
            ' Volume is set directly from the polyline area here, not through the room tool used
            ' by the Height setter.
            Volume = Area * Height
        End Sub

#End Region

#Region "Public Functions"
        ''' <summary>
        ''' Passes an empty legend list, so this overload always draws the plain name label instead
        ''' of a legend.
        ''' </summary>
        Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketches.Sketch
            Return GetSketch(Document, selected, sketchType, New List(Of String))
        End Function

        Public Overloads Function GetSketch(document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, legendTexts As List(Of String)) As Sketches.Sketch
            Dim S As New Sketch(Me)
            'Create areas
            If Polyline Is Nothing OrElse Not Polyline.Vertexes.Any Then Return S
            ' The sketch stays empty when there is no outline or it has no vertexes; otherwise the
            ' outline becomes a solid-filled polygon figure.
            Dim vdPoly = Polyline.ToVdPolyline(document)
            vdPoly.HatchProperties = New vdHatchProperties
            ' Fill alpha comes from Transparency. The Pale branch below overrides both the alpha
            ' and the colour with a faint light gray (alpha 10).
            vdPoly.HatchProperties.FillColor.AlphaBlending = AlphaBlending
            vdPoly.HatchProperties.FillColor.SystemColor = Color
            If sketchType = Sketcher2D.SketchType.Pale Then
                vdPoly.HatchProperties.FillColor.AlphaBlending = 10
                vdPoly.HatchProperties.FillColor.SystemColor = Drawing.Color.LightGray
            End If
            vdPoly.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
            ' With zero line weight and pen alpha 0, the outline edge is invisible unless the room
            ' is selected.
            vdPoly.LineWeight = VdConstLineWeight.LW_0
            vdPoly.PenColor.AlphaBlending = 0
            ' The fill gets draw order key 006 and the labels get 018.
            Sketch.SetDrawOrder(vdPoly, "006")
            If selected Then
                vdPoly.LineWeight = VdConstLineWeight.LW_120
                vdPoly.PenColor.SystemColor = Drawing.Color.FromArgb(0, 255, 0)
                vdPoly.PenColor.AlphaBlending = 255
                If ActiveVertex >= 0 Then
                    ' ActiveVertex must be a valid vertex index here. A red filled circle of
                    ' radius 0.08 marks that vertex.
                    Dim circle As New vdCircle(document, CType(Polyline.Vertexes(ActiveVertex), Point).TogPoint, 0.08)
                    circle.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
                    circle.HatchProperties.FillColor.AlphaBlending = 180
                    circle.HatchProperties.FillColor.SystemColor = Drawing.Color.Red
                    circle.PenColor.SystemColor = Drawing.Color.Red
                    S.Figures.Add(circle)
                    ' The reset means the marker shows only in the first selected sketch after a
                    ' vertex moves.
                    ActiveVertex = -1
                End If
            End If
            S.Figures.Add(vdPoly)
            'Create texts
            If legendTexts.Count = 0 Then
                ' Single label: the room name at TextPoint with TextHeight, rotated by
                ' TextRotation and drawn in the foreground colour, or in light gray for Pale.
                Dim textPoly As New vdText(document, Name, TextPoint.TogPoint, TextHeight, CType(6, VdConstHorJust), CType(8, VdConstVerJust), Nothing)
                textPoly.Rotation = Angle.DToR(TextRotation)
                textPoly.PenColor.IsForGround = True
                Sketch.SetDrawOrder(textPoly, "018")
                If sketchType = Sketcher2D.SketchType.Pale Then textPoly.PenColor.SystemColor = Drawing.Color.LightGray
                S.Figures.Add(textPoly)
            Else
                ' The legend is at least 14 characters wide. For example, TextHeight 0.1 and a
                ' 7-letter name give width 0.1 * 0.8 * 14 = 1.12.
                Dim longest As Integer = Math.Max(Name.Length, 14)
                Dim width As Double = TextHeight * 0.8 * longest
                Dim legendFigures = Drawings.CommonSketches.GetLegendFigures(document, TextPoint, Name, legendTexts, TextHeight, width)
                If sketchType = Sketcher2D.SketchType.Pale Then
                    For Each legendFigure In legendFigures
                        legendFigure.PenColor.SystemColor = Drawing.Color.LightGray
                    Next
                End If
                ' The connector may be Nothing; when present it is added before the legend
                ' figures.
                Dim line = GetLegendConnectionLine(legendFigures, document)
                If line IsNot Nothing Then S.Figures.Add(line)
                S.SetDrawOrder(legendFigures, "018")
                S.Figures.AddRange(legendFigures)
            End If

            'Debug
            If Building.ViewSettings.DebugBoundingBoxes Then
                ' Debug aid: the bounding box is drawn as a closed red polyline.
                S.Figures.Add(BoundingBox.ToPolyline.ToVdPolyline(document, Drawing.Color.Red, VdConstLineWeight.LW_0, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed))
            End If

            Return S
        End Function

        ''' <summary>
        ''' Draws a line from the room outline to the legend along the segment joining the outline
        ''' centre and the legend centre. The legend box is measured from the figures just built,
        ''' not from _LegendBoundingBox.
        ''' </summary>
        Private Function GetLegendConnectionLine(legendFigures As IEnumerable(Of vdFigure), document As vdDocument) As vdLine
            Dim legendBoundingBox = vdUtil.Figures.GetBoundingBox(legendFigures)
            Dim legendBoxCenter = legendBoundingBox.Center
            Dim roomCenter = Polyline.Center
            Dim legendConnectionLine As New Line(roomCenter, legendBoxCenter)
            ' Takes the first crossing of that segment with the legend box outline and the first
            ' with the room outline.
            Dim legendConnectionPoint = legendBoundingBox.ToPolyline.LineIntersections(legendConnectionLine)?.FirstOrDefault
            Dim roomConnectionPoint = Polyline.LineIntersections(legendConnectionLine)?.FirstOrDefault
            ' When either outline has no crossing, no connector is drawn.
            If legendConnectionPoint Is Nothing OrElse roomConnectionPoint Is Nothing Then Return Nothing
            Dim line As New Line(legendConnectionPoint, roomConnectionPoint)
            Return line.ToVdline(document)
        End Function

        Public Overrides ReadOnly Property Domain As Element.Domains
            Get
                Return Domains.Architectural
            End Get
        End Property

        ''' <summary>
        ''' The cheap bounding-box test runs first, and AndAlso skips the polyline test when it
        ''' fails. The legend or label box counts as a hit only while LegendVisible is True, and
        ''' only as current as the last UpdateGeometry.
        ''' </summary>
        Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
            Return (BoundingBox.IsPointInside(p, 0) AndAlso Polyline.Includes(p)) OrElse (LegendVisible AndAlso _LegendBoundingBox.IsPointInside(p, 0))
        End Function

        ''' <summary>
        ''' Always Nothing.
        ''' </summary>
        Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
            Return Nothing
        End Function

        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            If Polyline Is Nothing Then Return
            ' Nothing is rebuilt when there is no outline, so both boxes keep their previous
            ' values.
            _BoundingBox = New Box({Polyline})
            'Legend
            If Applications.Application.Current.Name.ToLowerInvariant.Contains("heating") Then
                ' When the running application's name contains "heating" (any case), the box is an
                ' unrotated legend area at TextPoint. It is at least 10 characters wide times 0.8
                ' * TextHeight, and 4.8 text heights tall.
                Dim longest As Integer = Math.Max(Name.Length, 10)
                Dim width As Double = TextHeight * 0.8 * longest
                Dim height As Double = 4.8 * TextHeight
                _LegendBoundingBox = New Box(TextPoint, width, height)
            Else
                ' Otherwise the box is the rotated label rectangle, 0.8 * TextHeight per
                ' character, centred on TextPoint along the text direction.
                Dim width As Double = TextHeight * Name.Length * 0.8
                Dim rot As Double = Angle.DToR(TextRotation)
                ' The corners go back half the width, up one text height, forward the full width,
                ' then down again. For example, rotation 0, TextHeight 0.1, a 5-letter name (width
                ' 0.4) and TextPoint (0,0) give (-0.2,0), (-0.2,0.1), (0.2,0.1), (0.2,0).
                Dim p4 As Point = TextPoint.Polar(rot + Math.PI, width / 2)
                Dim p3 As Point = p4.Polar(rot + Math.PI / 2, TextHeight)
                Dim p2 = p3.Polar(rot, width)
                Dim p1 = p2.Polar(rot - Math.PI / 2, TextHeight)
                _LegendBoundingBox = New Box(p4, p3, p2, p1)
            End If


        End Sub

        Public Overrides Sub Displace(DisplacementVector As Line)
            Polyline = Polyline.GetDisplaced(DisplacementVector)
            TextPoint = TextPoint.GetDisplaced(DisplacementVector)
            ' Without this call, hit testing would still use the boxes at the old position.
            UpdateGeometry()
        End Sub

        Public ReadOnly Property LegendBoundingBox As Box
            Get
                Return _LegendBoundingBox
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Builds the bounding and label boxes that IsPointInside and the debug sketch read.
        ''' </summary>
        Public Sub Initialize() Implements INeedsInitialization.Initialize
            UpdateGeometry()
        End Sub

        Public Property AbsoluteBottom As Double
            Get
                Return _AbsoluteBottom.Value
            End Get
            Set(value As Double)
                _AbsoluteBottom.Value = value
            End Set
        End Property

        Public Property AbsoluteTop As Double
            Get
                Return _AbsoluteTop.Value
            End Get
            Set(value As Double)
                _AbsoluteTop.Value = value
            End Set
        End Property

        Public ReadOnly Property FlatName As String
            Get
                ' Nothing when the room has no flat or its flat is no longer in the building.
                Return Flat?.Name
            End Get
        End Property

        ''' <summary>
        ''' Complement of Transparency. For example, Transparency 90 gives 10.
        ''' </summary>
        Public ReadOnly Property OpacityPercent As Double
            Get
                Return 100 - Transparency
            End Get
        End Property

        ''' <summary>
        ''' CInt rounds half to even, so an opacity of 12.5 becomes 12.
        ''' </summary>
        Public ReadOnly Property Opacity As Integer Implements IHasTransparency.Opacity
            Get
                Return CInt(OpacityPercent)
            End Get
        End Property

        ''' <summary>
        ''' Multiplies the room's opacity fraction by the extra percentage. For example, opacity 10
        ''' and extra 50 give 0.1 * 50 / 100 * 100 = 5.
        ''' </summary>
        Public Function GetCombinedOpacity(extraOpacity As Integer) As Integer
            Dim combined = OpacityPercent / 100 * extraOpacity / 100 * 100
            Return CInt(combined)
        End Function

        ''' <summary>
        ''' A new span built from the stored bottom and top on each read.
        ''' </summary>
        Public Overrides ReadOnly Property HeightSpan() As HeightSpan
            Get
                Return New HeightSpan(AbsoluteBottom, AbsoluteTop)
            End Get
        End Property

        Public Property Volume As Double
            Get
                Return _Volume.Value
            End Get
            Set(value As Double)
                _Volume.Value = value
            End Set
        End Property
#End Region

#Region "Public Types"
        Public Class NameComparer
            Implements Generic.IComparer(Of Room)

            Public Function Compare(x As Room, y As Room) As Integer Implements Generic.IComparer(Of Room).Compare
                ' Uses String.CompareTo, which compares with the current culture; a room with a
                ' Nothing name as x throws.
                Return x.Name.CompareTo(y.Name)
            End Function

        End Class
#End Region


    End Class

End Namespace
