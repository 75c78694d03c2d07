' Copies building elements to the clipboard and pastes them back as undoable commands. Copy and
' CutCopyElements build a serializable list of element copies, plus the construction and opening
' types they use, each paired with a CopiedReference marker. They also record removal changes,
' which are used only when cutting, and point copied wall connections at the copies.
' GetPasteCommand reads that list, or an override list, renames the items, moves them to the
' active floor and shifts them, then assigns rooms and flats and builds add changes, reusing
' existing types matched by original guid. The shared _CopyRefPoint set by a copy is read by the
' next paste, so paste displacement depends on the most recent copy call.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection
Imports VelmeMex.Undo
Imports VelmeMex.Serialization.WindowsForms
Imports System.Diagnostics
Imports VelmeMex.Geometry

Namespace Tools
Public NotInheritable Class Copier

    ''' <summary>
    ''' Set on every CutCopyElements call, even to Nothing, in which case the next paste applies no
    ''' displacement.
    ''' </summary>
    Private Shared _CopyRefPoint As Point = Nothing

#Region "Clipboard"
    ''' <summary>
    ''' Stores and reads the list under the format key "ArchEls", the same key GetPasteCommand reads
    ''' back.
    ''' </summary>
    Private Shared _Clipboard As New ClipboardSerializer(Nothing)
#End Region

#Region "Cut / Copy"
    ''' <summary>
    ''' The removal changes gathered by CutCopyElements become a DeleteElementsCommand only when
    ''' lCut is True and the list is not empty; a plain copy returns Nothing and drops them. The
    ''' count in the description is the list count, so it also includes type objects and
    ''' CopiedReference markers.
    ''' </summary>
    Public Shared Function Copy(Building As Building, elements As List(Of Element), extraTools As IEditingTools, lCut As Boolean, Optional CopyRefPoint As Point = Nothing) As ArchElementCommand
        Dim uchanges As New List(Of UndoableChange) '<--- undo
        Dim list = CutCopyElements(Building, elements.Where(Function(e) e.Copiable).ToList, extraTools, uchanges, CopyRefPoint)
        If list.Count > 0 Then
            _Clipboard.SendToClipboard("ArchEls", list)
            If lCut = True Then Return New DeleteElementsCommand(uchanges, "Cut: " & list.Count & " elements")
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' ReferencedElements maps each original element to its copy, so wall connections can be
    ''' redirected to copies once every element has been copied.
    ''' </summary>
    Public Shared Function CutCopyElements(Building As Building, elements As List(Of Element), extraTools As IEditingTools, _
                                    Optional uchanges As List(Of UndoableChange) = Nothing, Optional CopyRefPoint As Point = Nothing) As List(Of ISerializable)
        _CopyRefPoint = CopyRefPoint
        If uchanges Is Nothing Then uchanges = New List(Of UndoableChange)

        Dim list As New List(Of ISerializable)
        Dim ReferencedElements As New Dictionary(Of Element, Element)

        For Each e As Element In elements.Where(Function(el) el.Copiable)

            ' A removal change is recorded for each copiable element, openings and tool objects
            ' included, before any type check, so a cut removes all of them.
            If TypeOf (e) Is Room Then
                uchanges.Add(UndoableChange.RemoveFromList(e, CType(Building.Rooms, IList)))
            Else
                uchanges.Add(UndoableChange.RemoveFromList(e, Building.Elements))
            End If

            ' Openings are only copied through their wall's GetOpenings loop; an opening selected
            ' without its wall is removed on cut but never placed on the clipboard.
            If TypeOf (e) Is Opening Then
                'skip , openings will be coppied from walls
            Else
                ' Regular elements are copied by CopyUtil; extra tools and augmented objects let
                ' extraTools produce their copies, which may be several items.
                If extraTools.IsExtraTool(e) = False And extraTools.IsAugmentedObject(e) = False Then

                    'element
                    Dim copy As Element = CopyUtil.GetCopy(e)

                    list.Add(copy)

                    ' If an element appears twice in the input it is copied twice, but only the
                    ' first copy is kept in the map.
                    If ReferencedElements.ContainsKey(e) = False Then ReferencedElements.Add(e, copy)

                    'Construction type
                    If TypeOf (e) Is IHasConstructionType Then
                        Dim [cType] As Elements.ConstructionType = DirectCast(e, IHasConstructionType).ConstructionType

                        ' The type object is added once, followed by a CopiedReference wrapping
                        ' that same instance; on paste this marker is looked up by the type
                        ' instance to recover the original guid.
                        If list.Contains([cType]) = False Then
                            list.Add([cType])
                            list.Add(New CopiedReference([cType]))
                        End If

                    End If


                    'Now take into account the WALL Case. The user might be copying a Wall, along with its Openings
                    If TypeOf (e) Is Wall Then
                        Dim wall As Wall = DirectCast(e, Wall)

                        ' Records changes on the neighbouring walls' ConnectedTo and ConnectedFrom
                        ' properties, with Nothing and this wall as values, so a cut also covers
                        ' the neighbours' links back to this wall.
                        If Not wall.ConnectedFrom Is Nothing Then
                            uchanges.Add(New UndoableChange(wall.ConnectedFrom, "ConnectedTo", Nothing, wall))
                        End If
                        If Not wall.ConnectedTo Is Nothing Then
                            uchanges.Add(New UndoableChange(wall.ConnectedTo, "ConnectedFrom", Nothing, wall))
                        End If

                        'if there are openings, add them.
                        For Each o As Opening In wall.GetOpenings
                            ' Each opening copy is attached to the wall copy; the unguarded Add
                            ' throws if the same opening is reached twice, for example when a wall
                            ' is listed twice.
                            Dim oCopy As Opening = CopyUtil.GetCopy(o)
                            oCopy.Wall = DirectCast(copy, Wall)
                            list.Add(oCopy)
                            ReferencedElements.Add(o, oCopy)

                            'Opening Type
                            If list.Contains(o.OpeningType) = False Then
                                list.Add(o.OpeningType)
                                list.Add(New CopiedReference(o.OpeningType))
                            End If
                        Next
                    End If
                Else
                    ' Every Element returned by GetCopy is mapped under the key e, so Add throws
                    ' if GetCopy returns more than one Element or if e is already mapped.
                    Dim copyList As IList(Of ISerializable) = extraTools.GetCopy(e)
                    For Each copy As ISerializable In copyList
                        list.Add(copy)
                        If TypeOf (copy) Is Element Then ReferencedElements.Add(e, copy)
                    Next

                End If
            End If
        Next

        'ReposinWalls
        For Each lisEl As ISerializable In list
            ' This runs as a second pass so that links to walls copied later in the loop still
            ' resolve. Links to walls outside the copied set are cleared: when walls A and B are
            ' copied and A is connected to B and to C, A's copy links to B's copy and its link to
            ' C becomes Nothing.
            If TypeOf (lisEl) Is Wall Then
                Dim wall As Wall = DirectCast(lisEl, Wall)
                If Not wall.ConnectedFrom Is Nothing AndAlso ReferencedElements.ContainsKey(wall.ConnectedFrom) Then
                    wall.ConnectedFrom = DirectCast(ReferencedElements(wall.ConnectedFrom), Wall)
                Else
                    wall.ConnectedFrom = Nothing
                End If
                If Not wall.ConnectedTo Is Nothing AndAlso ReferencedElements.ContainsKey(wall.ConnectedTo) Then
                    wall.ConnectedTo = DirectCast(ReferencedElements(wall.ConnectedTo), Wall)
                Else
                    wall.ConnectedTo = Nothing
                End If
            End If
        Next

        Return list
    End Function
