' Models one underfloor-heating plate as a rectangle of Width by Depth placed on a fixed origin
' point, with pipe Paths drawn on it, and derives from those paths the points and routes that
' other code can snap or connect to. UpdateGeometry drives that analysis: it flattens the paths
' into straight segments, finds boundary connectors and junctions, and then, depending on
' Positioning, fills either InnerSnaps or EntryPointPosiblePaths through CalculatePathsToExit. Its
' results live in the public lists, which GetEntryPointPosiblePaths later filters by start point.
' The drawing methods turn the same rectangle and paths into 2D figures, a cached thumbnail and
' stacked 3D boxes with raised pipe lines.
Imports VelmeMex.Documents
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports Color = System.Drawing.Color
Imports Image = System.Drawing.Image

Namespace Products
Public Class UFHPlateModel
    Inherits VelmeMex.Products.Model

    ''' <summary>
    ''' Chooses what UpdateGeometry builds from boundary connectors: Common builds a grid of inner
    ''' snap points, and Manifold traces routes from each connector to the boundary.
    ''' </summary>
    Public Enum Positionings
        Common
        Manifold
    End Enum

    ''' <summary>
    ''' Points closer than this count as the same point when deduplicating connectors and junctions
    ''' and when matching a route start; the on-polyline tests use the tighter 0.0001 instead.
    ''' </summary>
    Private Const SamePointThreshold As Double = 0.01

#Region "Members"

    Private _Width As New TDoubleU(0.6)
    Private _Depth As New TDoubleU(0.6)
    Private _Height As New TDoubleU(0.035)
    Private _Positioning As New TInteger(0)
    ''' <summary>
    ''' Shared by every instance, so each thumbnail render has to clear it before drawing into it.
    ''' </summary>
    Private Shared _docHelper As New VelmeMex.Drawings.Document
    Private _PatternFilepath As New TString

    ''' <summary>
    ''' Passed to ToStraightSegmentPolyline when curves are flattened; the property keeps it even.
    ''' </summary>
    Private _CurveResolution As Integer = 6
    Private _Paths As New TList(Of Polyline)
    Private _EntryPoints As New TList(Of Point)
    Private _Junctions As New TList(Of Point)
    Private _InnerSnaps As New TList(Of Point)
    Private _EntryPointPosiblePaths As New TList(Of Polyline)
    ''' <summary>
    ''' Filled by the first GetImageTumbnail call and returned as is afterwards.
    ''' </summary>
    Private _CachedThumbnail As Image

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' sortNo is one-based: sortNo 1 inserts this model at index 0 of the table's Models. With no
    ''' table the model is created but not registered anywhere.
    ''' </summary>
    Public Sub New(ByVal sortNo As Integer, ByVal name As String, Optional ByVal table As VelmeMex.Piping.Products.PumpTable = Nothing)
        MyBase.New(name)

        If Not IsNothing(table) Then
            table.Models.Insert(sortNo - 1, Me)
        End If

        InitializeDefaults()
    End Sub

    Public Overrides Sub Initialize()
        MyBase.Initialize()

    End Sub

#End Region

#Region "Properties"
    Public Property Width As Double
        Get
            Return _Width.Value
        End Get
        Set(ByVal value As Double)
            _Width.Value = value
        End Set
    End Property

    Public ReadOnly Property MaxVerticalPipes As Integer
        Get
            ' Math.Round here rounds halves to even, so Width 0.6 with PipeSpacing 0.15 gives 4,
            ' while a ratio of exactly 2.5 gives 2. UFHPlateTable must be set before reading this.
            Return CInt(System.Math.Round(Width / Me.UFHPlateTable.PipeSpacing, 0))
        End Get
    End Property

    Public ReadOnly Property MaxHorizontalPipes As Integer
        Get
            ' Same rounding as MaxVerticalPipes, applied to Depth.
            Return CInt(System.Math.Round(Depth / Me.UFHPlateTable.PipeSpacing, 0))
        End Get
    End Property

    Public Property Depth As Double
        Get
            Return _Depth.Value
        End Get
        Set(ByVal value As Double)
            _Depth.Value = value
        End Set
    End Property

    Public Property Height As Double
        Get
            Return _Height.Value
        End Get
        Set(ByVal value As Double)
            _Height.Value = value
        End Set
    End Property

    Public Property PatternFilepath As String
        Get
            Return _PatternFilepath.Value
        End Get
        Set(ByVal value As String)
            _PatternFilepath.Value = value
        End Set
    End Property

    Public ReadOnly Property Paths As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Polyline)
        Get
            Return _Paths
        End Get
    End Property

    Public Property Positioning As Positionings
        Get
            ' Stored as a plain integer, so an integer outside the enum casts to an unnamed
            ' Positionings value instead of failing.
            Return CType(_Positioning.Value, Positionings)
        End Get
        Set(ByVal value As Positionings)
            _Positioning.Value = CInt(value)
        End Set
    End Property

    Public Property UFHPlateTable As UFHPlateTable
        Get
            ' Table must be a UFHPlateTable or Nothing; any other table type makes this cast throw
            ' InvalidCastException.
            Return CType(Me.Table, UFHPlateTable)
        End Get
        Set(ByVal value As UFHPlateTable)
            Me.Table = value
        End Set
    End Property
    Public ReadOnly Property EntryPoints As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Point)
        Get
            Return _EntryPoints
        End Get
    End Property

    Public ReadOnly Property Junctions As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Point)
        Get
            Return _Junctions
        End Get
    End Property

    Public ReadOnly Property InnerSnaps As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Point)
        Get
            Return _InnerSnaps
        End Get
    End Property

    Public ReadOnly Property EntryPointPosiblePaths As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Polyline)
        Get
            Return _EntryPointPosiblePaths
        End Get
    End Property

    ''' <summary>
    ''' Reads only what the last UpdateGeometry stored, keeping routes whose first vertex lies
    ''' within SamePointThreshold of FromPoint; before any update, or with no match, the list is
    ''' empty.
    ''' </summary>
    Public Function GetEntryPointPosiblePaths(FromPoint As Point) As List(Of Polyline)
        GetEntryPointPosiblePaths = New List(Of Polyline)

        For Each p In _EntryPointPosiblePaths
            If p.FirstVertex.DistanceFromPoint(FromPoint) < SamePointThreshold Then
                GetEntryPointPosiblePaths.Add(p)
            End If
        Next
    End Function

    Public Property CurveResolution As Integer
        Get
            ' Odd values are bumped to the next even number both here and in the setter, so
            ' setting 5 yields 6; negative odd values stay odd because VB's Mod keeps the
            ' dividend's sign (-3 Mod 2 is -1).
            If _CurveResolution Mod 2 = 1 Then
                _CurveResolution += 1
            End If
            Return _CurveResolution
        End Get
        Set(ByVal value As Integer)
            _CurveResolution = value
            If value Mod 2 = 1 Then
                _CurveResolution += 1
            End If
        End Set
    End Property

