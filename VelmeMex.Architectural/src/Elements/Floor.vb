' Represents one level of a building and its per-level settings, each held in a typed property
' wrapper, with most element lookups done through the owning Building. Building must therefore be
' set before those members are used. SetSelected is the entry point that changes Selection: it
' recomputes SelectionBox and the two move flags, then raises SelectionChanged. Overlaps between
' walls that are neither the same wall nor connected are cached in _Overlaps, and a changed wall
' is refreshed by removing its entries and then testing it again. Shared helpers pick the ground,
' top and bottom levels from a list of floors by elevation.
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Math.Util
Imports VelmeMex.Applications
Imports VelmeMex.StringFunctions

Namespace Elements

    ''' <summary>
    ''' Floors are compared by guid through the = and &lt;&gt; operators below. Equals is not
    ''' overridden here, so list lookups such as Contains match floors by reference.
    ''' </summary>
    Public Class Floor
        Implements ISerializable, IHasResources, INeedsInitialization

        ''' <summary>
        ''' Every new instance gets a fresh guid, and the equality operators compare it. A
        ''' deserializer that restores identity has to assign it through the guid property.
        ''' </summary>
        Protected _guid As System.Guid = System.Guid.NewGuid()
        Protected _Name As New TString("", True, "", "", "Cat_General", SchemaInfo.PropType.[String], "")
        Protected _Elevation As New TDoubleU(0, 801, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.1, "", "", True, "Cat_General", SchemaInfo.PropType.[Double], False, "")
        Protected _Height As New TDoubleU(3, 801, "", "N3", 1, 20, 0.1, "", "", True, "Cat_General", SchemaInfo.PropType.[Double], False, "")
        Protected _NetHeight As New TDoubleU(2.8, 801, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.05, "", "", True, "Cat_General", SchemaInfo.PropType.[Double], False, "")
        Protected _DrawingNo As New TString("", True, "", "", "", SchemaInfo.PropType.[String], "")
        Protected _GridVisible As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.[Boolean], "YesNo", "")
        Protected _ShowFloorBelow As New TBoolean(False, True, "", "", "", SchemaInfo.PropType.[Boolean], "YesNo", "")
        Protected _ShowFloorAbove As New TBoolean(False, True, "", "", "", SchemaInfo.PropType.[Boolean], "YesNo", "")
        Protected _TextHeight As New TDoubleU(0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "TextHeight_In_MM", "", True, "", SchemaInfo.PropType.[Double], False, "")
        ''' <summary>
        ''' Stays Nothing when the parameterless constructor is used; only the named constructor
        ''' builds it.
        ''' </summary>
        Protected _NorthAngle As NorthAngle
        ''' <summary>
        ''' Holds the owning building as an object reference rather than a direct field; the
        ''' Building property reads and writes its Obj.
        ''' </summary>
        Protected _Building As New ObjectReference
        Protected _VisibleIn3D As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.[Boolean], "YesNo", "")
        Protected _NorthAngleVisible As New TBoolean(True, True, "", "", "Cat_General", SchemaInfo.PropType.[Boolean], "YesNo", "")
        Protected _LegendVisible As New TBoolean(False, True, "", "", "Cat_General", SchemaInfo.PropType.[Boolean], "YesNo", "")
        Protected _StampVisible As New TBoolean(False, True, "", "", "Cat_General", SchemaInfo.PropType.[Boolean], "YesNo", "")
        Protected _Legend As New FloorLegend()
        Protected _Stamp As New FloorStamp()
        Protected _ViewCenter As New Point(4, 4, 0, -1, -1)
        Protected _ViewSize As New TDoubleU(10, 801, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.[Double], False, "")
        Protected _ElementGroupOpacities As New TDictionary(Of String, Integer)
        Protected _PrintSettings As New VelmeMex.Drawings.Printing.Settings()
        ''' <summary>
        ''' Mutated in place by SetSelected and passed as-is to SelectionChanged handlers, so a
        ''' handler that keeps the list sees later changes.
        ''' </summary>
        Property Selection As New List(Of Element)
        Protected _SelectionCanBeMoved As Boolean
        Protected _SelectionContainsOnlySameWallOpenings As Boolean
        Protected _selBox = Nothing
        ''' <summary>
        ''' Cache of wall overlap results for this floor; each entry names its two walls and the
        ''' overlap polyline.
        ''' </summary>
        Protected _Overlaps As New List(Of Overlap)
        Protected _ModificationHistory As New VelmeMex.Drawings.ModificationHistory()
        Protected _FloorPlanDescriptionSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.ReadOnlyString, False, "")
        Protected _FloorPlanTypeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.ReadOnlyString, False, "")

        Sub New()
        End Sub
        ''' <summary>
        ''' Building is assigned first because the view centre, north angle, legend and stamp points
        ''' below read Me.Building.LengthUnit. The constants 9, 8, 4 and 0.3 are converted from unit
        ''' 801 into the unit that bBuilding.Units.Unit(800) returns. The north angle, legend and
        ''' stamp all start at the same point.
        ''' </summary>
        Sub New(name As String, elevation As Double, bBuilding As Building)
            _Name.Value = name
            _Elevation.Value = elevation
            Me.Building = bBuilding

            Dim uMeter As Integer = bBuilding.Units.Unit(800)
            Dim xOffset As Double = Units.UnitConverter.Convert(9, 801, uMeter)
            Dim yOffset As Double = Units.UnitConverter.Convert(8, 801, uMeter)
            Dim ViewCenterOffset As Double = Units.UnitConverter.Convert(4, 801, uMeter)
            _ViewCenter = New Point(ViewCenterOffset, ViewCenterOffset, 0, Me.Building.LengthUnit, -1)
            Dim NorthAngleLength As Double = Units.UnitConverter.Convert(0.3, 801, uMeter)
            _NorthAngle = New NorthAngle(New Point(xOffset, yOffset, 0, Me.Building.LengthUnit, -1), NorthAngleLength, Me)
            _ModificationHistory.Created = Date.Now
            _Legend = New FloorLegend(New Point(xOffset, yOffset, 0, Me.Building.LengthUnit, -1), 1, Me)
            _Stamp = New FloorStamp(New Point(xOffset, yOffset, 0, Me.Building.LengthUnit, -1), 1, Me)
        End Sub

        ''' <summary>
        ''' Redraw passes on the lRedraw argument of SetSelected, so handlers can skip repainting
        ''' for batched changes.
        ''' </summary>
        Public Event SelectionChanged(Selected As List(Of Element), Redraw As Boolean)
        ''' <summary>
        ''' Result is passed ByRef so that any handler can veto deletion of the level and give a
        ''' reason; CanDelete reads it back after all handlers have run.
        ''' </summary>
        Public Event CanDeleteLevel(sender As Floor, ByRef result As CanDeleteLevelResult)

        ''' <summary>
        ''' Builds a fresh node on each read, with the name as text and elevation and height as
        ''' children. It also adds an empty "Snap points" child.
        ''' </summary>
        ReadOnly Property ToTreeNode As System.Windows.Forms.TreeNode
            Get
                Dim nd As New System.Windows.Forms.TreeNode(Name)
                nd.Nodes.Add(New System.Windows.Forms.TreeNode(_Elevation.TreeNodeLabel("Elevation")))
                nd.Nodes.Add(New System.Windows.Forms.TreeNode(_Height.TreeNodeLabel("Height")))

                'Snap Points
                Dim ndSnapPoints As System.Windows.Forms.TreeNode = nd.Nodes.Add("Snap points")

                Return nd
            End Get
        End Property
        ''' <summary>
        ''' Refreshes the cached overlaps of every wall in the list by dropping its old entries and
        ''' recomputing them. Elements that are not walls are ignored.
        ''' </summary>
        Private Sub UpdateOverlaps(list As List(Of Element))
            For Each el In list
                If TypeOf el Is Wall Then
                    Dim w As Wall = el
                    RemoveOverlaps(w)
                    AddOverlaps(w)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Collects the matching entries first through GetOverlaps and then removes them, so
        ''' _Overlaps is not changed while it is being enumerated.
        ''' </summary>
        Public Sub RemoveOverlaps(w As Wall)
            For Each Ov In GetOverlaps(w)
                _Overlaps.Remove(Ov)
            Next
        End Sub
        ''' <summary>
        ''' Tests w against every wall of this floor, skipping itself and walls it is connected
        ''' with. An entry is stored as (w, wall2) only when Wall.Overlaps returns a polyline. No
        ''' duplicate check is made here, so call RemoveOverlaps(w) first, as UpdateOverlaps does.
        ''' </summary>
        Public Sub AddOverlaps(w As Wall)
            For Each wall2 In Building.GetWalls(Me)
                If NeedToCheckWallsForOverlap(w, wall2) Then
                    Dim overlapPL As Geometry.Polyline = w.Overlaps(wall2)
                    If Not overlapPL Is Nothing Then
                        Dim newOverLap As New Overlap(w, wall2, overlapPL)
                        _Overlaps.Add(newOverLap)
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Returns a new list of every cached overlap in which w is either the first or the second
        ''' wall.
        ''' </summary>
        Public Function GetOverlaps(w As Wall) As List(Of Overlap)
            'New List
            Dim newOverlaps As New List(Of Overlap)
            For Each ov In _Overlaps
                If ov.Wall1 = w OrElse ov.Wall2 = w Then
                    newOverlaps.Add(ov)
                End If
            Next
            Return newOverlaps
        End Function
        ''' <summary>
        ''' Same as the single-wall overload, but an overlap matches when either of its walls is
        ''' contained in the given list.
        ''' </summary>
        Public Function GetOverlaps(Elements As List(Of Wall)) As List(Of Overlap)
            'New List
            Dim newOverlaps As New List(Of Overlap)
            For Each ov In _Overlaps
                If (Elements.Contains(ov.Wall1)) OrElse (Elements.Contains(ov.Wall2)) Then
                    newOverlaps.Add(ov)
                End If
            Next
            Return newOverlaps
        End Function

        ''' <summary>
        ''' Builds the overlap list from scratch by testing every ordered pair of the floor's walls.
        ''' Overlap.ListContains is checked before the geometry test, so a pair already recorded is
        ''' not added again. Building must be set.
        ''' </summary>
        Private Function InitializeOverlaps() As List(Of Overlap)
            'New List
            Dim newOverlaps As New List(Of Overlap)
            Dim walls As List(Of Wall) = Building.GetWalls(Me)

            For Each el In walls
                For Each el2 In walls
                    If NeedToCheckWallsForOverlap(el, el2) Then
                        If Not Overlap.ListContains(newOverlaps, el, el2) Then
                            Dim OverlapPL As Geometry.Polyline = el.Overlaps(el2)
                            If Not OverlapPL Is Nothing Then
                                newOverlaps.Add(New Overlap(el, el2, OverlapPL))
                            End If
                        End If
                    End If
                Next
            Next
            Return newOverlaps
        End Function
        ''' <summary>
        ''' Pairs made of the same wall, or of walls that report being connected, are never tested
        ''' for overlap, since joined walls share geometry at their junction.
        ''' </summary>
        Private Function NeedToCheckWallsForOverlap(w1 As Wall, w2 As Wall) As Boolean
            If w1 = w2 Then
                Return False
            End If
            If w1.ConnectedWith(w2) Then
                Return False
            End If
            Return True
        End Function
        Property NorthAngleVisible As Boolean
            Get
                Return _NorthAngleVisible.Value
            End Get
            Set(value As Boolean)
                _NorthAngleVisible.Value = value
            End Set
        End Property
        Property LegendVisible As Boolean
            Get
                Return _LegendVisible.Value
            End Get
            Set(value As Boolean)
                _LegendVisible.Value = value
            End Set
        End Property
        Property StampVisible As Boolean
            Get
                Return _StampVisible.Value
            End Get
            Set(value As Boolean)
                _StampVisible.Value = value
            End Set
        End Property

        Public Property SelectionBox As Geometry.Polyline
            Set(value As Geometry.Polyline)
                _selBox = value
            End Set
            Get
                Return _selBox
            End Get
        End Property
        Public ReadOnly Property SelectionCanBeMoved As Boolean
            Get
                Return _SelectionCanBeMoved
            End Get
        End Property
        Public ReadOnly Property SelectionContainsOnlySameWallOpenings As Boolean
            Get
                Return _SelectionContainsOnlySameWallOpenings
            End Get
        End Property
        Public Property guid As System.Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As System.Guid)
                _guid = value
            End Set
        End Property
        Property Name As String
            Get
                Return _Name.Value
            End Get
            Set(value As String)
                _Name.Value = value
            End Set
        End Property
        Property ViewCenter As Point
            Get
                Return _ViewCenter
            End Get
            Set(value As Point)
                _ViewCenter = New Point(value)
            End Set
        End Property
        Property ViewSize As Double
            Get
                Return _ViewSize.Value
            End Get
            Set(value As Double)
                _ViewSize.Value = value
            End Set
        End Property
        Property Elevation As Double
            Get
                Return _Elevation.Value
            End Get
            Set(value As Double)
                _Elevation.Value = value
            End Set
        End Property
        Property Building As Building
            Get
                Return _Building.Obj
            End Get
            Set(value As Building)
                _Building.Obj = value
            End Set
        End Property
        ReadOnly Property HeightSpan As VelmeMex.Geometry.HeightSpan
            Get
                ' Absolute vertical extent of the floor; for example, elevation 3 and height 2.8
                ' give a span from 3 to 5.8.
                Return New VelmeMex.Geometry.HeightSpan(Elevation, Elevation + Height, True)
            End Get
        End Property
        ReadOnly Property HeightSpanRelative As VelmeMex.Geometry.HeightSpan
            Get
                ' The same extent measured from the floor's own base, from 0 to Height.
                Return New VelmeMex.Geometry.HeightSpan(0, Height, True)
            End Get
        End Property
        Property Height As Double
            Get
                Return _Height.Value
            End Get
            Set(value As Double)
                _Height.Value = value
            End Set
        End Property
        Property NetHeight As Double
            Get
                Return _NetHeight.Value
            End Get
            Set(value As Double)
                _NetHeight.Value = value
            End Set
        End Property

        Property DrawingNo As String
            Get
                Return _DrawingNo.ToString()
            End Get
            Set(value As String)
                _DrawingNo.Value = value
            End Set
        End Property
        Property TextHeight As Double
            Get
                Return _TextHeight.Value
            End Get
            Set(value As Double)
                _TextHeight.Value = value
            End Set
        End Property

        Property NorthAngle As NorthAngle
            Get
                Return _NorthAngle
            End Get
            Set(value As NorthAngle)
                _NorthAngle = value
            End Set
        End Property
        Property GridVisible As Boolean
            Get
                Return _GridVisible.Value
            End Get
            Set(value As Boolean)
                _GridVisible.Value = value
            End Set
        End Property
        ''' <summary>
        ''' FloorBelow and FloorAbove ask Building each time, so these flags follow changes to the
        ''' building's level list.
        ''' </summary>
        ReadOnly Property HasFloorBelow As Boolean
            Get
                Return Not FloorBelow Is Nothing
            End Get
        End Property
        ReadOnly Property HasFloorAbove As Boolean
            Get
                Return Not FloorAbove Is Nothing
            End Get
        End Property
        Property ShowFloorAbove As Boolean
            Get
                Return _ShowFloorAbove.Value
            End Get
            Set(value As Boolean)
                _ShowFloorAbove.Value = value
            End Set
        End Property
        Property ShowFloorBelow As Boolean
            Get
                Return _ShowFloorBelow.Value
            End Get
            Set(value As Boolean)
                _ShowFloorBelow.Value = value
            End Set
        End Property

        Public Property PrintSettings As VelmeMex.Drawings.Printing.Settings
            Get
                Return _PrintSettings
            End Get
            Set(value As VelmeMex.Drawings.Printing.Settings)
                _PrintSettings = value
            End Set
        End Property
        Public ReadOnly Property ModificationHistory As VelmeMex.Drawings.ModificationHistory
            Get
                Return _ModificationHistory
            End Get
        End Property
        ''' <summary>
        ''' Returns True as soon as any given element is already selected. An empty list returns
        ''' False, and a one-element list is answered by a single Contains call.
        ''' </summary>
        Function SelectionContainsOneOrMore(Elements As List(Of Element)) As Boolean
            If Elements.Count = 1 Then
                Return Selection.Contains(Elements(0))
            End If
            For Each el In Elements
                If Selection.Contains(el) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Keeps only flats that have at least one room whose Floor is this very instance, compared
        ''' by reference. The result is materialised with ToList.
        ''' </summary>
        Function GetFlatsWithRooms() As IEnumerable(Of Flat)
            Return (From f As Flat In Building.Flats
                    Where (f.GetRooms.Any(Function(r) r.Floor Is Me))).ToList()
        End Function
        ''' <summary>
        ''' Matches the opening type by reference with Is, so an equal but separate OpeningType
        ''' instance is not found.
        ''' </summary>
        Function GetElementsWithOpeningType(o As OpeningType) As List(Of Element)

            Dim foundElements As New List(Of Element)
            For Each el In Building.GetFloorElements(Me)
                If TypeOf el Is Opening Then
                    If CType(el, Opening).OpeningType Is o Then
                        foundElements.Add(el)
                    End If
                End If
            Next

            Return foundElements
        End Function
        ''' <summary>
        ''' Only walls, slabs, roofs, beams and columns carry a construction type here. Each is
        ''' matched by reference, and every other element type is skipped.
        ''' </summary>
        Function GetElementsWithConType(c As ConstructionType) As List(Of Element)

            Dim foundElements As New List(Of Element)
            For Each el In Building.GetFloorElements(Me)
                If TypeOf el Is Wall Then
                    If CType(el, Wall).ConstructionType Is c Then
                        foundElements.Add(el)
                    End If
                ElseIf TypeOf el Is Slab Then
                    If CType(el, Slab).ConstructionType Is c Then
                        foundElements.Add(el)
                    End If
                ElseIf TypeOf el Is Roof Then
                    If CType(el, Roof).ConstructionType Is c Then
                        foundElements.Add(el)
                    End If
                ElseIf TypeOf el Is Beam Then
                    If CType(el, Beam).ConstructionType Is c Then
                        foundElements.Add(el)
                    End If
                ElseIf TypeOf el Is Column Then
                    If CType(el, Column).ConstructionType Is c Then
                        foundElements.Add(el)
                    End If
                End If
            Next

            Return foundElements
        End Function

        Function IsPointInsideZ(p As Point) As Boolean
            Return IsZInsideFloor(p.Z)
        End Function

        ''' <summary>
        ''' The range is half-open and both sides are rounded to 5 decimals. With elevation 0 and
        ''' height 3, z = 3 belongs to the floor above, z = 2.999999 rounds to 3 and is also
        ''' outside, and z = -0.000001 rounds to 0 and is inside.
        ''' </summary>
        Function IsZInsideFloor(z As Double) As Boolean
            If System.Math.Round(z, 5) >= System.Math.Round(Elevation, 5) AndAlso System.Math.Round(z, 5) < System.Math.Round(Elevation + Height, 5) Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' The result starts as deletable with an empty reason; with no CanDeleteLevel handlers
        ''' attached it is returned unchanged.
        ''' </summary>
        Function CanDelete() As CanDeleteLevelResult
            Dim res As New CanDeleteLevelResult With {.canDelete = True, .reasonMsg = ""}
            RaiseEvent CanDeleteLevel(Me, res)
            Return res
        End Function
        Public ReadOnly Property FloorPlanEmbeded As System.IO.MemoryStream
            Get
                Return Nothing
            End Get
        End Property
        Sub EmbedFloorPlan(file As String)
        End Sub
        ''' <summary>
        ''' Depends on the FloorPlan property, which scans the floor's elements on every read.
        ''' </summary>
        ReadOnly Property HasFloorPlan As Boolean
            Get
                Return Not FloorPlan Is Nothing
            End Get
        End Property
        Overrides Function ToString() As String
            Return _Name.Value
        End Function
        ReadOnly Property FloorBelow As Floor
            Get
                Return Building.FloorBelow(Me)
            End Get
        End Property
        ReadOnly Property FloorAbove As Floor
            Get
                Return Building.FloorAbove(Me)
            End Get
        End Property
        ReadOnly Property NameAndElevation As String
            Get
                ' Elevation is formatted with N2 under the current culture; for example, name
                ' "Ground" and elevation 3 give "Ground, El. = 3.00 m".
                Return Name & ", El. = " & Elevation.ToString("N2") & " m"
            End Get
        End Property
        ''' <summary>
        ''' The floor's name alone, without the elevation that NameAndElevation adds.
        ''' </summary>
        ReadOnly Property ShortName As String
            Get
                Return Name
            End Get
        End Property
        ReadOnly Property FloorElements As IList(Of Element)
            Get
                Return Building.GetFloorElements(Me)
            End Get
        End Property
        ReadOnly Property OtherElementsVisibleFromFloor As IList(Of Element)
            Get
                ' Elements placed on other floors that report themselves visible in this floor,
                ' sorted ascending with an empty sort key.
                Return Building.Elements.GetItems(Function(item) (item.Floor IsNot Me AndAlso item.IsVisibleInFloor(Me)), "", System.ComponentModel.ListSortDirection.Ascending)
            End Get
        End Property
        Function GetAllRooms() As IList(Of Room)
            Return Building.GetRooms(Me)
        End Function

        ''' <summary>
        ''' Two Nothing operands are equal and one Nothing operand is unequal; these checks run
        ''' before any guid is read, which avoids a null dereference. Two floors are otherwise equal
        ''' when their guid strings match, even if they are different instances.
        ''' </summary>
        Public Shared Operator =(e1 As Floor, e2 As Floor) As Boolean
            Dim el() As Floor = {e1, e2}
            Select Case (From n As Floor In el Where n Is Nothing).Count
                Case 1
                    Return False
                Case 2
                    Return True
                Case Else
            End Select
            If e1.guid.ToString = e2.guid.ToString Then
                Return True
            End If
            Return False
        End Operator
        ''' <summary>
        ''' Mirror of the = operator: it returns True where = returns False, including the
        ''' one-Nothing case.
        ''' </summary>
        Public Shared Operator <>(e1 As Floor, e2 As Floor) As Boolean
            Dim el() As Floor = {e1, e2}
            Select Case (From n As Floor In el Where n Is Nothing).Count
                Case 1
                    Return True
                Case 2
                    Return False
                Case Else
            End Select
            If Not e1.guid.ToString = e2.guid.ToString Then
                Return True
            End If
            Return False
        End Operator
        ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Return "Architectural.Elements.Floor"
            End Get
        End Property
        ''' <summary>
        ''' Orders floors ascending by elevation, for use with sorting methods that take an
        ''' IComparer.
        ''' </summary>
        Class ElevationComparer
            Implements Collections.Generic.IComparer(Of Floor)

            Public Function Compare(x As Floor, y As Floor) As Integer Implements Collections.Generic.IComparer(Of Floor).Compare
                Return x.Elevation.CompareTo(y.Elevation)
            End Function
        End Class
        ''' <summary>
        ''' Picks the floor whose elevation is nearest zero in absolute value; on a tie the earlier
        ''' one in the list wins. Returns Nothing for an empty list, or when every floor has an
        ''' absolute elevation of 999 or more, because that is the starting bound.
        ''' </summary>
        Public Shared Function GetGroundLevel(Levels As TList(Of Floor)) As Floor
            Dim DiffFromZero As Double = 999
            Dim LevelClosestToZero As Floor = Nothing
            For Each l As Floor In Levels
                If System.Math.Abs(l.Elevation) < DiffFromZero Then
                    LevelClosestToZero = l
                    DiffFromZero = System.Math.Abs(l.Elevation)
                End If
            Next l
            Return LevelClosestToZero
        End Function
        ''' <summary>
        ''' Sorts by the Elevation property name, descending, and takes the first floor, so the
        ''' highest base elevation wins; an empty list gives Nothing.
        ''' </summary>
        Public Shared Function GetTopLevel(Levels As TList(Of Floor)) As Floor
            Dim Flist As ExtendedList(Of Floor) = Levels.GetItems(Nothing, "Elevation", System.ComponentModel.ListSortDirection.Descending)
            If Flist.Count = 0 Then Return Nothing
            Return Flist(0)
        End Function
        ''' <summary>
        ''' Top of the highest floor: its elevation plus its height. For example, floors at 0 and 3
        ''' with height 2.8 give 5.8. An empty list gives 0.
        ''' </summary>
        Public Shared Function GetBuildingHeight(Levels As TList(Of Floor)) As Double
            Dim Flist As ExtendedList(Of Floor) = Levels.GetItems(Nothing, "Elevation", System.ComponentModel.ListSortDirection.Descending)
            If Flist.Count = 0 Then Return 0
            Return Flist(0).Elevation + Flist(0).Height
        End Function
        ''' <summary>
        ''' Lowest base elevation after an ascending sort; an empty list gives 0.
        ''' </summary>
        Public Shared Function GetBottomElevation(Levels As TList(Of Floor)) As Double
            Dim Flist As ExtendedList(Of Floor) = Levels.GetItems(Nothing, "Elevation", System.ComponentModel.ListSortDirection.Ascending)
            If Flist.Count = 0 Then Return 0
            Return Flist(0).Elevation
        End Function

        ''' <summary>
        ''' Gathers the elements of Building.ActiveFloor and replaces this floor's selection with
        ''' them, with redraw requested.
        ''' </summary>
        Sub SelectAll()
            Dim sel As New List(Of Element)
            For Each element In Building.GetFloorElements(Building.ActiveFloor)
                sel.Add(element)
            Next
            SetSelected(sel, SelectionModifier.ReplaceCurrentSelection, True)
        End Sub

        ''' <summary>
        ''' Returns without raising anything only when there is nothing to select and nothing
        ''' already selected. Replace clears the selection and adds the new elements, so an empty
        ''' list clears an existing selection. Toggle flips each element's membership. The box, the
        ''' move flags and the event are refreshed afterwards for every modifier.
        ''' </summary>
        Public Sub SetSelected(elements As List(Of Element), Optional selectionModifier As SelectionModifier = SelectionModifier.ReplaceCurrentSelection, Optional lRedraw As Boolean = True)
            If ((elements Is Nothing OrElse elements.Count = 0) AndAlso Selection.Count = 0) Then
                Return
            End If

            Select Case selectionModifier
                Case SelectionModifier.ReplaceCurrentSelection
                    Selection.Clear()
                    If elements IsNot Nothing AndAlso elements.Count > 0 Then
                        Selection.AddRange(elements)
                    End If
                Case SelectionModifier.ToggleSelected
                    For Each el In elements
                        If Selection.Contains(el) Then
                            Selection.Remove(el)
                        Else
                            Selection.Add(el)
                        End If
                    Next
            End Select
            ' Recomputed from the final selection, so toggling elements out shrinks the box as
            ' well.
            SelectionBox = GetSelectionBox(Selection)

            'Added flag to block moving when more than 1 different elements are selected
            'If the selection contains only openings from the same wall - then it can be moved!
            _SelectionCanBeMoved = CanMoveSelection(Selection)

            RaiseEvent SelectionChanged(Selection, lRedraw)
        End Sub
        ''' <summary>
        ''' Decides whether the selection may be dragged. As a side effect it resets and then sets
        ''' _SelectionContainsOnlySameWallOpenings, so both flags are refreshed together on each
        ''' SetSelected call. A single element of any type is always movable.
        ''' </summary>
        Private Function CanMoveSelection(Selection As List(Of Element)) As Boolean
            _SelectionContainsOnlySameWallOpenings = False

            If Selection Is Nothing OrElse Selection.Count = 0 Then
                Return False
            ElseIf Selection.Count = 1 Then
                If TypeOf Selection(0) Is Opening Then _SelectionContainsOnlySameWallOpenings = True
                Return True
            End If

            'Разделяме селекцията на отвори и други елементи
            Dim selOpenings As New List(Of Opening)
            Dim selOther As New List(Of Element)
            Dim selWalls As New List(Of Wall)

            ' Splits the selection into openings and other elements, and records each distinct
            ' host wall of the selected openings once.
            For Each el In Selection
                If TypeOf el Is Opening Then
                    Dim op As Opening = el
                    selOpenings.Add(op)
                    If Not selWalls.Contains(op.Wall) Then
                        selWalls.Add(op.Wall)
                    End If
                Else
                    selOther.Add(el)
                End If
            Next

            ' Example: two openings of wall W plus another element X give selOpenings = 2,
            ' selOther = 1 and selWalls = {W}. They skip this branch and are then movable only if
            ' W itself is selected.
            If selOpenings.Count = 0 Then
                'Няма избрани отвори -> може да се мести всичко
                Return True
            ElseIf selOther.Count = 0 AndAlso selWalls.Count = 1 Then
                _SelectionContainsOnlySameWallOpenings = True
                'Има избрани отвори, но те са всички от една и съща стена -> може да се мести всичко
                'В този случай ще местим не отворите, а самата стена и ще се пропагира раздалечаването за всички отвори
                Return True
            End If

            'Имаме селекция с отвори + нещо друго и отворите са от повече от една стена

            'Ако са избрани няколко стени и само тези стени -> може
            If selWalls.Count > 0 Then
                Dim lIsAllSameWalls As Boolean = True
                For Each w In selWalls
                    ' Every host wall of a selected opening must itself be selected. Otherwise the
                    ' openings would move separately from their walls, so the selection is
                    ' refused.
                    If Not Selection.Contains(w) Then Return False
                Next w
                Return True
            End If

            'Имаме селекция с отвори от различни стени + нещо друго
            'Стените може и да са избрани, но трябва да се гледат съответните мерки
            Dim measuresCnt As Integer = 0
            Dim noMeasuresCnt As Integer = 0
            For Each el In Selection
                If el.HasMoveConstraints Then
                    measuresCnt += 1
                Else
                    noMeasuresCnt += 1
                End If
            Next el

            'Ако има повече от един елемент с мярка -> does not matter whether there are non-measured elements
            If measuresCnt > 1 Then Return False
            'Ако има само един елемент с мярка и няма други немерени -> може
            If measuresCnt = 1 AndAlso noMeasuresCnt = 0 Then Return True
            'Ако има един елемент с мярка, но и други немерени -> елементите не са еднотипни - не може
            If measuresCnt = 1 AndAlso noMeasuresCnt > 0 Then Return False
            'no elements with measures found
            If measuresCnt = 0 Then Return True

            Return False
        End Function
        ''' <summary>
        ''' Call this after selected elements change geometry without a selection change, because
        ''' SetSelected is the only other place that refreshes the box.
        ''' </summary>
        Public Sub UpdateSelectionBox()
            SelectionBox = GetSelectionBox(Selection)
        End Sub

        ''' <summary>
        ''' Grows an empty Box by each element's bounding box and returns its outline as a polyline.
        ''' </summary>
        Private Function GetSelectionBox(Selected As List(Of Element)) As Geometry.Polyline
            Dim b As New Box
            For Each el As Element In Selected
                b.ExpandToInclude(el.BoundingBox)
            Next el
            Return b.ToPolyline
        End Function
        ''' <summary>
        ''' FloorPlan elements contribute snap points only when the floor has a plan, the plan is
        ''' visible in 2D, and the building's snap settings enable snapping to it. Otherwise they
        ''' are removed before the points of each element are flattened into one list.
        ''' </summary>
        Function GetSnapPoints() As List(Of aPoint)
            Dim elements As IList(Of Element) = FloorElements

            '++ Check if we need to add the FloorPlan Snap Points
            If (Not HasFloorPlan OrElse Not FloorPlanVisible) OrElse Not Building.SnapSettings.SnapToFloorPlan Then
                elements = elements.Except(elements.OfType(Of FloorPlan)()).ToList()
            End If

            Return (From e As Element In elements Select e.SnapPoints).SelectMany(Function(p) p).ToList
        End Function
        ''' <summary>
        ''' Proxies the 2D visibility of the floor's plan element. It reads False when there is no
        ''' plan, and setting it then does nothing.
        ''' </summary>
        Property FloorPlanVisible As Boolean
            Get
                Dim fp As FloorPlan = FloorPlan
                If fp Is Nothing Then Return False
                Return fp.Visible2D
            End Get
            Set(value As Boolean)
                Dim fp As FloorPlan = FloorPlan
                If fp Is Nothing Then Return
                fp.Visible2D = value
            End Set
        End Property
        ''' <summary>
        ''' Proxies the plan element's color. With no plan the getter returns a fixed default color
        ''' and the setter does nothing.
        ''' </summary>
        Property FloorPlanColor As System.Drawing.Color
            Get
                Dim fp As FloorPlan = FloorPlan
                If fp Is Nothing Then Return System.Drawing.Color.FromArgb(255, 128, 0)
                Return fp.Color
            End Get
            Set(value As System.Drawing.Color)
                Dim fp As FloorPlan = FloorPlan
                If fp Is Nothing Then Return
                fp.Color = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the first FloorPlan element found among this floor's elements, or Nothing when
        ''' Building is unset or no plan exists. The list is scanned again on every read.
        ''' </summary>
        ReadOnly Property FloorPlan As FloorPlan
            Get
                If Building Is Nothing Then Return Nothing
                For Each el In Building.GetFloorElements(Me)
                    If TypeOf el Is FloorPlan Then Return el
                Next
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Returns "-" when there is no plan; otherwise it indexes the plan by the application's
        ''' current language. The scan runs twice, once for the check and once for the value.
        ''' </summary>
        ReadOnly Property FloorPlanDescription As String
            Get
                If FloorPlan Is Nothing Then Return "-"
                Return FloorPlan(VelmeMex.Applications.Application.Current.Language)
            End Get
        End Property
        ''' <summary>
        ''' Returns "-" when there is no plan; otherwise it returns the plan's association type as
        ''' text.
        ''' </summary>
        ReadOnly Property FloorPlanType As String
            Get
                If FloorPlan Is Nothing Then Return "-"
                Return FloorPlan.AssociationType.ToString
            End Get
        End Property
        ''' <summary>
        ''' Union of the bounding boxes of all elements on this floor; with no elements it stays the
        ''' empty Box.
        ''' </summary>
        Public ReadOnly Property BoundingBox As Box
            Get
                Dim Out As New Box
                For Each el In Building.GetFloorElements(Me)
                    Out.ExpandToInclude(el.BoundingBox)
                Next
                Return Out
            End Get
        End Property
        Property Legend As FloorLegend
            Get
                Return _Legend
            End Get
            Set(value As FloorLegend)
                _Legend = value
            End Set
        End Property
        Property Stamp As FloorStamp
            Get
                Return _Stamp
            End Get
            Set(value As FloorStamp)
                _Stamp = value
            End Set
        End Property
        ''' <summary>
        ''' Sets the back-reference from the legend and the stamp to this floor, which the
        ''' parameterless constructor leaves unset.
        ''' </summary>
        Sub Initialize() Implements INeedsInitialization.Initialize
            _Legend.Floor = Me
            _Stamp.Floor = Me
        End Sub

        ''' <summary>
        ''' The "UsageSpace" group defaults to 50 and every other group to 100, unless an explicit
        ''' value has been stored.
        ''' </summary>
        Private Function GetDefaultGroupOpacity(groupKey As String) As Integer
            If groupKey = "UsageSpace" Then
                Return 50
            End If
            Return 100
        End Function
        ''' <summary>
        ''' Stored values take precedence over the defaults, so a group falls back to its default
        ''' only until SetElementGroupOpacity is called for it.
        ''' </summary>
        Public Function GetElementGroupOpacity(groupKey As String) As Integer
            If Not _ElementGroupOpacities.ContainsKey(groupKey) Then
                Return GetDefaultGroupOpacity(groupKey)
            End If
            Return _ElementGroupOpacities(groupKey)
        End Function
        ''' <summary>
        ''' Adds the key or overwrites its value, with no range check on opacity.
        ''' </summary>
        Public Sub SetElementGroupOpacity(groupKey As String, opacity As Integer)
            _ElementGroupOpacities(groupKey) = opacity
        End Sub

        ''' <summary>
        ''' Accepts an element when its floor is this one, or the floor above or below while the
        ''' matching Show flag is on. The match is by reference through List.Contains, not through
        ''' the guid operator.
        ''' </summary>
        Function GetElementsFilter(element As Element) As Boolean
            Dim levels As New List(Of Floor) From {Me}
            If ShowFloorAbove Then
                levels.Add(FloorAbove)
            End If
            If ShowFloorBelow Then
                levels.Add(FloorBelow)
            End If
            Return levels.Contains(element.Floor)
        End Function
    End Class
End Namespace
