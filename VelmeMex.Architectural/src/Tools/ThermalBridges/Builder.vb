' Builds a ThermalBridge, which pairs an exterior line with an interior line on a wall or column,
' from picked points and a BuildSettings. BuildBridge stores the points and settings in fields,
' and every private method reads them, so it must run before any of the others. Vertical bridges
' take one point and run from a bottom to a top elevation. Horizontal bridges either use the
' snapped face of one point (auto length) or the segment between two points. The interior line
' comes from the wall's InteriorLine or the column's opposite side, and any case that cannot be
' built returns Nothing instead of throwing.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry

Namespace Tools.ThermalBridges
''' <summary>
''' Plain settings for one bridge. The elevation fields are offsets from the element's floor unless
''' AutoHeight or a Bottom/Top HorizontalElevation replaces them with the element's absolute bottom
''' or top.
''' </summary>
Public Class BuildSettings
    Public Code As String
    Public Psi As Decimal
    Public Description As String
    Public Orientation As ThermalBridges.Orientation
    Public HorizontalElevation As ThermalBridges.HorizontalElevation
    Public HorizontalElevationValue As Double
    Public AutoLength As Boolean
    Public AutoHeight As Boolean
    Public VerticalElevationBottom As Double
    Public VerticalElevationTop As Double
End Class
''' <summary>
''' Points and settings are instance fields overwritten by each BuildBridge call, so overlapping
''' calls on one Builder would read each other's input.
''' </summary>
Class Builder
    Private building As Building
    Private settings As BuildSettings
    Private points As Point()
    Private extraTools As IEditingTools

    Public Sub New(building As Building, extraTools As IEditingTools)
        Me.building = building
        Me.extraTools = extraTools
    End Sub

    ''' <summary>
    ''' Returns Nothing when the point count, element type or geometry does not fit the chosen
    ''' orientation.
    ''' </summary>
    Public Function BuildBridge(points As Point(), settings As BuildSettings) As ThermalBridge
        Me.settings = settings
        Me.points = points

        Dim res = GetNewThermalBridge()

        Return res
    End Function

    Private Function GetNewThermalBridge() As ThermalBridge
        If settings.Orientation = Orientation.Vertical Then
            Return GetNewVerticalThermalBridge()
        Else
            Return GetNewHorizontalThermalBridge()
        End If
    End Function

    Private Function GetNewVerticalThermalBridge() As ThermalBridge
        ' A vertical bridge needs exactly one point. Any other count gives Nothing.
        If points.Length <> 1 Then Return Nothing
        Dim pt = points.Single
        If pt.Element Is Nothing Then Return Nothing

        Dim exteriorLine = GetVerticalThermalBridgeExteriorLine()
        If exteriorLine Is Nothing Then Return Nothing

        Dim interiorLine = GetVerticalThermalBridgeInteriorLine(exteriorLine)
        If interiorLine Is Nothing Then Return Nothing

        Dim th As New ThermalBridge(settings.Code, settings.Description, settings.Psi, String.Empty, interiorLine, exteriorLine, pt.Element)
        Return th
    End Function

    ''' <summary>
    ''' Offsets are added to the floor elevation. For example, a floor at 3.0 with bottom 0 and top
    ''' 2.7 gives a line from Z 3.0 to 5.7. AutoHeight overrides this only for walls and columns;
    ''' any other element keeps the offset values.
    ''' </summary>
    Private Function GetVerticalThermalBridgeExteriorLine() As Geometry.Line
        Dim pt = points.Single
        If pt.Element Is Nothing Then Return Nothing

        Dim bottomElevation = settings.VerticalElevationBottom + pt.Element.Floor.Elevation
        Dim topElevation = settings.VerticalElevationTop + pt.Element.Floor.Elevation

        If settings.AutoHeight Then
            If TypeOf pt.Element Is Wall Then
                Dim wallElement = TryCast(pt.Element, Wall)

                bottomElevation = wallElement.AbsoluteBottom
                topElevation = wallElement.AbsoluteTop
            ElseIf TypeOf pt.Element Is Column Then

                Dim col = TryCast(pt.Element, Column)

                bottomElevation = col.AbsoluteBottom
                topElevation = col.AbsoluteTop
            End If
        End If

        Dim exteriorLine As New Geometry.Line(pt.WithZ(bottomElevation), pt.WithZ(topElevation), "")
        Return exteriorLine
    End Function

    ''' <summary>
    ''' The wall case projects onto the wall's InteriorLine, and the column case projects onto the
    ''' face opposite the snapped one. Any other element type leaves the line as Nothing.
    ''' </summary>
    Private Function GetVerticalThermalBridgeInteriorLine(exteriorLine As Line) As Geometry.Line
        Dim pt = points.Single
        If pt.Element Is Nothing Then Return Nothing

        Dim interiorLine As Geometry.Line = Nothing

        If TypeOf pt.Element Is Wall Then
            Dim wallElement = TryCast(pt.Element, Wall)
            interiorLine = exteriorLine.ProjectOn(wallElement.InteriorLine)
        End If

        If TypeOf pt.Element Is Column Then
            Dim columnElement = TryCast(pt.Element, Column)
            Dim opposite = columnElement.GetOtherSide(pt.SnapLine)
            If opposite Is Nothing Then Return Nothing

            interiorLine = exteriorLine.ProjectOn(opposite)
        End If
        If interiorLine Is Nothing Then Return Nothing

        ' Copies the exterior Z values so both lines span the same height, whatever Z the
        ' projection produced.
        interiorLine.FromPoint.Z = exteriorLine.FromPoint.Z
        interiorLine.ToPoint.Z = exteriorLine.ToPoint.Z

        Return interiorLine
    End Function

    ''' <summary>
    ''' Auto length needs exactly one point, and manual length needs exactly two. Any other count
    ''' yields Nothing.
    ''' </summary>
    Private Function GetNewHorizontalThermalBridge() As ThermalBridge
        If settings.AutoLength Then
            Return GetNewHorizontalThermalBridgeAutoLength()
        Else
            If points.Count = 2 Then
                Return GetNewHorizontalThermalBridgeNoAutoLength()
            Else
                Return Nothing
            End If
        End If
    End Function

    Private Function GetNewHorizontalThermalBridgeAutoLength() As ThermalBridge
        If points.Length <> 1 Then Return Nothing
        Dim pt = points.Single
        If pt.Element Is Nothing Then Return Nothing

        ' The whole snapped face becomes the exterior line, so the bridge length follows the
        ' element face instead of the picked positions.
        Dim exteriorLine = pt.SnapLine
        Dim elevation = GetHorizontalElevation(pt.Element)

        If TypeOf pt.Element Is Wall Then
            Dim wallElement = TryCast(pt.Element, Wall)
            exteriorLine.SetZ(elevation)
            ' The interior line is reversed relative to the wall's own interior line and placed at
            ' the same elevation as the exterior line.
            Dim interiorLine = wallElement.InteriorLine.WithZ(elevation).GetInverted()
            Dim th As New ThermalBridge(settings.Code, settings.Description, settings.Psi, String.Empty, interiorLine, exteriorLine, pt.Element)
            Return th
        ElseIf TypeOf pt.Element Is Column Then
            Dim columnElement = TryCast(pt.Element, Column)
            exteriorLine.SetZ(elevation)
            ' The null-conditional keeps a missing opposite face from throwing; it returns Nothing
            ' through the check below.
            Dim interiorLine = columnElement.GetOtherSide(pt.SnapLine)?.GetInverted()
            If interiorLine Is Nothing Then Return Nothing

            interiorLine.SetZ(elevation)

            Dim th As New ThermalBridge(settings.Code, settings.Description, settings.Psi, String.Empty, interiorLine, exteriorLine, pt.Element)
            Return th
        Else
            Return Nothing
        End If
    End Function

    Private Function GetNewHorizontalThermalBridgeNoAutoLength() As ThermalBridge
        ' Only the last point decides the element, its elevation and the interior side. The first
        ' point only supplies the start of the exterior segment.
        Dim pt = points.Last
        If pt.Element Is Nothing Then Return Nothing

        Dim elevation = GetHorizontalElevation(pt.Element)
        Dim exteriorLine As New Geometry.Line(points.First, points.Last, "")

        Dim th As ThermalBridge = Nothing

        If TypeOf pt.Element Is Wall Then
            Dim wallElement = TryCast(pt.Element, Wall)
            exteriorLine.SetZ(elevation)
            Dim interiorLine = exteriorLine.ProjectOn(wallElement.InteriorLine).WithZ(elevation)
            th = New ThermalBridge(settings.Code, settings.Description, settings.Psi, String.Empty, interiorLine, exteriorLine, pt.Element)
        End If
        If TypeOf pt.Element Is Column Then
            Dim columnElement = TryCast(pt.Element, Column)
            exteriorLine.SetZ(elevation)
            Dim Opposite = columnElement.GetOtherSide(pt.SnapLine)
            If Opposite Is Nothing Then Return Nothing
            Dim interiorLine = exteriorLine.ProjectOn(Opposite).WithZ(elevation)
            th = New ThermalBridge(settings.Code, settings.Description, settings.Psi, String.Empty, interiorLine, exteriorLine, pt.Element)
        End If

        ' Drops a two-point bridge whose segment touches none of the picked elements' boundaries.
        If Not IsValid(th) Then Return Nothing

        Return th
    End Function

    Private Function IsValid(horizontalThermalBridge As ThermalBridge) As Boolean
        ' If both points lie on the same element, the bridge is accepted as is. If they lie on
        ' different elements, it is accepted when its line overlaps the boundary of at least one
        ' of them.
        Dim elements = {points.First.Element, points.Last.Element}.Distinct.ToList

        If elements.Count = 1 Then
            Return True
        Else
            Dim lines = elements.Select(Function(e) GetPartOn(horizontalThermalBridge, e)).Where(Function(p) p IsNot Nothing)

            Return lines.Count > 0
        End If

    End Function

    ''' <summary>
    ''' For a wall, this returns the overlap between the bridge line and the wall's exterior line.
    ''' For a column, it returns the first segment of the bottom outline that overlaps the bridge
    ''' line. Both use a tolerance of 0.0001, and other element types give Nothing.
    ''' </summary>
    Private Function GetPartOn(thermalBridge As ThermalBridge, element As Element) As Line
        If TypeOf element Is Wall Then
            Return thermalBridge.ToLine.LineIntersection(CType(element, Wall).ExteriorLine, 0.0001)
        ElseIf TypeOf element Is Column Then
            Return CType(element, Column).Bottom.LineSegments.Select(Function(seg) seg.LineIntersection(thermalBridge.ToLine, 0.0001)).Where(Function(l) l IsNot Nothing).FirstOrDefault
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Bottom and Top use the element's absolute elevations, but only for walls and columns. Every
    ''' other mode or element type falls through to an offset from the floor.
    ''' </summary>
    Private Function GetHorizontalElevation(element As Element) As Double
        If settings.HorizontalElevation = HorizontalElevation.Bottom Then
            If TypeOf element Is Wall Then
                Return CType(element, Wall).AbsoluteBottom
            End If
            If TypeOf element Is Column Then
                Return CType(element, Column).AbsoluteBottom
            End If
        End If

        If settings.HorizontalElevation = HorizontalElevation.Top Then
            If TypeOf element Is Wall Then
                Return CType(element, Wall).AbsoluteTop
            End If
            If TypeOf element Is Column Then
                Return CType(element, Column).AbsoluteTop
            End If
        End If

        ' For example, a value of 0.5 on a floor at elevation 3.0 gives 3.5.
        Return settings.HorizontalElevationValue + element.Floor.Elevation
    End Function
End Class
End Namespace