#End Region

#Region "Paste"


    ''' <summary>
    ''' Returns Nothing when there is nothing to paste, when PrePasteActions empties the list, or
    ''' when no change was recorded.
    ''' </summary>
    Public Shared Function GetPasteCommand(Building As Building, extraTools As IEditingTools, _
                                           Optional refPoint As Point = Nothing, _
                                           Optional overrideClipboardContents As IList(Of ISerializable) = Nothing) As ArchElementCommand

        Dim sw As Stopwatch = Stopwatch.StartNew
        sw.Start()
        'deselect all elements
        Building.ActiveFloor.SetSelected(New List(Of Element), SelectionModifier.ReplaceCurrentSelection, False)
        Dim t1 = sw.Elapsed.TotalMilliseconds

        ' An override list takes precedence over the clipboard contents.
        Dim pastedElements As IList(Of ISerializable) = overrideClipboardContents
        If pastedElements Is Nothing Then pastedElements = _Clipboard.GetListFromClipboard(Of ISerializable)("ArchEls")

        If pastedElements Is Nothing OrElse pastedElements.Count = 0 Then
            Return Nothing
        End If

        extraTools.PrePasteActions(pastedElements)
        ' PrePasteActions may remove items, so the count is checked again.
        If pastedElements.Count = 0 Then Return Nothing

        Dim displacement As Line = Nothing
        ' The shift is the line from the copy point to the paste point: copied at point A and
        ' pasted at B, each element is displaced along A to B. If either point is missing,
        ' elements keep their coordinates.
        If Not refPoint Is Nothing AndAlso Not _CopyRefPoint Is Nothing Then
            displacement = New Line(_CopyRefPoint, refPoint)
        End If

        Dim uchanges As New List(Of UndoableChange)()

        ' Keyed by the type instance held in each marker, which is the same object the pasted
        ' elements refer to; an element whose type has no marker in the list makes the indexer
        ' below throw KeyNotFoundException.
        Dim references As New Dictionary(Of Object, CopiedReference)

        'ReNaming 
        Dim renamer As New CopiedElementsNamer(Building)
        ' Renaming runs before any element is moved or added.
        renamer.RenameElements(pastedElements)


        'first of all, change the pastedElements objects
        For Each copiedObject As ISerializable In pastedElements
            'resolve copied objects to the current guid
            If TypeOf (copiedObject) Is Element Then
                Dim copiedElement As Element = DirectCast(copiedObject, Element)

                ' Each element is reset if it is a tool, then moved to the active floor and
                ' displaced. Markers are collected but not added to the building.
                If extraTools.IsExtraTool(copiedElement) Then
                    'element was a tool. reset
                    extraTools.ResetElement(copiedElement)
                End If

                'set the floor of the element to the ActiveFloor
                copiedElement.SetFloor(Building.ActiveFloor)

                If Not displacement Is Nothing Then
                    copiedElement.Displace(displacement)
                End If
            ElseIf TypeOf (copiedObject) Is CopiedReference Then
                references.Add(DirectCast(copiedObject, CopiedReference).Reference, DirectCast(copiedObject, CopiedReference))
            End If
        Next

        'update element geometry
        pastedElements.OfType(Of Element)().ToList.ForEach(Sub(e As Element) e.UpdateGeometry(Nothing))

        'Set the Rooms of the pasted elements
        SetRoomToPastedElements(pastedElements.OfType(Of Element)(), Building)

        'Set the Flat of the pasted Rooms
        SetFlatToPastedRooms(pastedElements.OfType(Of Room)(), Building)

        'Clear overlaps of the pasted walls
        For Each serEl As ISerializable In pastedElements
            ' Overlaps are cleared only after geometry, rooms and flats of all pasted elements
            ' have been updated.
            If TypeOf (serEl) Is Wall Then
                Dim wall As Wall = DirectCast(serEl, Wall)
                wall.ClearOverlaps()
            End If
        Next

        'Add pastedElements to UndoCommand
        For Each serEl As ISerializable In pastedElements
            ' Tool augmentations are added through the tool, rooms go to Building.Rooms, and other
            ' elements go to Building.Elements.
            If extraTools.IsAugmentationOfObject(serEl) Then
                'is a tool's augmenting gadget. Use Tool to add the element
                uchanges.AddRange(extraTools.AddAugmentedObject(serEl))
            ElseIf TypeOf (serEl) Is Room Then
                'Room
                uchanges.Add(UndoableChange.AddToList(serEl, CType(Building.Rooms, IList)))
            ElseIf TypeOf (serEl) Is Element Then
                'Element
                uchanges.Add(UndoableChange.AddToList(serEl, Building.Elements))

                If TypeOf (serEl) Is IHasConstructionType Then
                    ' The original guid of the pasted type is matched against the building's
                    ' types. On a match the element is repointed to the existing type; otherwise
                    ' the pasted type object is added unless uchanges already holds a NotSet
                    ' change whose DataObject is that same instance.
                    Dim [cType] As Elements.ConstructionType = GetConstructionType(Building, references(DirectCast(serEl, IHasConstructionType).ConstructionType).OriginalGuid)
                    If [cType] Is Nothing Then
                        If uchanges.Any(Function(c) c.ChangeType = UndoableChange.ChangeTypes.NotSet AndAlso Object.ReferenceEquals(c.DataObject, DirectCast(serEl, IHasConstructionType).ConstructionType)) = False Then
                            uchanges.Add(UndoableChange.AddToList(DirectCast(serEl, IHasConstructionType).ConstructionType, Building.ConstructionTypes))
                        End If
                    Else
                        DirectCast(serEl, IHasConstructionType).ConstructionType = [cType]
                    End If

                ElseIf TypeOf (serEl) Is Opening Then
                    ' Opening types follow the same guid matching as construction types.
                    Dim opentype As Elements.OpeningType = GetOpeningType(Building, references(DirectCast(serEl, Opening).OpeningType).OriginalGuid)
                    If opentype Is Nothing Then
                        If uchanges.Any(Function(c) c.ChangeType = UndoableChange.ChangeTypes.NotSet AndAlso Object.ReferenceEquals(c.DataObject, DirectCast(serEl, Opening).OpeningType)) = False Then
                            uchanges.Add(UndoableChange.AddToList(DirectCast(serEl, Opening).OpeningType, Building.OpeningTypes))
                        End If
                    Else
                        DirectCast(serEl, Opening).OpeningType = opentype
                    End If
                End If

            End If


        Next

        Dim t2 = sw.Elapsed.TotalMilliseconds
        ' Only changes recorded in the loop above make a command; an empty change list returns
        ' Nothing.
        If uchanges.Count > 0 Then
            Return New AddElementsCommand(uchanges, "Pasted: " & pastedElements.Count & " elements.")
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Sets the Room of the <paramref name="elementsToBePasted"/> (that implement IBelongToRoom interface) to the Room of Building that contain them
    ''' </summary>
    Private Shared Sub SetRoomToPastedElements(elementsToBePasted As IEnumerable(Of Element), building As Building)
        ' Candidate rooms are the active floor's rooms followed by the pasted rooms, so when both
        ' contain an element, the existing room wins because FirstOrDefault keeps the first match.
        Dim existingRooms As List(Of Room) = building.Rooms.Where(Function(r As Room) r.Floor Is building.ActiveFloor).ToList
        Dim addedRooms As List(Of Room) = elementsToBePasted.OfType(Of Room).ToList
        Dim allRooms As List(Of Room) = (existingRooms.Concat(addedRooms)).ToList

        Dim roomableElements As List(Of IBelongsToRoom) = elementsToBePasted.OfType(Of IBelongsToRoom).ToList
        roomableElements.ForEach(Sub(element As IBelongsToRoom)
                                     ' A room matches when its polyline contains the element's
                                     ' whole bounding box; with no match, Room and any Flat are
                                     ' set to Nothing.
                                     Dim containingRoom As Room = allRooms.FirstOrDefault(Function(r As Room) r.Polyline.IsBoxInside(CType(element, Element).BoundingBox))
                                     element.Room = containingRoom
                                     If TypeOf (element) Is IBelongsToFlat Then
                                         Dim flatElement As IBelongsToFlat = DirectCast(element, IBelongsToFlat)
                                         If containingRoom Is Nothing Then
                                             flatElement.Flat = Nothing
                                         Else
                                             flatElement.Flat = containingRoom.Flat
                                         End If
                                     End If
                                 End Sub)

    End Sub

    ''' <summary>
    ''' Sets the Flat of the <paramref name="roomsToBePasted"/> to the first existing flat of the building
    ''' </summary>
    Private Shared Sub SetFlatToPastedRooms(roomsToBePasted As IEnumerable(Of Room), building As Building)
        ' With no flats the pasted rooms keep their flat; otherwise every pasted room gets the
        ' first flat, wherever it lies.
        If building.Flats.Any = False Then Return

        roomsToBePasted.ToList.ForEach(Sub(r As Room)
                                           r.Flat = building.Flats.First
                                       End Sub)
    End Sub

    ''' <summary>
    ''' Pairs a copied type object with the guid string it had when copied, so paste can find the
    ''' matching type already in the building. Its own guid is new for each instance.
    ''' </summary>
    Public Class CopiedReference
        Implements ISerializable
        Public Property guid As Guid = Guid.NewGuid Implements ISerializable.guid

        Public Property OriginalGuid As String
            Get
                Return _OriginalGuid.Value
            End Get
            Set(value As String)
                _OriginalGuid.Value = value
            End Set
        End Property
        Private _OriginalGuid As New TString("")

        Public Property Reference As ISerializable
            Get
                Return _Reference.Obj
            End Get
            Set(value As ISerializable)
                _Reference.Obj = value
            End Set
        End Property
        Private _Reference As New ObjectReference

        Public Sub New()

        End Sub
        ''' <summary>
        ''' The guid is read from Reference when the marker is built.
        ''' </summary>
        Public Sub New(Reference As ISerializable)
            OriginalGuid = Reference.guid.ToString
            Me.Reference = Reference
        End Sub
    End Class

    ''' <summary>
    ''' Linear search comparing each construction type's guid string with the given string; returns
    ''' Nothing when none matches.
    ''' </summary>
    Private Shared Function GetConstructionType(Building As Building, guid As String) As Elements.ConstructionType
        'Retrieves the construction type from guid

        Dim result As Elements.ConstructionType = Nothing

        For Each co As Elements.ConstructionType In Building.ConstructionTypes
            If co.guid.ToString = guid Then
                result = co
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Same linear guid search over the building's opening types; returns Nothing when none
    ''' matches.
    ''' </summary>
    Private Shared Function GetOpeningType(Building As Building, guid As String) As Elements.OpeningType
        'Retrieves the opening type from guid

        Dim result As Elements.OpeningType = Nothing

        For Each co As Elements.OpeningType In Building.OpeningTypes
            If co.guid.ToString = guid Then
                result = co
                Exit For
            End If
        Next

        Return result
    End Function

#End Region

End Class
End Namespace
