Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Geometry

Namespace Drawings
Public Class BowlBuilder

    ''' <summary>
    ''' Every call clears and refills this same list and returns it, so a list kept from an earlier
    ''' call changes too.
    ''' </summary>
    Dim figures As New List(Of vdFigure)

    Private document As vdDocument

    ''' <summary>
    ''' The third coordinate (Z) used only for the top.
    ''' </summary>
    ''' <remarks>
    ''' For the bottom, the Z coordinate is ignored and is set to Height.
    ''' </remarks>
    Public TopPolyline As VelmeMex.Geometry.Polyline

    ''' <summary>
    ''' The height of the bowls.
    ''' </summary>
    Public Height As Double

    ''' <summary>
    ''' The scale of the bottom polyline compared to the top polyline.
    ''' </summary>
    Public BottomScaleFactor As Double = 0.8

    ''' <summary>
    ''' If true the top side (Z is not 0) of the polyline is skewed, so it will
    ''' align to the X,Y of the bottom polyline.
    ''' </summary>
    Public TopSkewed As Boolean = True

    ''' <summary>
    ''' If true the bottom of the outer wall will be closed.
    ''' </summary>
    Public ClosedBottom As Boolean = True

    ''' <summary>
    ''' If true the top of the outer wall will be closed.
    ''' </summary>
    Public ClosedTop As Boolean = True

    ''' <summary>
    ''' The color of the outer walls.
    ''' </summary>
    Public Color As Color = System.Drawing.Color.White

    ''' <summary>
    ''' Gets or sets the polyline of the hole (inner walls).
    ''' If Nothing no holes will be created.
    ''' </summary>
    Public HolePolyline As VelmeMex.Geometry.Polyline

    ''' <summary>
    ''' Gets or sets the height of the hole (inner walls).
    ''' </summary>
    Public HoleDepth As Double = 0.1

    ''' <summary>
    ''' Gets or sets the scale factor of the bottom of the hole. Default is Nothing
    ''' and means the same scale as the bottom of the outer walls.
    ''' </summary>
    Public HoleBottomScaleFactor As Double? = Nothing

    ''' <summary>
    ''' If true the bottom of the inner walls will be closed.
    ''' </summary>
    Public HoleClosedBottom As Boolean = True

    ''' <summary>
    ''' Creates a new instance of the class with default values and the given <paramref name="document"/>.
    ''' </summary>
    Public Sub New(document As vdDocument)
        Me.document = document
    End Sub

    ''' <summary>
    ''' Gets the bowl figures (outer and inner walls).
    ''' </summary>
    Public Function GetFigures() As List(Of vdFigure)

        figures.Clear()

        ' Outer walls come first, then the hole figures; GetHoleFigures returns an empty list when
        ' HolePolyline is Nothing.
        figures.AddRange(GetOuterWallFigures)
        figures.AddRange(GetHoleFigures)

        Return figures

    End Function

    ''' <summary>
    ''' Gets all the figures for the outer walls.
    ''' </summary>
    Private Function GetOuterWallFigures() As List(Of vdFigure)

        Dim mFigures As New List(Of vdFigure)

        ' With a hole the top face is not drawn here; GetHoleFigures adds the top outline with the
        ' hole cut out instead.
        If ClosedTop AndAlso HolePolyline Is Nothing Then
            mFigures.Add(TopPolyline.ToVdPolyline(document, Color, VdConstLineWeight.VdLnWt000, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Color, False, "", Nothing))
        End If

        ' The bottom is derived from the top and scaled by BottomScaleFactor; per the TopPolyline
        ' remarks its Z comes from Height, not from the top.
        Dim bottomPolyline As VelmeMex.Geometry.Polyline =
            TopPolyline.GetBottom(Height, BottomScaleFactor, TopSkewed)

        mFigures.AddRange(
            CommonSketches.GetFacesFromConnectingPolylines(document,
                TopPolyline, bottomPolyline, Color))

        If ClosedBottom Then
            mFigures.Add(bottomPolyline.ToVdPolyline(document, Color, VdConstLineWeight.VdLnWt000, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Color, False, "", Nothing))
        End If

        Return mFigures

    End Function

    ''' <summary>
    ''' Gets all the figures for the hole walls.
    ''' </summary>
    Private Function GetHoleFigures() As List(Of vdFigure)

        Dim mFigures As New List(Of vdFigure)

        If HolePolyline Is Nothing Then Return mFigures

        ' Puts the hole rim at the top's Z so the hole walls start at the outer rim.
        HolePolyline.Vertexes.ToList.ForEach(Sub(v) v.Z = TopPolyline.Z)

        ' Nothing in HoleBottomScaleFactor means the hole tapers like the outer wall.
        Dim holeScaleFactor As Double = Me.BottomScaleFactor
        If Me.HoleBottomScaleFactor IsNot Nothing Then _
            holeScaleFactor = Me.HoleBottomScaleFactor.Value

        ' Hole walls are never skewed, whatever TopSkewed is, and their depth is HoleDepth, not
        ' Height.
        Dim holeBottomPolyline As VelmeMex.Geometry.Polyline =
            Me.HolePolyline.GetBottom(Me.HoleDepth, holeScaleFactor, False)

        Dim figs As List(Of vdFigure) =
            CommonSketches.GetFacesFromConnectingPolylines(document,
                HolePolyline, holeBottomPolyline, Color)

        mFigures.AddRange(figs)

        Dim holeBottomVdPolyline As vdPolyline =
            holeBottomPolyline.ToVdPolyline(document, Color, VdConstLineWeight.VdLnWt000, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Color, False, "", Nothing)

        If Me.HoleClosedBottom Then
            mFigures.Add(holeBottomVdPolyline)
        End If

        ' Top face minus the hole; Subtract returns a list, and each outline in it becomes its own
        ' closed polyline.
        Dim polylines As List(Of VelmeMex.Geometry.Polyline) =
            Me.TopPolyline.Subtract(New List(Of VelmeMex.Geometry.Polyline) From {Me.HolePolyline})

        Dim polylines2 As List(Of vdPolyline) = polylines.Select(
            Function(i) i.ToVdPolyline(document, Color, VdConstLineWeight.VdLnWt000, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Color, False, "", Nothing)).ToList

        If ClosedTop Then mFigures.AddRange(polylines2)

        Return mFigures

    End Function

End Class
End Namespace
