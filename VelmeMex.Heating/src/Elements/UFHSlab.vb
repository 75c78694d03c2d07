Imports System.Drawing
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Math
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Products
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Physics
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.ComponentModel
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.NationalStandards

Namespace Elements
''' <summary>
''' Summary description for UFHSlab.
''' </summary>
Public Class UFHSlab
	Inherits VelmeMex.Architectural.Elements.Element
    Implements VelmeMex.Products.IHasProductReferences, VelmeMex.DataTypes.IHasResources, VelmeMex.QuantityEstimation.ICountable


#Region "Private Fields Definition"
    Private _Project As Object
    Private _Elevation As New TDoubleU(0.0, 801, "", "N3", -100, 100, 0.01, "", "", True, "Cat_General")
    Private _PerimeterPline As New VelmeMex.Geometry.Polyline
    Private _TileColor As New TColor(Color.LightGray, True, "", "", "Cat_General")
    Private _Tiles As New TList(Of UFHTile)
    Private _Grips As New List(Of VelmeMex.Architectural.Elements.aPoint)
    Private _SelectedTile As Object
    Private _AreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2")
    Private _AreaUnit As Integer = 2101

    '-- 20240229: Διαφοροποίηση στη δυνατότητα υπολογισμού δυναμικής εποχής (Issue 4681)
    Private _MaxCircuitLen As Double = 75
    Private _MaxCircuitLengthSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2")
    Private _RecommendedCircuitsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2")
    Private _HeightSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2")
    Private _HeightUnit As Integer = 801
    Private _NeedsUpdate As Boolean = False

    ''' <summary>
    ''' Value pair per model: A counts every tile of that model and B counts the cropped ones among
    ''' them.
    ''' </summary>
    Private _TileUsages As New Dictionary(Of UFHPlateModel, TSystem.Tuple(Of Integer, Integer))
#End Region

#Region "Constructor Methods"
	Public Sub New()
        'nothing to do here
    End Sub

    Public Sub New(ByVal project As HeatingProject, ByVal name As String, ByVal elevation As Double, ByVal entryPoint As Geometry.Point, ByVal pline As Geometry.Polyline, ByVal floor As Architectural.Elements.Floor)
        _Project = project
        Me.Name = name
        Me.Floor = floor
        _Elevation.Value = elevation
        _PerimeterPline = New VelmeMex.Geometry.Polyline(pline)
        ' UpdateGeometry builds the bounding box and grips from the outline, so it must run after
        ' the outline is assigned.
        UpdateGeometry()
    End Sub

#End Region

#Region "Public Properties"
    Public Overrides ReadOnly Property Domain As VelmeMex.Architectural.Elements.Element.Domains
        Get
            Return VelmeMex.Architectural.Elements.Element.Domains.Heating
        End Get
    End Property
    Public ReadOnly Property ResourceFile() As String Implements VelmeMex.DataTypes.IHasResources.ResourceFile
        Get
            Return "Heating.Elements.UFHSlab"
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets the project of this UFH Slab
    ''' </summary>
	Public Property Project() As HeatingProject
		Get
			Return _Project
		End Get
		Set(ByVal Value As HeatingProject)
			_Project = Value
		End Set
	End Property
    ''' <summary>
    ''' Gets the collection of UFH Tiles of this UFH slab
    ''' </summary>
	Public ReadOnly Property Tiles() As ExtendedList(Of UFHTile)
		Get
			Return _Tiles
		End Get
	End Property
    ''' <summary>
    ''' Gets or sets the tile color of the Slab
    ''' </summary>
	Public Property TileColor() As Color
		Get
            Return _TileColor.SystemColor
		End Get
		Set(ByVal Value As Color)
            _TileColor.SystemColor = Value
		End Set
	End Property
	Public Property SelectedTile() As UFHTile
		Get
			Return _SelectedTile
		End Get
		Set(ByVal Value As UFHTile)
			_SelectedTile = Value
		End Set
	End Property
    ''' <summary>
    ''' Returns a list of all used Product References by this Floor Heating Slab
    ''' </summary>
    'IProductReference Interface Implementation
	Public Function GetProductReferences() As System.Collections.Generic.IList(Of VelmeMex.Products.IProductReference) Implements VelmeMex.Products.IHasProductReferences.GetProductReferences
		Dim refs As New System.Collections.Generic.List(Of VelmeMex.Products.IProductReference)

		For Each tile As UFHTile In Me.Tiles
			refs.AddRange(tile.GetProductReferences)
		Next
		Return refs
	End Function

    Public Function FillSlabWithTiles(ByVal entryPoint As Geometry.Point, ByVal startAngleInDegrees As Double, ByVal model As UFHPlateModel) As VelmeMex.Architectural.UndoCommands.ArchElementCommand

		Dim cmd As VelmeMex.Architectural.UndoCommands.ArchElementCommand = Nothing
		Return cmd
    End Function

    Public Overrides ReadOnly Property Grips() As System.Collections.Generic.List(Of VelmeMex.Architectural.Elements.aPoint)
		Get
            ' Works on a new list, so adding the selected cropped tile's grips never changes
            ' _Grips.
            Dim res As New List(Of Architectural.Elements.aPoint)(_Grips)
            If Me.SelectedTile IsNot Nothing AndAlso
            Me.SelectedTile.isCroppedTile Then
                res.AddRange(Me.SelectedTile.Grips)
            End If

            Return res

        End Get
	End Property

    Public Property Elevation() As Double
        Get
            Return _Elevation.Value
        End Get
        Set(ByVal Value As Double)
            _Elevation.Value = Value
            ' Changing elevation only flags the tiles; they are rebuilt by the next
            ' UpdateGeometry.
            For Each t As UFHTile In Me.Tiles
                t.NeedsUpdate = True
            Next
        End Set
    End Property
    ''' <summary>
    ''' Gets the Area of the UFH Slab in m²
    ''' </summary>
    <VelmeMex.Localization.Attributes.PropertyCategory("Geometry")>
    Public ReadOnly Property Area() As Double
        Get
            ' Abs keeps the area non-negative whatever sign PerimeterPline.Area returns.
            Return System.Math.Abs(Me.PerimeterPline.Area)
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets the maximum allowed circuit length.
    ''' </summary>
    <VelmeMex.Localization.Attributes.PropertyCategory("Circuits")>
    Public Property MaxCircuitLength() As Double
        Get
            Return _MaxCircuitLen
        End Get
        Set(ByVal Value As Double)
            _MaxCircuitLen = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets the Recommended circuits of this UFH Slab based on a 10W/m² area loss
    ''' </summary>
    <VelmeMex.Localization.Attributes.PropertyCategory("Circuits")>
    Public ReadOnly Property RecommendedCircuits() As Double
		Get
			Dim wspunit_area As Double = 10
            ' Example: 30 m² * 10 / 75 = 4.0. The result is not rounded. With MaxCircuitLength 0,
            ' Double division gives Infinity, or NaN when the area is also 0.
            Return Area * wspunit_area / MaxCircuitLength
		End Get
    End Property
    ''' <summary>
    ''' Gets the Height of the UFH Slab in meters
    ''' </summary>
    <VelmeMex.Localization.Attributes.PropertyCategory("Geometry")>
    Public ReadOnly Property Height() As Double
		Get
            ' Only the first tile is read. With no tiles the height is 0.035 m.
            If _Tiles.Count > 0 Then
                Return _Tiles(0).Height
            Else
                Return 0.035
            End If
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets the polyline area of the UFH Slab
    ''' </summary>
    Public Property PerimeterPline() As VelmeMex.Geometry.Polyline
        Get
            Return _PerimeterPline
        End Get
        Set(ByVal value As VelmeMex.Geometry.Polyline)
            _PerimeterPline = value
        End Set
    End Property
    Public Overrides Sub Displace(ByVal DisplacementVector As VelmeMex.Geometry.Line)
        ' Only the outline is replaced. Bounding box, grips and tiles keep their old state until
        ' UpdateGeometry runs.
        PerimeterPline = PerimeterPline.GetDisplaced(DisplacementVector)
    End Sub
    Public Overrides Function IsPointInside(ByVal p As VelmeMex.Geometry.Point, Optional ByVal Threshold As Double = 0.05) As Boolean
		' The bounding box test is cheap and rejects far points before the polygon test.
		If BoundingBox.IsPointInside(p, Threshold) AndAlso (PerimeterPline.Includes(p) OrElse PerimeterPline.IsPointOnPolyline(p, Threshold)) Then
			Return True
		End If
		Return False

	End Function

    ''' <summary>
    ''' Returns True if Tile is Inside Slab's Perimeter
    ''' Optional, Pass points outside the PerimeterPline on a List
    ''' </summary>
    ''' <param name="tile"></param>
    ''' <param name="outliers"></param>
    ''' <returns>True if Tile is Inside Slab's Perimeter</returns>
    ''' <remarks></remarks>
    Public Function IsTileInside(ByVal tile As UFHTile, ByVal checkIfPointOnLine As Boolean, Optional ByVal outliers As List(Of Geometry.Point) = Nothing) As Boolean
		Dim res As Boolean = False

        'if outliers is requested clear the list
        If outliers IsNot Nothing Then
            outliers.Clear()
        End If
        ' Returns True if any vertex is inside, not all of them. With no outliers list it stops at
        ' the first inside vertex. With a list it visits every vertex to collect the outside ones.
        ' A tile with no vertexes gives False.
        For Each vertex As Geometry.Vertex In tile.PerimeterPline.Vertexes
            ' checkIfPointOnLine also counts vertexes within 0.0001 of the outline as inside.
            Dim inside As Boolean = If(checkIfPointOnLine,
                                        Me.IsPointInside(vertex) Or Me.PerimeterPline.IsPointOnPolyline(vertex, 0.0001),
                                        Me.IsPointInside(vertex))
            If inside Then
                If outliers Is Nothing Then
                    res = True
                    Return res
                End If
                res = True
            Else
                If outliers IsNot Nothing Then
                    outliers.Add(New Geometry.Point(vertex))
                End If
            End If
        Next


        Return res
	End Function
    Public Overrides Function Overlaps(ByVal other As VelmeMex.Architectural.Elements.Element) As VelmeMex.Geometry.Polyline
        Return Nothing
    End Function

	Public Property NeedsUpdate() As Boolean

		Get
            Return _NeedsUpdate
        End Get
		Set(ByVal Value As Boolean)
			_NeedsUpdate = Value
            ' Setting True marks every tile. Setting False leaves the tiles' own flags unchanged.
            If _NeedsUpdate Then
                'Issue 4659
                For Each tile As UFHTile In Me.Tiles
                    tile.NeedsUpdate = True
                Next
            End If
        End Set
	End Property
	Public Sub RefreshGeometry()
		'need to update tiles
		For Each tile As UFHTile In Me.Tiles
			tile.NeedsUpdate = True
		Next
        Me.UpdateGeometry()
    End Sub
    ''' <summary>
    ''' Provides access to the a dictionary that contains all tiles grouped by model
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property TileUsages() As Dictionary(Of UFHPlateModel, TSystem.Tuple(Of Integer, Integer))
        Get
            Return _TileUsages
        End Get
    End Property

    Public Overrides Sub UpdateGeometry(Optional ByVal Args As Object = Nothing)
        ' Built first because IsPointInside tests against it.
        _BoundingBox = New Geometry.Box(Me.PerimeterPline)
        Dim i As Integer
        For i = _Tiles.Count - 1 To 0 Step -1
			' Each tile gets its slab reference before its own update runs.
			_Tiles(i).Slab = Me
            If _Tiles(i).NeedsUpdate Then
                _Tiles(i).UpdateGeometry()
            End If
        Next
        _Grips.Clear()
        For Each L As Geometry.Line In PerimeterPline.LineSegments
            ' Two grips per segment: a vertex grip at FromPoint and a side grip at the midpoint
            ' that carries the segment as ExtraProperties.
            _Grips.Add(New Architectural.Elements.aPoint(L.FromPoint, Me, Architectural.Elements.aPoint.PointType.SlabOuterPolylinePoint))
            _Grips.Add(New Architectural.Elements.aPoint(L.MidPoint, Me, Architectural.Elements.aPoint.PointType.PolylineEdgePoint) With {.ExtraProperties = New Geometry.Line(L.FromPoint, L.ToPoint, "")})
        Next
        ' A new dictionary replaces the old one. Callers holding the previous TileUsages object
        ' keep counts from before this update.
        _TileUsages = Me.GetTileUsageDictionary
        _NeedsUpdate = False

    End Sub

    Private Function GetTileUsageDictionary() As Dictionary(Of UFHPlateModel, TSystem.Tuple(Of Integer, Integer))
		Dim res As New Dictionary(Of UFHPlateModel, TSystem.Tuple(Of Integer, Integer))

		For Each t As UFHTile In Me.Tiles
            ' Tiles without a model are not counted.
            If t.Model Is Nothing Then
                '20240328  - Issue 4733
                'nothing to do
            ElseIf Not res.ContainsKey(t.Model) Then
                ' Example: three tiles of one model, one cropped, give A = 3, B = 1.
                Dim kvp As TSystem.Tuple(Of Integer, Integer) = New TSystem.Tuple(Of Integer, Integer)(1, 0)
                If t.isCroppedTile Then kvp.B = 1
                res.Add(t.Model, kvp)
            Else
                res(t.Model).A += 1
                If t.isCroppedTile Then res(t.Model).B += 1
            End If
        Next

        Return res

    End Function
    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As VelmeMex.Architectural.Elements.Floor = Nothing) As Architectural.Sketches.Sketch
        Dim entities As New List(Of vdFigure)

        Dim c As System.Drawing.Color = Drawing.Color.Black

        If selected Then
            c = Drawing.Color.FromArgb(0, 255, 0)
        End If

        ' Checked after the selection colour, so an inactive floor is always drawn light gray,
        ' even when selected.
        If sketchType = Sketcher2D.SketchType.InactiveFloor Then
            c = Color.LightGray
        End If

        For Each tile As UFHTile In Me.Tiles
            ' With ShowSlabTiles off, only the tile perimeters are drawn.
            If Me.Project.FloorHeatingSettings.ShowSlabTiles = False Then
                entities.AddRange(tile.GetPerimeterFigures2D(Document, selected AndAlso tile Is Me.SelectedTile, sketchType))
            Else
                entities.AddRange(tile.GetFigures2D(Document, selected AndAlso tile Is Me.SelectedTile, sketchType))
            End If
        Next
        entities.Add(PerimeterPline.ToVdPolyline(Document, c))
        ' Labels the outline only because it was the last entity added. Keep the Add directly
        ' before this line.
        entities(entities.Count - 1).Label = "018"
        Return New Architectural.Sketches.Sketch(Me, entities)
    End Function
    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Architectural.Sketches.Sketch
        Dim entities As New List(Of vdFigure)

        Dim c As System.Drawing.Color = Drawing.Color.Black

        If selected Then
            c = Drawing.Color.FromArgb(0, 255, 0)
        End If


        Dim pline As New Geometry.Polyline(Me.PerimeterPline)
        ' Raised to absolute height. Example: floor 3.0 plus slab 0.05 gives Z + 3.05.
        pline.Z += Me.Elevation + Me.Floor.Elevation
        entities.Add(pline.ToVdPolyline(Document, c))

        For Each tile As UFHTile In Me.Tiles
            If Me.Project.FloorHeatingSettings.ShowSlabTiles = False Then
                entities.AddRange(tile.GetPerimeterFigures3D(Document, Me.Elevation + Me.Floor.Elevation, selected AndAlso tile Is Me.SelectedTile))
            Else
                entities.AddRange(tile.GetFigures3D(Document, Me.Elevation + Me.Floor.Elevation, selected AndAlso tile Is Me.SelectedTile))
            End If
        Next

        Return New Architectural.Sketches.Sketch(Me, entities)
    End Function
    Public Function TestSnapTile(ByVal tile As UFHTile, ByVal p As VelmeMex.Architectural.Elements.aPoint, ByVal mouseOff As Double) As Boolean
		If Me.IsPointInside(p, mouseOff) Then
			'-- Get the biggest dimension to use as search maxDistance
			Dim diag As Double = System.Math.Max(tile.Width, tile.Depth)

			Dim tlClosest As UFHTile = Me.GetClosestTile(p, diag)

			If tlClosest IsNot Nothing Then

				'vrisko to perimeter grip
				p.TopMostElement = Me
				' TopMostElement is set before both branches, so either snap result refers to this
				' slab.
				If tlClosest.PerimeterPline.Includes(p) Then
					'vrikame
					p.ExtraProperties = tlClosest
					p.SetPoint(tlClosest.Pt)
				Else
					'  'an den to vrika snapare toulaxiston se mia grammi toy
					Dim cloestWallLine As Geometry.Line = p.GetClosestLineSegment(tlClosest.PerimeterPline)
					If cloestWallLine Is Nothing Then
						Return False
					End If
					' Places the new tile beside the closest one, with centres half of each width
					' apart, towards the closest segment's midpoint.
					Dim ptControl As Geometry.Point = tlClosest.Pt.Polar(tlClosest.Pt.GetAngle(cloestWallLine.MidPoint), tlClosest.Width / 2 + tile.Width / 2)

					p.SetPoint(ptControl)
					p.WallLine = cloestWallLine
				End If
				Return True
			End If

            'Derive  position from closest Wall line 
            Dim pointsCount As Integer = -1
            Dim cloestWallLine1 As Geometry.Line = Me.PerimeterPline.GetClosestLineSegment(p, pointsCount)

            'first project the point on that wall
            Dim ptProj As Geometry.Point = p.GetProjection(cloestWallLine1)

            'test if point is within the tile's width
            If ptProj IsNot Nothing AndAlso
            ptProj.Distance2D(p) <= tile.Width Then
                ' Moves the point half a tile width from the edge towards the cursor. Example:
                ' width 0.5 puts the centre 0.25 from the edge.
                p.SetPoint(ptProj.Polar(ptProj.GetAngle(p), tile.Width / 2))
                p.WallLine = cloestWallLine1
                p.TopMostElement = Me
                'Got the first candidate, now check the connecting wall lines. Mind the reason this function exists in the first place (Issue 4216)
                Dim lines As List(Of VelmeMex.Geometry.Line) = Me.PerimeterPline.LineSegments
                ' pointsCount is used as the index of the closest segment. Neighbours wrap around:
                ' with 4 segments, index 0's previous is 3 and index 3's next is 0.
                Dim prevLineIndex As Integer = If(pointsCount = 0, lines.Count - 1, pointsCount - 1)
                Dim ptProjPrevLine As Geometry.Point = p.GetProjection(lines(prevLineIndex))
                ' 9999 stands in when there is no projection, so that side fails the width test
                ' below.
                Dim prevLineDistance As Double = If(ptProjPrevLine IsNot Nothing, p.Distance2D(ptProjPrevLine), 9999)

                Dim nextLineIndex As Integer = If((lines.Count - 1) = pointsCount, 0, pointsCount + 1)
                Dim ptProjNextLine As Geometry.Point = p.GetProjection(lines(nextLineIndex))
                Dim nextLineDistance As Double = If(ptProjNextLine IsNot Nothing, p.Distance2D(ptProjNextLine), 9999)

                'find the smaller, but check against the Width as it was done before (you may need to constrain the maxDistance in the future)
                If prevLineDistance < nextLineDistance AndAlso
                    prevLineDistance <= tile.Width Then
                    p.SetPoint(ptProjPrevLine.Polar(ptProjPrevLine.GetAngle(p), tile.Width / 2))

                ElseIf nextLineDistance <= tile.Width Then
                    p.SetPoint(ptProjNextLine.Polar(ptProjNextLine.GetAngle(p), tile.Width / 2))
                End If
                Return True

            End If

        End If


        Return False
	End Function
	Public Function GetClosestTile(ByVal p As VelmeMex.Architectural.Elements.aPoint, ByVal off As Double) As UFHTile

		Dim tlClosest As UFHTile = Nothing
		' A tile must be strictly closer than both 9999 and off. On a tie the first tile found
		' stays. No tile in range gives Nothing.
		Dim closestDist As Double = 9999

		'Επικεντρώνομαι στην τάξη lenght jer to perimeterpline.width de me mprefw na to steilw
		For Each tile As UFHTile In Me.Tiles
			Dim d As Double = tile.Pt.Distance2D(p)
			If d < closestDist AndAlso d < off Then
				'vgalame mella
				closestDist = d
				tlClosest = tile
			End If
		Next

		Return tlClosest
    End Function
    ''' <summary>
    ''' Returns a list of Tiles that Touch each other and are neighbors
    ''' </summary>
    ''' <param name="tile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTileNeighbors(ByVal tile As UFHTile) As List(Of UFHTile)
        Dim neighbors As New List(Of UFHTile)
        ' Each tile is treated as a circle of half its larger side. Example: two 1×1 tiles are
        ' neighbours when centres are at most 1.0 apart, so side by side ones are and diagonal
        ' ones at 1.414 are not.
        Dim rad1 As Double = System.Math.Max(tile.Width, tile.Depth) / 2

        For Each tl As UFHTile In Me.Tiles
            If tl IsNot tile Then
                Dim rad2 As Double = System.Math.Max(tl.Width, tl.Depth) / 2
                Dim d As Double = tile.Pt.Distance2D(tl.Pt)
                If d <= rad1 + rad2 Then
                    neighbors.Add(tl)
                End If
            End If

        Next

        Return neighbors

    End Function
    Public Function GetQuantityEstimationItems() As System.Collections.Generic.List(Of QuantityEstimation.Item) Implements QuantityEstimation.ICountable.GetQuantityEstimationItems
        Dim items As New List(Of QuantityEstimation.Item)
        Dim imageCache As New Imaging.Cache
        Dim index As Integer = 1
        For Each Tile As UFHTile In Me.Tiles

            'we count only with predefined columns
            If Tile.Model Is Nothing Then
                Continue For
            End If

            ' The index counts only tiles with a model, giving ids such as "Name (1)", "Name (2)"
            ' without gaps.
            Dim id As String = Me.Name & " (" & index & ")"

            items.Add(New QuantityEstimation.Item(Tile.Model, Tile.Model.GetImageTumbnail, id, Tile.Model.Table.Name, Tile.Model.Name))
            index = index + 1

        Next

        Return items

    End Function


#End Region

End Class

End Namespace