#End Region

#Region "Functions"
    Public ReadOnly Property Center As Point
        Get
            ' All plate geometry is placed relative to this fixed point, whatever the plate's
            ' position in a drawing.
            Return New Point(0, 0, 0, -1, -1)
        End Get
    End Property
    Public Function GetRectangle() As Rectangle
        Return New Rectangle(Width, Depth, Center)
    End Function

    Public Function GetRectangle(centerpoint As Point) As Rectangle
        Return New Rectangle(Width, Depth, centerpoint)
    End Function
    ''' <summary>
    ''' Calculates the possible paths from an Entry point to the boundaries of this plate.
    ''' </summary>    
    Public Function CalculatePathsToExit(EntryPoint As Point) As List(Of Polyline)
        ' Works on the unflattened Paths and on whatever Junctions currently holds, which is why
        ' UpdateGeometry refreshes Junctions before calling this in Manifold mode.
        CalculatePathsToExit = New List(Of Polyline)


        Dim OutermostTracks As Polyline = Me.GetRectangle.ToPolyline
        For Each linea As Polyline In Me.Paths
            If Not linea.IsPointOnPolyline(EntryPoint, 0.0001) Then Continue For

            'Track from Tconnector to Boundary
            Dim TrackToBoundary As New Polyline(linea)
            ' Orients the copy so it starts at the entry point; a path that passes through the
            ' entry point mid-way keeps its stored direction.
            If EntryPoint = linea.LastVertex Then TrackToBoundary.Reverse()

            ' The whole path becomes a route only when its far end lands on the plate outline.
            If OutermostTracks.IsPointOnPolyline(TrackToBoundary.LastVertex, 0.0001) Then
                CalculatePathsToExit.Add(TrackToBoundary)
            End If

            ' For each junction on this path, the route is cut at the junction and continued along
            ' every other path passing through it.
            For Each BreakPoint As Point In Me.Junctions
                If Not linea.IsPointOnPolyline(BreakPoint, 0.0001) Then Continue For

                'Track from TConnector to Junction
                Dim Section_01 As Polyline = TrackToBoundary.Split(BreakPoint)(0)

                'Looking for possible track from Junction to Boundary
                For Each linea1 As Polyline In Me.Paths
                    If linea1 Is linea OrElse Not linea1.IsPointOnPolyline(BreakPoint, 0.0001) Then Continue For

                    Dim Section_02 As Polyline() = linea1.Split(BreakPoint)
                    ' The first piece is reversed so that, like the second, it is walked starting
                    ' from the junction, letting either direction of the crossing path be
                    ' followed.
                    Section_02(0).Reverse()

                    'Evaluating the lines from TrackToBoundary to the Junction to ensure is the best sintercallation
                    For Each TrackSplited As Polyline In Section_02
                        ' Split can leave a piece as Nothing; such pieces give no route.
                        If TrackSplited Is Nothing Then Continue For

                        Dim FirstSeg As Line = Section_01.LastSegment
                        Dim SecondSeg As Line = TrackSplited.FirstSegment
                        Dim LineBetweenTheSegments As New Line(FirstSeg.FromPoint, SecondSeg.ToPoint)

                        ' Rejects sharp turns. Incoming (0,0)-(1,0) and outgoing (1,0)-(0.2,0.1)
                        ' give a chord of about 0.22, shorter than both 1 and 0.81, so it is
                        ' skipped; a right angle with two unit segments gives a chord of about
                        ' 1.41 and is kept.
                        If LineBetweenTheSegments.Length < SecondSeg.Length AndAlso LineBetweenTheSegments.Length < FirstSeg.Length Then Continue For

                        Dim NewPosiblePath As New Polyline(Section_01)
                        ' Vertices are appended up to and including the first one on the plate
                        ' outline, so the route stops at the boundary even if the path continues;
                        ' if none lies on the outline the whole remainder is appended.
                        For Each trackVertex In TrackSplited.Vertexes
                            NewPosiblePath.VertexesEditable.Add(New Vertex(trackVertex))
                            If OutermostTracks.IsPointOnPolyline(trackVertex, 0.0001) Then Exit For
                        Next
                        CalculatePathsToExit.Add(NewPosiblePath)
                    Next

                Next

            Next
        Next
    End Function

    ''' <summary>
    ''' Calculates the current geometry based on the paths.
    ''' </summary>	
    Public Sub UpdateGeometry()
        ' Results are built in local lists and copied into the public buffers only at the end, so
        ' an exception part-way leaves the previous results in place. In Manifold mode the
        ' junctions are copied earlier, before the exit routes are traced.
        Dim AuxSegmentedPaths As New List(Of Polyline)
        ' Connectors are flattened-path vertices lying on the outline, one per SamePointThreshold
        ' neighbourhood.
        Dim AuxSTXConnectors As New List(Of Point)
        Dim AuxJunctions As New List(Of Point)
        Dim AuxInnerSnaps As New List(Of Point)
        Dim AuxEntryPointPosiblePaths As New List(Of Polyline)

        'Segmenting curves
        For Each LineaDeTubo As Polyline In Paths
            ' Flattening first means connectors and junctions are found on straight segments, so
            ' curved pipes contribute only the vertices produced at CurveResolution.
            AuxSegmentedPaths.Add(LineaDeTubo.ToStraightSegmentPolyline(Me.CurveResolution))
        Next

        'OutermostTracks
        Dim OutermostTracks As Polyline = Me.GetRectangle.ToPolyline


        'Recoger puntos de conexion
        For Each linea As Polyline In AuxSegmentedPaths
            For Each pathVertex As Vertex In linea.VertexesEditable

                'Determinar puntos de conexión
                If OutermostTracks.IsPointOnPolyline(pathVertex, 0.0001) Then
                    Dim NoRepeat As Boolean
                    NoRepeat = False
                    For Each connector As Point In AuxSTXConnectors
                        ' A vertex within SamePointThreshold of a connector already kept is
                        ' dropped, so paths ending at the same outline point yield one connector.
                        If connector.Distance2D(pathVertex) < SamePointThreshold Then
                            NoRepeat = True
                            Exit For
                        End If
                    Next
                    If Not NoRepeat Then
                        AuxSTXConnectors.Add(New Point(pathVertex))
                    End If
                End If
            Next

            'Junctions
            For Each othreLine As Polyline In AuxSegmentedPaths
                ' Each pair of distinct paths is intersected twice, once from each side; the
                ' closest-point check below stops the repeated hits from being added again.
                If linea Is othreLine Then Continue For

                Dim intersection As List(Of Polyline.IntersectionData) = linea.IntersectionsData(othreLine, Line.IntersectionType.OnLines)
                For Each itx As Polyline.IntersectionData In intersection
                    If AuxJunctions.Count > 0 Then
                        Dim _closest As Point = itx.Point.GetClosest(AuxJunctions)
                        If _closest IsNot Nothing AndAlso _closest.Distance2D(itx.Point) < SamePointThreshold Then
                            Continue For
                        End If
                    End If

                    Dim angleBetweenLines As Double = Angle.NormalizeAnglePi(itx.LineSegment1.GetAngle(itx.LineSegment2))
                    ' Crossings whose segments meet at a right angle, compared to two decimals
                    ' (1.57), are not junctions, so perpendicular pipes crossing each other give
                    ' no connection point.
                    If System.Math.Round(angleBetweenLines, 2) = System.Math.Round(System.Math.PI / 2, 2) Then
                        Continue For
                    End If
                    AuxJunctions.Add(itx.Point)
                Next
            Next

        Next

        'Interior Connectors
        If Not Me.Positioning = Positionings.Manifold Then
            Dim auxLinesHorizontales As New List(Of Line)
            Dim auxLinesVerticales As New List(Of Line)
            For Each punto As Point In AuxSTXConnectors
                ' Only left-edge and bottom-edge connectors take part, and the test is one-sided:
                ' any X below Left plus 0.01 matches. A bottom-left corner connector passes this
                ' first test and so gets only the line along +X.
                If punto.X - OutermostTracks.Left < SamePointThreshold Then
                    ' Runs from the connector along angle 0, the +X direction, for the full Width;
                    ' the bottom-edge case runs along +Y for the full Depth.
                    auxLinesVerticales.Add(New Line(punto, punto.Polar(0, Me.Width)))
                ElseIf punto.Y - OutermostTracks.Bottom < SamePointThreshold Then
                    auxLinesHorizontales.Add(New Line(punto, punto.Polar(System.Math.PI / 2, Me.Depth)))
                End If
            Next

            For Each linhorizonta As Line In auxLinesHorizontales
                ' Crossings of the upward lines with the rightward lines become inner snaps.
                ' Connectors at y = ±0.15 on the left edge and x = ±0.15 on the bottom edge give
                ' four snaps at (±0.15, ±0.15).
                AuxInnerSnaps.AddRange(linhorizonta.IntersectionPoints(auxLinesVerticales))
            Next
        End If

        'Reached points
        If Me.Positioning = Positionings.Manifold Then
            ' CalculatePathsToExit reads Me.Paths and Me.Junctions, so Me.Junctions is refreshed
            ' here with the junctions found in this call.
            Me.Junctions.Clear()
            Me.Junctions.AddRange(AuxJunctions)
            For Each punto As Point In AuxSTXConnectors
                ' Routes are traced from every boundary connector. In this mode InnerSnaps stays
                ' empty; in Common mode EntryPointPosiblePaths stays empty.
                AuxEntryPointPosiblePaths.AddRange(Me.CalculatePathsToExit(punto))
            Next

        End If

        'Refresh buffers
        Me.EntryPoints.Clear()
        ' Each public list is replaced wholesale by this call's results; in Manifold mode
        ' Junctions is refilled a second time with the same points.
        Me.EntryPoints.AddRange(AuxSTXConnectors)
        Me.Junctions.Clear()
        Me.Junctions.AddRange(AuxJunctions)
        Me.InnerSnaps.Clear()
        Me.InnerSnaps.AddRange(AuxInnerSnaps)
        Me.EntryPointPosiblePaths.Clear()
        Me.EntryPointPosiblePaths.AddRange(AuxEntryPointPosiblePaths)

    End Sub

    Public Function GetModel2DFigures(Document As VelmeMex.Drawings.Document, penColor As Color, fillColor As Color, Optional borderColor As Color = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        GetModel2DFigures = New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        ' Color is a structure, so an omitted borderColor arrives as its default, Color.Empty, and
        ' is replaced by fillColor; passing Color.Empty explicitly does the same.
        If borderColor = Nothing Then borderColor = fillColor

        GetModel2DFigures.Add(GetRectangle.ToVdPolyline(Document.vdDoc, borderColor, , fillColor))
        ' The outline is always the first figure, labelled "003"; each path follows it with label
        ' "004".
        GetModel2DFigures.Item(GetModel2DFigures.Count - 1).Label = "003"
        For Each Linea As Polyline In Me.Paths
            GetModel2DFigures.Add(Linea.ToVdPolyline(Document.vdDoc, penColor))
            GetModel2DFigures.Item(GetModel2DFigures.Count - 1).Label = "004"

        Next
    End Function

    Public Function GetImageTumbnail() As Image
        ' Rendered once per instance at 50 by 50 pixels, black lines on white; later calls return
        ' the same Image.
        If Me._CachedThumbnail Is Nothing Then
            ' Clearing first matters because the helper document is shared, so figures from the
            ' previous model's thumbnail would otherwise be drawn as well.
            _docHelper.ClearEntities()
            _docHelper.vdDoc.ActiveLayOut.BkColorEx = Color.White
            _docHelper.AddFigures(Me.GetModel2DFigures(_docHelper, Color.Black, Color.White, Color.Black), "")
            Dim w As Integer = 50
            Dim h As Integer = 50
            _CachedThumbnail = VelmeMex.Drawings.Export.DocumentToImage(_docHelper.vdDoc, w, h)
        End If

        Return _CachedThumbnail

    End Function

    Public Function GetModel3DFigures(document As VectorDraw.Professional.vdObjects.vdDocument, penColor As Color, fillColor As Color, LenUnit As Integer, RenderMode As VelmeMex.Drawings.ViewTypes3D) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        GetModel3DFigures = New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        ' The lower box takes the table's InsulationHeight and the upper box its PlasterHeight.
        Dim plasterHeight As Double = UFHPlateTable.InsulationHeight
        Dim TileHeight As Double = UFHPlateTable.PlasterHeight
        ' For this one manufacturer name the plate is drawn as a single light-gray box of the
        ' plate's own Height instead of the two table layers.
        If UFHPlateTable.ManufacturerName = "RBM" Then
            plasterHeight = Height
            GetModel3DFigures.AddRange(VelmeMex.Drawings.CommonSketches.GetBoxFigures(document, Me.Center, Me.Depth, Me.Width, plasterHeight, 0, Color.LightGray))
        Else
            GetModel3DFigures.AddRange(VelmeMex.Drawings.CommonSketches.GetBoxFigures(document, Me.Center, Me.Depth, Me.Width, plasterHeight, 0, Color.Cyan))
            GetModel3DFigures.AddRange(VelmeMex.Drawings.CommonSketches.GetBoxFigures(document, Me.Center.WithExtraZ(plasterHeight), Me.Depth, Me.Width, TileHeight, 0, fillColor))
        End If
        For Each Linea As Polyline In Me.Paths
            Dim Tube As New Polyline(Linea)
            ' Pipes sit 0.002 above the stacked layers: InsulationHeight 0.03 and PlasterHeight
            ' 0.02 put them at Z 0.052. In the single-box branch TileHeight still holds
            ' PlasterHeight, so Height 0.035 gives 0.057.
            Tube.Z = plasterHeight + TileHeight + 0.002
            GetModel3DFigures.Add(Tube.ToVdPolyline(document, penColor))
        Next
    End Function

#End Region

End Class
End Namespace
