' Keeps wall edits consistent as a command passes through the wall tool. Property-grid edits to a
' wall's line endpoints or lengths are swapped for the fuller change sets built by
' GetMovePointChanges and GetLineChanges. An elevation edit queues the wall's openings for
' resketching. GetPropertyChanges is a shared helper that turns a construction-type or orientation
' choice into undoable changes, rotating the wall about the midpoint of its active line and
' re-placing its openings along the new direction. The three private queries find slabs and beams
' on the active floor whose outlines intersect a given polyline, using a bounding-box test before
' the exact intersection.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools.Toolbars
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports VelmeMex.Math
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.Debugging
Imports VelmeMex.Projects
Imports VelmeMex.Units
Imports VelmeMex.StringFunctions
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.TOOLS
Imports VectorDraw.Professional.BCADCommands
Imports VectorDraw.Professional.Components.VDPropertyGrid
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Interfaces
Imports VectorDraw.Professional.vdCollections
Imports VelmeMex.TSystem
Imports VelmeMex.Geometry
Imports VelmeMex.Localization.LanguageEditor
Imports VelmeMex.WindowsForms
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.WindowsForms.Toolbars
Imports VelmeMex.WindowsForms.Toolbars.Windows
Imports VelmeMex.Graphs
Imports VelmeMex.Physics
Imports VelmeMex.Geometry.Angle
Imports VelmeMex.Architectural.PropertyGrid
Imports VelmeMex.Projects.Application
Imports VelmeMex.TSystem.Keyboard
Imports VelmeMex.WindowsForms.Keyboard
Imports VelmeMex.Data.Database
Imports VelmeMex.StringFunctions.Lists

