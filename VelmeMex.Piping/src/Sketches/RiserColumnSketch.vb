' Draws the vertical riser of a piping column: a supply line and a return line running from just
' above the bottom floor to above the top floor, a name label, air relief valves in one
' application mode, and a leader with data for each pipe route shown in the riser diagram. The
' constructor runs CreateFigures once, wraps the figures in a FiguresGroup and caches its bounding
' box. CreateFigures also sets the two vertical lines and the primary supply and return points
' that other sketches read to connect to this column. NextConnectionPoints and GetConnectionPoints
' turn floor levels into points on those lines, and TransformBy moves the points, lines, group and
' box together.
Imports System.Xml.Serialization
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Constants
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Tests
Imports VelmeMex.TSystem
Imports VelmeMex.Units
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects

Namespace Sketches
Public Class RiserColumnSketch : Implements IRiserSketch

    Public Father As VelmeMex.Architectural.Elements.Element
    Public Column As VelmeMex.Piping.Elements.RiserColumn
    Private Document As Document
    Private RiserSettings As RiserSettings

    ''' <summary>
    ''' Per floor, a pair of reference points; this class reads only the x and y of the first point.
    ''' </summary>
    Private _FloorPoints As Dictionary(Of Floor, VelmeMex.TSystem.Tuple(Of gPoint, gPoint))


    ''' <summary>
    ''' Step added on each repeat connection request for a floor; the first request for a floor is
    ''' placed five steps above its level.
    ''' </summary>
    Private ConPointsYOff As Double = 5

    ''' <summary>
    ''' When false, outside the BER session mode, the supply line is not drawn and RedVerticalLine
    ''' stays Nothing.
    ''' </summary>
    Private _AddDHWColumn As Boolean

    Public Property RedVerticalLine As vdLine

    Public Property BlueVerticalLine As vdLine


    Private _FiguresGroup As FiguresGroup
    Private _BoundingBox As VectorDraw.Geometry.Box
    Public Sub New(ByVal Document As VelmeMex.Drawings.Document, ByVal RiserSettings As RiserSettings, ByVal column As VelmeMex.Piping.Elements.RiserColumn, ByVal father As VelmeMex.Architectural.Elements.Element, ByVal floorPoints As Dictionary(Of Floor, VelmeMex.TSystem.Tuple(Of gPoint, gPoint)), Optional ByVal AddDHWColumn As Boolean = True)
        Me.Document = Document
        Me.RiserSettings = RiserSettings
        Me.Father = father
        Me.Column = column
        Me._FloorPoints = floorPoints


        _AddDHWColumn = AddDHWColumn

        Me.PrimarySupplyPoint = New gPoint(0, 0)
        Me.PrimaryReturnPoint = New gPoint(0, 0)
        Dim Figures As New List(Of vdFigure)
        Figures.AddRange(Me.CreateFigures())
        _FiguresGroup = New FiguresGroup(Me, Figures)
        ' Computed once here; only TransformBy updates it afterwards.
        _BoundingBox = _FiguresGroup.GetBoundingBox(True)
    End Sub


    Public ReadOnly Property Element As Element Implements IRiserSketch.Element
        Get
            ' Assumes the first route has at least one heating-water supply pipe.
            Return Me.Column.PipeRoutes(0).GetPipes(PipeRunningFluid.HeatingWaterSupply)(0)
        End Get
    End Property


    Public ReadOnly Property Sketch As FiguresGroup Implements IRiserSketch.Sketch
        Get
            Return _FiguresGroup
        End Get
    End Property

    Public ReadOnly Property BoundingBox As VectorDraw.Geometry.Box Implements IRiserSketch.BoundingBox
        Get
            Return _BoundingBox
        End Get
    End Property

    Public Property PrimarySupplyPoint As gPoint Implements IRiserSketch.PrimarySupplyPoint

    Public Property PrimaryReturnPoint As gPoint Implements IRiserSketch.PrimaryReturnPoint

    Public Property PrimarySolarReturnPoint As gPoint Implements IRiserSketch.PrimarySolarReturnPoint

    Private Property _ProvidedConnectionsPoints As New Dictionary(Of Floor, VelmeMex.TSystem.Tuple(Of gPoint, gPoint))

    ''' <summary>
    ''' The first call for a floor stores a new pair, and each later call raises the stored pair by
    ''' ConPointsYOff and returns it. Example: floor y = 100, DX_H1_R1 = 20 gives supply y 145 and
    ''' return y 125, then 150 and 130 on the next call.
    ''' </summary>
    Default Public ReadOnly Property NextConnectionPoints(ByVal floor As Floor) As VelmeMex.TSystem.Tuple(Of gPoint, gPoint)
        Get
            Dim cp As VelmeMex.TSystem.Tuple(Of gPoint, gPoint) = Nothing
            If (_ProvidedConnectionsPoints.TryGetValue(floor, cp)) Then
                cp.A.y += ConPointsYOff
                cp.B.y += ConPointsYOff
            Else
                Dim y As Double = Me._FloorPoints(floor).A.y
                Dim cp1 As New gPoint(PrimarySupplyPoint.x, y + ConPointsYOff * 5 + RiserSettings.DX_H1_R1)
                Dim cp2 As New gPoint(PrimaryReturnPoint.x, y + ConPointsYOff * 5)
                cp = New VelmeMex.TSystem.Tuple(Of gPoint, gPoint)(cp1, cp2)
                _ProvidedConnectionsPoints(floor) = cp
            End If
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Projects each given y onto the x of its vertical line; either result is Nothing if its input
    ''' point or its line is Nothing.
    ''' </summary>
    Public Function GetConnectionPoints(ByVal p1 As gPoint, ByVal p2 As gPoint) As VelmeMex.TSystem.Tuple(Of gPoint, gPoint)
        Dim cp1 As gPoint = Nothing
        Dim cp2 As gPoint = Nothing
        If (p1 IsNot Nothing AndAlso RedVerticalLine IsNot Nothing) Then cp1 = New gPoint(RedVerticalLine.StartPoint.x, p1.y)
        If (p2 IsNot Nothing AndAlso BlueVerticalLine IsNot Nothing) Then cp2 = New gPoint(BlueVerticalLine.StartPoint.x, p2.y)
        Return New VelmeMex.TSystem.Tuple(Of gPoint, gPoint)(cp1, cp2)
    End Function

    ''' <summary>
    ''' Adds ".dwg" unless the name already ends with it in any letter case, then resolves it under
    ''' Blocks\Common.
    ''' </summary>
    Private Function BlockFullPath(ByVal filename As String) As String
        Dim path = filename
        If (Not path.ToLowerInvariant().EndsWith(".dwg")) Then path &= ".dwg"
        path = VelmeMex.Applications.Application.Current.GetFile($"Blocks\Common\{path}")
        Return path
    End Function

    Public Function CreateFigures() As List(Of vdFigure)
        Dim Figures As New List(Of vdFigure)

        Dim x As Double = 0
        ' The bottom of the column sits 5% of a level spacing above the bottom floor.
        Dim y As Double = _FloorPoints(Me.Column.BottomFloor).A.y + Me.RiserSettings.Dy_Bet_Level * 0.05
        Dim ysolar As Double = 0

        ' The column x is the largest first-point x among floors no higher than the top floor,
        ' starting from 0, so it is never negative.
        For Each pair In Me._FloorPoints
            If (pair.Key.Elevation <= Me.Column.TopFloor.Elevation) Then
                If (pair.Value.A.x > x) Then x = pair.Value.A.x
            End If
        Next
        Dim cp1 As gPoint = New gPoint(x, y)
        ' The return line is DX_H1_R1 to the right of the supply line.
        Dim cp2 As gPoint = cp1.Polar(0, Me.RiserSettings.DX_H1_R1)
        cp2.y -= ysolar
        ' The top of the column is 80% of a level spacing above the top floor.
        Dim ytop As Double = _FloorPoints(Me.Column.TopFloor).A.y + Me.RiserSettings.Dy_Bet_Level * 0.8
        Dim cp3 As gPoint = New gPoint(cp1.x, ytop)
        Dim cp4 As gPoint = cp3.Polar(0, Me.RiserSettings.DX_H1_R1)
        Dim vdblk As vdBlock
        If (VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.IDs.BERSessionSystem) Then
            Me.RedVerticalLine = Me.Document.CreateLine(False, PenColors.BLACK, Me.RiserSettings.W_COLUMN, "H_SUPPLY", cp1, cp3, LineTypes.PhantomX2)
            Figures.Add(Me.RedVerticalLine)


            Me.BlueVerticalLine = Me.Document.CreateLine(False, PenColors.BLACK, Me.RiserSettings.W_COLUMN, "H_RETURN", cp2, cp4, LineTypes.PhantomX2)
            Figures.Add(Me.BlueVerticalLine)

            vdblk = Me.Document.LoadBlock(Me.BlockFullPath("_air_relief_valve"), "")
            ' If the block does not load, the valves are left out and no error is raised.
            If (vdblk IsNot Nothing) Then
                Figures.Add(Me.Document.CreateVDInsert(False, vdblk, cp3, "H_SUPPLY", 0, 1, 1, 1, Nothing))
                Figures.Add(Me.Document.CreateVDInsert(False, vdblk, cp4, "H_RETURN", 0, 1, 1, 1, Nothing))
            End If

        Else
            If (_AddDHWColumn) Then
                Me.RedVerticalLine = Me.Document.CreateLine(False, PenColors.BLACK, Me.RiserSettings.W_COLUMN, "H_SUPPLY", cp1, cp3, LineTypes.PhantomX2)
                Figures.Add(Me.RedVerticalLine)
            End If

            Me.BlueVerticalLine = Me.Document.CreateLine(False, PenColors.BLACK, Me.RiserSettings.W_COLUMN, "H_RETURN", cp2, cp4, LineTypes.PhantomX2)
            Figures.Add(Me.BlueVerticalLine)
        End If

        ' The label is centred between the two top ends, 6 units above them.
        Dim cpText As gPoint = gPoint.MidPoint(cp3, cp4)
        cpText.y += 6
        Figures.Add(Me.Document.CreateText(False, Me.Column.Name, cpText, 3, 0, PenColors.BLACK, CType(6, VdConstHorJust), CType(100, VdConstVerJust), "TEXT", 0))

        ' Under a manifold the connections are at the column bottoms. Otherwise both are raised by
        ' 10% of a level spacing and the supply by a further DX_H1_R1, so the two horizontal runs
        ' do not overlap; with Dy_Bet_Level = 100 and DX_H1_R1 = 20, supply rises 30 and return
        ' 10.
        If (TypeOf Father Is Manifold) Then
            PrimarySupplyPoint = cp1
            PrimaryReturnPoint = cp2
        Else
            PrimarySupplyPoint = cp1.Polar(1.5707963267948966, Me.RiserSettings.Dy_Bet_Level * 0.1 + Me.RiserSettings.DX_H1_R1)
            PrimaryReturnPoint = cp2.Polar(1.5707963267948966, Me.RiserSettings.Dy_Bet_Level * 0.1)
        End If

        ' Each route is annotated at the lower of its two end floors.
        For Each pr As PipeRoute In Me.Column.PipeRoutesSeenInRiserDiagram
            Dim cp As gPoint = New gPoint(cp2.x + Me.RiserSettings.DX_H1_R1, cp2.y)
            Dim flr As Floor = pr.FromElement.Floor
            If (pr.ToElement.Floor.Elevation < flr.Elevation) Then flr = pr.ToElement.Floor
            ' The annotation sits 40% of a level spacing plus DY_H1_Level above that floor,
            ' DX_H1_R1 right of the return line.
            cp.y = Me._FloorPoints(flr).A.y + Me.RiserSettings.Dy_Bet_Level * 0.4
            cp.y += Me.RiserSettings.DY_H1_Level

            ' Going 2*DX_H1_R1 left from cp lands on the supply line's x. For cold water, cp drops
            ' 10 and the leader starts only DX_H1_R1 left, on the return line.
            Dim cp_vline As gPoint = cp.Polar(PI, 2 * Me.RiserSettings.DX_H1_R1)
            If (pr.PipeFluid = PipeRunningFluid.DomesticColdWater) Then
                cp = cp.Polar(3 * PI / 2, 10)
                cp_vline = cp.Polar(PI, Me.RiserSettings.DX_H1_R1)
            End If

            Dim x_off As Double = 0
            Figures.AddRange(Riser.GetPipeRouteDataFigures(Me.Document, cp, pr, x_off))
            ' The leader ends x_off to the right of cp; x_off starts at 0 and is passed to
            ' GetPipeRouteDataFigures.
            Dim cp_hline As gPoint = cp.Polar(0, x_off)
            Figures.Add(Me.Document.CreateLine(False, PenColors.BLACK, 0, "TEXT", cp_vline, cp_hline, LineTypes.PhantomX2))

            ' A short diagonal tick from (-1, -1) to (+1, +1) around the leader's start marks
            ' where it meets the column.
            Dim cp1_vline As gPoint = cp_vline.Polar(PI, 1).Polar(3 * PI / 2, 1)
            Dim cp2_vline As gPoint = cp_vline.Polar(0, 1).Polar(PI / 2, 1)
            Figures.Add(Me.Document.CreateLine(False, PenColors.BLACK, 0, "TEXT", cp1_vline, cp2_vline, LineTypes.PhantomX2))
        Next

        Return Figures
    End Function

    ''' <summary>
    ''' CreateFigures always sets BlueVerticalLine, but RedVerticalLine may be Nothing, so only the
    ''' supply line is checked first. The cached points and box are moved so later connection
    ''' lookups use the new coordinates.
    ''' </summary>
    Public Sub TransformBy(ByVal m As Matrix) Implements IRiserSketch.TransformBy
        m.TransformRefPt(_PrimarySupplyPoint)
        m.TransformRefPt(_PrimaryReturnPoint)
        If (Me.RedVerticalLine IsNot Nothing) Then Me.RedVerticalLine.Transformby(m)
        Me.BlueVerticalLine.Transformby(m)
        _FiguresGroup.TransformBy(m, True)
        _BoundingBox.TransformBy(m)
    End Sub

End Class
End Namespace
