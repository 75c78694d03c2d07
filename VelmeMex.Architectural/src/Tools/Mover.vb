' Turns a drag from one point to another into undoable changes for the selected architectural
' elements, and builds align and distribute commands on top of that. GetMovedPointCommand sends
' each element, by its runtime type, to a per-kind tool, gathers the UndoableChange entries and
' wraps them in one ModifyElementsCommand. The private GetMoveChanges turns that command back into
' a bare change sequence. Each align and distribute method calls it once per element, passing a
' one-element list and a displacement given as a from and to point taken from bounding boxes. The
' results are packed into an ArchElementCommand whose description is the localized action name
' followed by the element names.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdObjects

Namespace Tools
Public Class Mover
    ''' <summary>
    ''' Held only for the annotation branch, which reads the active layout's pixel size from it.
    ''' </summary>
    Private _Document As vdDocument
    ''' <summary>
    ''' Receives every element whose type matches none of the explicit cases in
    ''' GetMovedPointCommand.
    ''' </summary>
    Private _ExtraTools As IEditingTools
    ''' <summary>
    ''' Supplies the localized action names used as command descriptions.
    ''' </summary>
    Private _strings As LocalizedStrings

    ''' <summary>
    ''' Stores the three collaborators as given; nothing is checked for Nothing here, so a missing
    ''' one only fails when a path that uses it runs.
    ''' </summary>
    Public Sub New(ByVal extraTools As IEditingTools, ByVal strings As LocalizedStrings, ByVal document As vdDocument)
        MyBase.New()
        _Document = document
        _ExtraTools = extraTools
        _strings = strings
    End Sub

    ''' <summary>
    ''' Displacement is implied by the pair of points: each per-kind tool receives both points
    ''' rather than a vector, so moving from (2,3) to (5,3) shifts by +3 in X. The whole selection
    ''' is passed along so that some branches can check what else is being moved.
    ''' </summary>
    Public Function GetMovedPointCommand(ByVal SelectedElements As List(Of Element), ByVal FromPoint As aPoint, ByVal ToPoint As aPoint) As ModifyElementsCommand
        Dim changes As New List(Of UndoableChange)
        For Each e As Element In SelectedElements
            Dim t As Type = e.GetType()
            ' Select Case True runs only the first case whose TypeOf test holds, so each element
            ' adds changes from at most one branch, and a subtype must be listed before any base
            ' type it derives from.
            Select Case True
                Case TypeOf e Is Wall
                    ' Walls get the full selection, letting the wall tool take the other selected
                    ' elements into account when building its changes.
                    changes.AddRange(WallTool.GetMovePointChanges(e, FromPoint, ToPoint, SelectedElements))
                Case TypeOf e Is Door
                    Dim d As Door = e
                    ' A door whose host wall is also in the selection adds no change of its own
                    ' here; only the wall's branch runs for that pair.
                    If Not SelectedElements.Contains(d.Wall) Then
                        changes.AddRange(DoorTool.GetMoveDoorChanges(FromPoint, ToPoint, d))
                    End If
                Case TypeOf e Is Window
                    Dim w As Window = e
                    ' Same rule as for doors: a window is handled on its own only when its host
                    ' wall is not selected.
                    If Not SelectedElements.Contains(w.Wall) Then
                        changes.AddRange(WindowTool.GetMoveWindowChanges(FromPoint, ToPoint, w))
                    End If
                Case TypeOf e Is NorthAngle
                    changes.AddRange(UI.FloorManager.GetMoveNorthAngleChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Text
                    changes.AddRange(TextTool.GetMoveTextChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Annotation
                    Dim airlineSize As Double = e.Floor.Building.DefaultValues.PointProximityThresholdPixels * _Document.ActiveLayOut.PixelSize
                    changes.AddRange(AnnotationTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Elements.Polyline
                    changes.AddRange(PolylineTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Elements.Circle
                    changes.AddRange(CircleTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Elements.Rectangle
                    changes.AddRange(RectangleTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Room
                    changes.AddRange(RoomTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Slab
                    changes.AddRange(SlabTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Elements.Rectangle
                    changes.AddRange(RectangleTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Roof
                    changes.AddRange(RoofTool.GetMovePointChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Column
                    changes.AddRange(Columns.ColumnTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Beam
                    changes.AddRange(Beams.BeamTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Dimension
                    changes.AddRange(DimensionTool.GetEditDimensionChanges(e, FromPoint, ToPoint))
                Case TypeOf e Is ThermalBridge
                    changes.AddRange(ThermalBridges.ThermalBridgeTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is SolarPath
                    changes.AddRange(SolarPathTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Symbol
                    changes.AddRange(SymbolTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Legend
                    changes.AddRange(LegendTool.GetMoveChanges(FromPoint, ToPoint, e))
                Case TypeOf e Is Skylight
                    Dim skylightElement As Skylight = e
                    ' A skylight sits either on a roof or on a slab; with neither set, it adds no
                    ' changes.
                    If skylightElement.Roof IsNot Nothing Then
                        ' The outline is shifted by the drag, flattened onto the plane of the roof
                        ' face it sits on, then lifted by the roof thickness so it stays on the
                        ' outer surface.
                        Dim movedPolyline As Geometry.Polyline = skylightElement.ExteriorPolyline.GetDisplaced(FromPoint, ToPoint).ProjectOn(skylightElement.Face.GetPlane(False)).WithExtraZ(skylightElement.Roof.Thickness)
                        ' The move is accepted only if every moved vertex still lies inside the
                        ' face outline; if any vertex would leave the face, the skylight adds no
                        ' change and stays where it is.
                        If movedPolyline.Vertexes.All(Function(v) skylightElement.Face.ToPolyline.Includes(v)) Then
                            changes.Add(New UndoableChange(skylightElement, NameOf(Skylight.ExteriorPolyline), movedPolyline))
                        End If
                    ElseIf skylightElement.Slab IsNot Nothing Then
                        changes.AddRange(SlabTool.GetMoveSkylightChanges(FromPoint, ToPoint, skylightElement))
                    End If
                Case Else
                    ' Element kinds not listed above are handed to the injected extra tools, which
                    ' decide their own changes.
                    changes.AddRange(_ExtraTools.GetMoveChanges(e, FromPoint, ToPoint))

            End Select

        Next
        ' If no branch produced a change, the function ends without a Return and so gives Nothing;
        ' callers must test for that, as GetMoveChanges does.
        If changes.Count > 0 Then
            Dim cmd As ModifyElementsCommand
            cmd = New ModifyElementsCommand(changes, _strings.LocalizedString("MoveElements"), SelectedElements)
            ' The property grid is flagged for refresh so it shows the moved element's new values
            ' after the command runs.
            cmd.UpdatePropertyGrid = True
            Return cmd
        End If
    End Function

    ''' <summary>
    ''' The align and distribute methods pass a one-element list. Because of that, the door and
    ''' window host-wall test above never suppresses them here, and each element is moved
    ''' independently.
    ''' </summary>
    Private Function GetMoveChanges(ByVal elements As List(Of Element), ByVal fromPoint As aPoint, ByVal toPoint As aPoint) As IEnumerable(Of UndoableChange)
        Dim cmd As ModifyElementsCommand = GetMovedPointCommand(elements, fromPoint, toPoint)
        ' Maps the Nothing result for "nothing to move" to an empty sequence, so SelectMany in the
        ' callers can flatten results without null checks.
        If cmd Is Nothing Then Return Enumerable.Empty(Of UndoableChange)()
        Return cmd.Changes
    End Function