Namespace Tools
Partial Public Class WallTool
    Implements ITool, IToolWithConstructionTypesGallery


    ''' <summary>
    ''' Runs over the command's changes before they are applied. Matching changes are collected
    ''' first and only swapped out after the loop, so c.Changes is never modified while it is being
    ''' enumerated.
    ''' </summary>
    Public Sub PreFilterCommand(c As Command) Implements ITool.PrefilterCommand

        ' Maps each original property change to the derived changes that replace it.
        ' Dictionary.Add throws if the same change instance is added twice.
        Dim lFinalChanges As New Dictionary(Of UndoableChange, List(Of UndoableChange))
        For Each change As UndoableChange In c.Changes
            ' Only property-value changes on walls are rewritten; every other change passes
            ' through untouched.
            If TypeOf change.DataObject Is Wall AndAlso change.ChangeType = UndoableChange.ChangeTypes.ChangePropertyValue Then
                Dim lWall = DirectCast(change.DataObject, Wall)
                Select Case change.PropertyName.ToLowerInvariant
                    ' Any coordinate edit, or a whole FromPoint/ToPoint edit, retitles the
                    ' command. For "frompoint" and "topoint" the inner Select has no case, so only
                    ' the description changes and the original change is kept. When several
                    ' changes match, the last one's description wins.
                    Case "leftline.frompoint.x", "leftline.frompoint.y", "leftline.topoint.x", "leftline.topoint.y", "middleline.frompoint.x", "middleline.frompoint.y", "middleline.topoint.x", "middleline.topoint.y", "rightline.frompoint.x", "rightline.frompoint.y", "rightline.topoint.x", "rightline.topoint.y", "frompoint", "topoint"
                        c.Description = _Strings.LocalizedString("PointModified") & lWall.Name
                        Dim originPoint As aPoint = Nothing, destPoint As aPoint = Nothing
                        ' Each case builds the origin from the wall's current endpoint, tagged
                        ' with which line and which end it is. The destination keeps the other
                        ' coordinate, takes the new one, and has z set to 0 in the building's
                        ' length unit. Example: editing leftline.frompoint.x to 5 on a point at
                        ' (2, 3) moves it to (5, 3).
                        Select Case change.PropertyName.ToLowerInvariant
                            Case "leftline.frompoint.x"
                                originPoint = New aPoint(lWall.LeftLine.FromPoint, lWall, aPoint.PointType.WallLeftFromPoint)
                                destPoint = New aPoint(CDbl(change.NewValue), lWall.LeftLine.FromPoint.Y, 0, _Building.LengthUnit)
                                ' GetMovePointChanges produces the changes for moving that
                                ' endpoint; after the loop they replace the single coordinate
                                ' change.
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "leftline.frompoint.y"
                                originPoint = New aPoint(lWall.LeftLine.FromPoint, lWall, aPoint.PointType.WallLeftFromPoint)
                                destPoint = New aPoint(lWall.LeftLine.FromPoint.X, CDbl(change.NewValue), 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "leftline.topoint.x"
                                originPoint = New aPoint(lWall.LeftLine.ToPoint, lWall, aPoint.PointType.WallLeftToPoint)
                                destPoint = New aPoint(CDbl(change.NewValue), lWall.LeftLine.ToPoint.Y, 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "leftline.topoint.y"
                                originPoint = New aPoint(lWall.LeftLine.ToPoint, lWall, aPoint.PointType.WallLeftToPoint)
                                destPoint = New aPoint(lWall.LeftLine.ToPoint.X, CDbl(change.NewValue), 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "rightline.frompoint.x"
                                originPoint = New aPoint(lWall.RightLine.FromPoint, lWall, aPoint.PointType.WallRightFromPoint)
                                destPoint = New aPoint(CDbl(change.NewValue), lWall.RightLine.FromPoint.Y, 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "rightline.frompoint.y"
                                originPoint = New aPoint(lWall.RightLine.FromPoint, lWall, aPoint.PointType.WallRightFromPoint)
                                destPoint = New aPoint(lWall.RightLine.FromPoint.X, CDbl(change.NewValue), 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "rightline.topoint.x"
                                originPoint = New aPoint(lWall.RightLine.ToPoint, lWall, aPoint.PointType.WallRightToPoint)
                                destPoint = New aPoint(CDbl(change.NewValue), lWall.RightLine.ToPoint.Y, 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "rightline.topoint.y"
                                originPoint = New aPoint(lWall.RightLine.ToPoint, lWall, aPoint.PointType.WallRightToPoint)
                                destPoint = New aPoint(lWall.RightLine.ToPoint.X, CDbl(change.NewValue), 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "middleline.frompoint.x"
                                originPoint = New aPoint(lWall.MiddleLine.FromPoint, lWall, aPoint.PointType.WallMiddleFromPoint)
                                destPoint = New aPoint(CDbl(change.NewValue), lWall.MiddleLine.FromPoint.Y, 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "middleline.frompoint.y"
                                originPoint = New aPoint(lWall.MiddleLine.FromPoint, lWall, aPoint.PointType.WallMiddleFromPoint)
                                destPoint = New aPoint(lWall.MiddleLine.FromPoint.X, CDbl(change.NewValue), 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "middleline.topoint.x"
                                originPoint = New aPoint(lWall.MiddleLine.ToPoint, lWall, aPoint.PointType.WallMiddleToPoint)
                                destPoint = New aPoint(CDbl(change.NewValue), lWall.MiddleLine.ToPoint.Y, 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "middleline.topoint.y"
                                originPoint = New aPoint(lWall.MiddleLine.ToPoint, lWall, aPoint.PointType.WallMiddleToPoint)
                                destPoint = New aPoint(lWall.MiddleLine.ToPoint.X, CDbl(change.NewValue), 0, _Building.LengthUnit)
                                Dim ChangedValues = GetMovePointChanges(lWall, originPoint, destPoint, Nothing)
                                lFinalChanges.Add(change, ChangedValues)
                        End Select
                    ' A length edit becomes a new line of the requested length via GetExtendedN,
                    ' then becomes changes via GetLineChanges. The PointModes value tells
                    ' GetLineChanges which of the three lines was edited.
                    Case "leftline.length", "rightline.length", "middleline.length", "leftlength", "rightlength", "middlelength"
                        c.Description = _Strings.LocalizedString("LengthModified") & lWall.Name
                        Select Case change.PropertyName.ToLowerInvariant
                            Case "leftline.length", "leftlength"
                                ' NewValue must convert with CDbl; a non-numeric value throws
                                ' here.
                                Dim extendedLine = lWall.LeftLine.GetExtendedN(CDbl(change.NewValue))
                                Dim ChangedValues = GetLineChanges(lWall, Wall.PointModes.Left, extendedLine)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "rightline.length", "rightlength"
                                Dim extendedLine = lWall.RightLine.GetExtendedN(CDbl(change.NewValue))
                                Dim ChangedValues = GetLineChanges(lWall, Wall.PointModes.Right, extendedLine)
                                lFinalChanges.Add(change, ChangedValues)
                            Case "middleline.length", "middlelength"
                                Dim extendedLine = lWall.MiddleLine.GetExtendedN(CDbl(change.NewValue))
                                Dim ChangedValues = GetLineChanges(lWall, Wall.PointModes.Middle, extendedLine)
                                lFinalChanges.Add(change, ChangedValues)
                        End Select
                    ' Elevation changes are not replaced; instead the wall's openings are added to
                    ' the command's resketch list.
                    Case "elevation"
                        ' The command must be an ArchElementCommand, or the cast throws.
                        DirectCast(c, ArchElementCommand).ExtraElementsToResketch.AddRange(lWall.GetOpenings)
                End Select
            End If
        Next change
        ' Derived changes are appended at the end of c.Changes, not at the position of the change
        ' they replace, so they come after any changes that followed the original.
        For Each oneChange In lFinalChanges
            c.Changes.Remove(oneChange.Key)
            c.Changes.AddRange(oneChange.Value)
        Next oneChange

    End Sub

    '''<summary>
    ''' Derives changes for a Wall following a Property change
    '''</summary>
    Public Shared Function GetPropertyChanges(Wall As Wall, propertyName As String, NewValue As Object, lSimpleConTypes As Boolean) As List(Of UndoableChange)
        Dim lOffsetAngle As Double
        Dim lGeneratedChangesList As New List(Of UndoableChange)
        ' Property names are matched case-insensitively; any other name returns an empty list.
        Select Case propertyName.ToLowerInvariant
            ' NewValue must be a ConstructionType or the cast below throws. Each UndoableChange is
            ' given the new value followed by the current one.
            Case "wallconstructiontypes"
                lGeneratedChangesList.Add(New UndoableChange(Wall, "ConstructionType", NewValue, Wall.ConstructionType))
                ' With simple construction types, the contact type follows the type's U-max
                ' category. External-wall categories set ExteriorAir, walls to unheated space set
                ' Interior, and any other category leaves it unchanged.
                If lSimpleConTypes Then
                    Select Case DirectCast(NewValue, ConstructionType).UmaxCategory
                        Case ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max
                            lGeneratedChangesList.Add(New UndoableChange(Wall, "ContactType", Wall.WallContactType.ExteriorAir, Wall.ContactType))
                        Case ConstructionType.UMaxRestrictionsCategory.WallToUnHeatedSpace_UTU_max
                            lGeneratedChangesList.Add(New UndoableChange(Wall, "ContactType", Wall.WallContactType.Interior, Wall.ContactType))
                    End Select
                End If
            Case "orientation"
                ' The orientation arrives as a step count, and each step is 22.5 degrees, so step
                ' 4 gives 90 degrees.
                Dim lNewOrientationStep As Orientations = CType(CInt(NewValue), Orientations)
                Dim lNewAngleDegrees As Double = (lNewOrientationStep * 22.5)
                Dim lCenterPoint As Point = Nothing
                Dim lNewLength As Double = 0
                ' Rotation keeps the midpoint and length of the line selected by PointsMode, so
                ' the wall turns in place about that line's centre.
                Select Case Wall.PointsMode
                    Case Wall.PointModes.Left
                        lCenterPoint = Wall.LeftLine.MidPoint
                        lNewLength = Wall.LeftLine.Length
                    Case Wall.PointModes.Right
                        lCenterPoint = Wall.RightLine.MidPoint
                        lNewLength = Wall.RightLine.Length
                    Case Wall.PointModes.Middle
                        lCenterPoint = Wall.MiddleLine.MidPoint
                        lNewLength = Wall.MiddleLine.Length
                End Select
                ' Converts the step angle to a drawing angle using the building's north angle.
                ' Example: north at 90 and step 4 give (90 - 90) - 90 = -90 degrees, so ToPoint
                ' lies half a length below the centre and FromPoint half a length above.
                lOffsetAngle = (Wall.Building.NorthAngleDegrees - 90) - lNewAngleDegrees
                Dim lNewToPoint = lCenterPoint.Polar(DToR(lOffsetAngle), lNewLength / 2)
                ' FromPoint is the same distance in the opposite direction, pi radians further
                ' round.
                Dim lNewFromPoint = lCenterPoint.Polar(DToR(lOffsetAngle) + System.Math.PI, lNewLength / 2)

                ' Only changes are produced; the wall itself is not modified here, so
                ' Wall.FromPoint below still holds the pre-rotation position.
                lGeneratedChangesList.Add(New UndoableChange(Wall, "FromPoint", lNewFromPoint, Wall.FromPoint))
                lGeneratedChangesList.Add(New UndoableChange(Wall, "ToPoint", lNewToPoint, Wall.ToPoint))

                ' This is the direction of the rotated wall, from the new FromPoint to the new
                ' ToPoint, and every opening is laid out along it.
                Dim lOriginalAngle = lNewFromPoint.GetAngle(lNewToPoint)

                ' Each opening keeps its straight-line distance from the wall's current FromPoint
                ' and is re-placed at that distance along the new direction. Distance2D carries no
                ' sign, so the distance is always laid out forward.
                For Each lOpening As Opening In Wall.GetOpenings
                    Dim lNewOpeningLength As Double = 0
                    Dim lNewOpeningStartPoint As Point = Nothing
                    Dim lNewOpeningEndPoint As Point = Nothing

                    Select Case Wall.PointsMode
                        Case Wall.PointModes.Left
                            lNewOpeningLength = Wall.FromPoint.Distance2D(lOpening.FromPoint)
                            lNewOpeningStartPoint = lNewFromPoint.Polar(lOriginalAngle, lNewOpeningLength)

                        Case Wall.PointModes.Right
                            ' In right mode the distance is taken to the opening's
                            ' RightLine.ToPoint. The start point is then shifted a full wall
                            ' thickness at 90 degrees to the new direction.
                            lNewOpeningLength = Wall.FromPoint.Distance2D(lOpening.RightLine.ToPoint)
                            Dim lNewCenterPoint As Point = lNewFromPoint.Polar(lOriginalAngle, lNewOpeningLength)
                            lNewOpeningStartPoint = lNewCenterPoint.Polar(lOriginalAngle + System.Math.PI / 2, Wall.Thickness)

                        Case Wall.PointModes.Middle
                            ' Middle mode measures to the opening's MiddleLine.FromPoint and
                            ' shifts half a thickness sideways.
                            lNewOpeningLength = Wall.FromPoint.Distance2D(lOpening.MiddleLine.FromPoint)
                            Dim lNewCenterPoint As Point = lNewFromPoint.Polar(lOriginalAngle, lNewOpeningLength)
                            lNewOpeningStartPoint = lNewCenterPoint.Polar(lOriginalAngle + System.Math.PI / 2, Wall.Thickness / 2)
                    End Select


                    ' The end point is one opening width further along the wall direction from the
                    ' start.
                    lNewOpeningEndPoint = lNewOpeningStartPoint.Polar(lOriginalAngle, lOpening.Width)


                    lNewOpeningEndPoint.DebugDraw(Color.Aquamarine, Point.MarkTypes.Circle, 0.1)
                    ' Each opening gets new/old FromPoint and ToPoint changes like the wall's,
                    ' recording its old points alongside the new ones.
                    lGeneratedChangesList.Add(New UndoableChange(lOpening, "FromPoint", lNewOpeningStartPoint, lOpening.FromPoint))
                    lGeneratedChangesList.Add(New UndoableChange(lOpening, "ToPoint", lNewOpeningEndPoint, lOpening.ToPoint))
                Next
        End Select
        Return lGeneratedChangesList
    End Function

    ''' <summary>
    ''' Collects slabs on the active floor whose outer polyline intersects b and whose elevation is
    ''' below 1.5. A bounding-box overlap test filters slabs before the exact intersection is
    ''' computed. A slab at exactly 1.5 is returned by neither this nor GetSlabsAbove.
    ''' </summary>
    Private Function GetSlabsBelow(b As Geometry.Polyline) As List(Of Slab)
        Dim lInteractionSlabs As New List(Of Slab)
        Dim lBox As New Box(b)
        For Each s As Slab In _Building.GetSlabs(_Building.ActiveFloor)
            If s.BoundingBox.Overlaps(lBox) AndAlso s.Elevation < 1.5 Then
                Dim lInteractionPolyline = s.OuterPolyline.GetIntersection(b)
                ' A Nothing result means no intersection; the intersection polyline itself is used
                ' only for this test.
                If lInteractionPolyline IsNot Nothing Then
                    lInteractionSlabs.Add(s)
                End If
            End If
        Next s

        Return lInteractionSlabs
    End Function
    Private Function GetSlabsAbove(b As Geometry.Polyline) As List(Of Slab)
        Dim lInteractionSlabs As New List(Of Slab)
        Dim lBox As New Box(b)
        For Each s As Slab In _Building.GetSlabs(_Building.ActiveFloor)
            ' Same search as GetSlabsBelow, but only slabs with elevation strictly above 1.5 are
            ' kept.
            If s.BoundingBox.Overlaps(lBox) AndAlso s.Elevation > 1.5 Then
                Dim lInteractionPolyline = s.OuterPolyline.GetIntersection(b)
                If lInteractionPolyline IsNot Nothing Then
                    lInteractionSlabs.Add(s)
                End If
            End If
        Next s

        Return lInteractionSlabs
    End Function

    ''' <summary>
    ''' Beams on the active floor are matched by their Bottom polyline with no elevation filter, so
    ''' every intersecting beam is returned.
    ''' </summary>
    Private Function GetBeamsAbove(b As Geometry.Polyline) As List(Of Beam)
        Dim lInteractionBeams As New List(Of Beam)
        Dim lBox As New Box(b)
        For Each s As Beam In _Building.GetBeams(_Building.ActiveFloor)
            If s.BoundingBox.Overlaps(lBox) Then
                Dim lInteractionPolyline = s.Bottom.GetIntersection(b)
                If lInteractionPolyline IsNot Nothing Then
                    lInteractionBeams.Add(s)
                End If
            End If
        Next s

        Return lInteractionBeams
    End Function

End Class
End Namespace