#Region "Align"

    Public Function HorizontalAlignLeft(ByVal elements As List(Of Element)) As ArchElementCommand
        ' The element with the smallest Left is the anchor and is not moved. For an empty list,
        ' ElementAtOrDefault gives Nothing, but the lambdas never run and the command holds no
        ' changes.
        Dim minLeft As Element = elements.OrderBy(Function(e) e.BoundingBox.Left).ElementAtOrDefault(0)
        ' Example: anchor Left 2, element Left 5 gives a move from (0,0) to (-3,0), so the
        ' element's left edge lands on 2.
        Dim changes As List(Of UndoableChange) = elements.
            Where(Function(e) e IsNot minLeft).
            SelectMany(Function(e) GetMoveChanges(New List(Of Element) From {e}, New aPoint(0, 0), New aPoint(-(e.BoundingBox.Left - minLeft.BoundingBox.Left), 0))).
            ToList()
        ' The description lists all the given elements, including the anchor that was not moved.
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("HorizontalAlignLeft")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function HorizontalAlignRight(ByVal elements As List(Of Element)) As ArchElementCommand
        ' The anchor is the element reaching farthest right. Example: anchor Right 10, element
        ' Right 7 gives a displacement of (3,0).
        Dim maxRight As Element = elements.OrderByDescending(Function(e) e.BoundingBox.Right).ElementAtOrDefault(0)
        Dim changes As List(Of UndoableChange) = elements.
            Where(Function(e) e IsNot maxRight).
            SelectMany(Function(e) GetMoveChanges(New List(Of Element) From {e}, New aPoint(0, 0), New aPoint(maxRight.BoundingBox.Right - e.BoundingBox.Right, 0))).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("HorizontalAlignRight")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function HorizontalAlignCenter(ByVal elements As List(Of Element)) As ArchElementCommand
        ' The union box of every bounding box gives the common center line. No element is treated
        ' as an anchor, so every element, including ones already centered, is sent through
        ' GetMoveChanges.
        Dim bounds As New Box
        elements.ForEach(Sub(el) bounds.ExpandToInclude(el.BoundingBox))
        ' Example: union center X 50, element center X 30, so the element moves from (30,0) to
        ' (50,0), a shift of +20.
        Dim changes As List(Of UndoableChange) = elements.
            SelectMany(Function(e) GetMoveChanges(New List(Of Element) From {e}, New aPoint(e.BoundingBox.Center.X, 0), New aPoint(bounds.Center.X, 0))).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("HorizontalAlignCenter")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function VerticalAlignTop(ByVal elements As List(Of Element)) As ArchElementCommand
        ' Top is taken as the largest Y edge, so the element with the greatest Top stays put and
        ' the others are raised by the difference in Top values; for example, anchor Top 12 and
        ' element Top 9 give (0,3).
        Dim maxTop As Element = elements.OrderByDescending(Function(e) e.BoundingBox.Top).ElementAtOrDefault(0)
        Dim changes As List(Of UndoableChange) = elements.
            Where(Function(e) e IsNot maxTop).
            SelectMany(Function(e) GetMoveChanges(New List(Of Element) From {e}, New aPoint(0, 0), New aPoint(0, -(e.BoundingBox.Top - maxTop.BoundingBox.Top)))).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("VerticalAlignTop")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function VerticalAlignCenter(ByVal elements As List(Of Element)) As ArchElementCommand
        ' Same union-box approach as HorizontalAlignCenter, applied to the Y center.
        Dim bounds As New Box
        elements.ForEach(Sub(el) bounds.ExpandToInclude(el.BoundingBox))
        Dim changes As List(Of UndoableChange) = elements.
            SelectMany(Function(e) GetMoveChanges(New List(Of Element) From {e}, New aPoint(0, e.BoundingBox.Center.Y), New aPoint(0, bounds.Center.Y))).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("VerticalAlignCenter")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function VerticalAlignBottom(ByVal elements As List(Of Element)) As ArchElementCommand
        ' The element with the lowest Bottom is the anchor. Example: anchor Bottom 1, element
        ' Bottom 4 gives a move of (0,-3).
        Dim minBottom As Element = elements.OrderBy(Function(e) e.BoundingBox.Bottom).ElementAtOrDefault(0)
        Dim changes As List(Of UndoableChange) = elements.
            Where(Function(e) e IsNot minBottom).
            SelectMany(Function(e) GetMoveChanges(New List(Of Element) From {e}, New aPoint(0, 0), New aPoint(0, minBottom.BoundingBox.Bottom - e.BoundingBox.Bottom))).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("VerticalAlignBottom")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function VerticalDistributeTop(ByVal elements As List(Of Element)) As ArchElementCommand
        ' The top end is the element with the greatest Top; the bottom end is the element with the
        ' lowest Bottom, but its Top is what sets the span.
        Dim maxTop As Element = elements.OrderByDescending(Function(e) e.BoundingBox.Top).ElementAtOrDefault(0)
        Dim minBottom As Element = elements.OrderBy(Function(e) e.BoundingBox.Bottom).ElementAtOrDefault(0)
        ' The span is split into Count - 1 equal steps. Example: top 10, bottom end's Top 4, four
        ' elements give a delta of 2.
        Dim delta As Double = (maxTop.BoundingBox.Top - minBottom.BoundingBox.Top) / (elements.Count - 1)
        Dim changes As List(Of UndoableChange) = elements.
            Where(Function(e) e IsNot maxTop).
            OrderByDescending(Function(e) e.BoundingBox.Top).
            SelectMany(Function(e, i)
                           ' The remaining elements are sorted from highest Top down, and the i-th
                           ' is placed at maxTop Top minus delta times (i+1). With the numbers
                           ' above, the three non-anchor elements get Tops 8, 6 and 4.
                           Return GetMoveChanges(New List(Of Element) From {e}, New aPoint(0, e.BoundingBox.Top), New aPoint(0, maxTop.BoundingBox.Top - delta * (i + 1)))
                       End Function).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("VerticalDistributeTop")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function VerticalDistributeCenter(ByVal elements As List(Of Element)) As ArchElementCommand
        Dim maxTop As Element = elements.OrderByDescending(Function(e) e.BoundingBox.Top).ElementAtOrDefault(0)
        Dim minBottom As Element = elements.OrderBy(Function(e) e.BoundingBox.Bottom).ElementAtOrDefault(0)
        ' Both end elements stay fixed, and their centers define the span. Example: centers 20 and
        ' 2 with four elements give a delta of 6.
        Dim delta As Double = (maxTop.BoundingBox.Center.Y - minBottom.BoundingBox.Center.Y) / (elements.Count - 1)
        ' Only the inner elements move. They are ordered by Top, highest first, and placed at
        ' 20-6=14 and 20-12=8 in the example above.
        Dim changes As List(Of UndoableChange) = elements.
            Where(Function(e) e IsNot maxTop AndAlso e IsNot minBottom).
            OrderByDescending(Function(e) e.BoundingBox.Top).
            SelectMany(Function(e, i) GetMoveChanges(New List(Of Element) From {e}, New aPoint(0, e.BoundingBox.Center.Y), New aPoint(0, maxTop.BoundingBox.Center.Y - delta * (i + 1)))).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("VerticalDistributeCenter")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function VerticalDistributeBottom(ByVal elements As List(Of Element)) As ArchElementCommand
        Dim maxTop As Element = elements.OrderByDescending(Function(e) e.BoundingBox.Top).ElementAtOrDefault(0)
        Dim minBottom As Element = elements.OrderBy(Function(e) e.BoundingBox.Bottom).ElementAtOrDefault(0)
        ' Same scheme as the center version, but measured between the Bottom edges of the two end
        ' elements.
        Dim delta As Double = (maxTop.BoundingBox.Bottom - minBottom.BoundingBox.Bottom) / (elements.Count - 1)
        Dim changes As List(Of UndoableChange) = elements.
            Where(Function(e) e IsNot maxTop AndAlso e IsNot minBottom).
            OrderByDescending(Function(e) e.BoundingBox.Top).
            SelectMany(Function(e, i) GetMoveChanges(New List(Of Element) From {e}, New aPoint(0, e.BoundingBox.Bottom), New aPoint(0, maxTop.BoundingBox.Bottom - delta * (i + 1)))).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("VerticalDistributeBottom")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function HorizontalDistributeLeft(ByVal elements As List(Of Element)) As ArchElementCommand
        Dim minLeft As Element = elements.OrderBy(Function(e) e.BoundingBox.Left).ElementAtOrDefault(0)
        ' The far end is chosen as the element with the greatest Left.
        Dim maxRight As Element = elements.OrderByDescending(Function(e) e.BoundingBox.Left).ElementAtOrDefault(0)
        ' Example: Left edges 0 and 30 at the ends with four elements give a delta of 10.
        Dim delta = (maxRight.BoundingBox.Left - minLeft.BoundingBox.Left) / (elements.Count - 1)
        ' Inner elements are ordered by Left and placed at 0+10 and 0+20 in the example above.
        ' Both end elements keep their positions.
        Dim changes As List(Of UndoableChange) = elements.
            Where(Function(e) e IsNot minLeft AndAlso e IsNot maxRight).
            OrderBy(Function(e) e.BoundingBox.Left).
            SelectMany(Function(e, i) GetMoveChanges(New List(Of Element) From {e}, New aPoint(e.BoundingBox.Left, 0), New aPoint(minLeft.BoundingBox.Left + delta * (i + 1), 0))).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("HorizontalDistributeLeft")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function HorizontalDistributeCenter(ByVal elements As List(Of Element)) As ArchElementCommand
        Dim minLeft As Element = elements.OrderBy(Function(e) e.BoundingBox.Left).ElementAtOrDefault(0)
        Dim maxRight As Element = elements.OrderByDescending(Function(e) e.BoundingBox.Left).ElementAtOrDefault(0)
        ' Same choice of end elements as HorizontalDistributeLeft, but the spacing is measured
        ' between their center X values.
        Dim delta = (maxRight.BoundingBox.Center.X - minLeft.BoundingBox.Center.X) / (elements.Count - 1)
        Dim changes As List(Of UndoableChange) = elements.
            Where(Function(e) e IsNot minLeft AndAlso e IsNot maxRight).
            OrderBy(Function(e) e.BoundingBox.Left).
            SelectMany(Function(e, i) GetMoveChanges(New List(Of Element) From {e}, New aPoint(e.BoundingBox.Center.X, 0), New aPoint(minLeft.BoundingBox.Center.X + delta * (i + 1), 0))).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("HorizontalDistributeCenter")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
    Public Function HorizontalDistributeRight(ByVal elements As List(Of Element)) As ArchElementCommand
        Dim minLeft As Element = elements.OrderBy(Function(e) e.BoundingBox.Left).ElementAtOrDefault(0)
        Dim maxRight As Element = elements.OrderByDescending(Function(e) e.BoundingBox.Left).ElementAtOrDefault(0)
        ' The end elements are still the ones with the smallest and largest Left, but the spacing
        ' uses their Right edges. The inner elements are ordered by Right before being placed.
        Dim delta = (maxRight.BoundingBox.Right - minLeft.BoundingBox.Right) / (elements.Count - 1)
        Dim changes As List(Of UndoableChange) = elements.
            Where(Function(e) e IsNot minLeft AndAlso e IsNot maxRight).
            OrderBy(Function(e) e.BoundingBox.Right).
            SelectMany(Function(e, i) GetMoveChanges(New List(Of Element) From {e}, New aPoint(e.BoundingBox.Right, 0), New aPoint(minLeft.BoundingBox.Right + delta * (i + 1), 0))).
            ToList()
        Dim names As String = String.Join(",", elements.Select(Function(e) e.Name))
        Dim desc As String = $"{_strings.LocalizedString("HorizontalDistributeRight")} {names}"
        Return New ArchElementCommand(changes, desc)
    End Function
#End Region
End Class
End Namespace
