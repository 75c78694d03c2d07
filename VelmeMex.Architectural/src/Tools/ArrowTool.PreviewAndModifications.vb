' Builds live previews for rotate, move and array operations, checks whether the current selection
' may be modified, and turns a rotation into a list of undoable property changes. The rotation and
' move handlers copy the elements, build a command from changes aimed at those copies, execute it,
' and raise SketchAsPreview with the copies plus marker points. The array handlers do not execute
' anything; they preview the elements carried by the change lists that _ExtraTools returns.
' CanModify relies on ReasonsForForbiddenModification, and GetRotationChanges feeds both the
' rotation preview and any caller that needs the real changes.
Imports VelmeMex.Geometry.Angle
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Reflection
Imports VelmeMex.StringFunctions
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Namespace Tools
Partial Public Class ArrowTool
    Implements ITool

#Region "Properties"
#End Region

#Region "Constructor"
#End Region

#Region "Functions"

#Region "Interaction with Preview tool"
    ''' <summary>
    ''' Only a False flag does anything: it raises an empty element list, so the sketch gets no
    ''' preview elements. A True flag leaves the current preview as it is.
    ''' </summary>
    Private Sub PreviewFlagChanged_Handler(lPreview As Boolean)
        If lPreview = False Then
            RaiseEvent SketchAsPreview(New List(Of Element))
        End If
    End Sub

    ''' <summary>
    ''' A Nothing parameter set raises an empty preview. Otherwise the rotation is applied to copies
    ''' of the active floor's selection, so the building's own elements are left unchanged.
    ''' </summary>
    Private Sub PreviewRotation_Handler(rotationParameters As RotationParameters)
        If rotationParameters Is Nothing Then
            RaiseEvent SketchAsPreview(New List(Of Element))
        Else
            ' The copies are what GetRotationChanges receives, so every UndoableChange it builds
            ' points at a copy (or a copy's vertex or point), never at the selected originals.
            Dim copiedElements = CopyUtil.GetCopy(_Building.ActiveFloor.Selection)

            'Makinyn vektoret
            Dim rotationChanges As New List(Of UndoableChange)
            ' The changes from all elements are gathered into one list, so a single command
            ' rotates the whole selection together.
            For Each l In copiedElements
                Dim changes = GetRotationChanges(l, rotationParameters)
                rotationChanges.AddRange(changes)
            Next

            Dim previewElementsList As New List(Of Element)
            For Each l In copiedElements
                previewElementsList.Add(l)
            Next

            ' Executing the command writes the rotated values into the copies; the copies were
            ' already added to the preview list, so that list now holds rotated geometry.
            Dim displacementCommand As New Command(rotationChanges, "", Nothing, Nothing)
            displacementCommand.Execute(False)

            ' The centre marker is added after execution, so it is not one of the objects the
            ' rotation changes touched.
            previewElementsList.Add(New MarkPoint(rotationParameters.Center, "rotationCenterPoint"))
            RaiseEvent SketchAsPreview(previewElementsList)
        End If
    End Sub

    ''' <summary>
    ''' Unlike rotation and move, nothing is copied or executed here. The preview shows whatever
    ''' element objects the tabular-array changes carry as DataObject.
    ''' </summary>
    Private Sub PreviewArrayTabular_Handler(parameters As ArrayTabularParameters)
        Dim elementChanges As New List(Of UndoableChange)
        For Each elem In _Building.ActiveFloor.Selection
            Dim changes = GetArrayTabularChanges(elem, parameters)
            elementChanges.AddRange(changes)
        Next

        Dim arrayedElements As New List(Of Element)
        ' CType throws InvalidCastException for any change whose DataObject is not an Element, so
        ' every change returned for an array must carry one.
        For Each chng In elementChanges
            Dim elm = CType(chng.DataObject, Element)
            arrayedElements.Add(elm)
        Next

        RaiseEvent SketchAsPreview(arrayedElements)
    End Sub

    ''' <summary>
    ''' Polar array preview works the same way as the tabular one, but the change lists come from
    ''' GetArrayPolarChanges.
    ''' </summary>
    Private Sub PreviewArrayPolar_Handler(parameters As ArrayPolarParameters)
        Dim elementChanges As New List(Of UndoableChange)
        For Each elem In _Building.ActiveFloor.Selection
            Dim changes = GetArrayPolarChanges(elem, parameters)
            elementChanges.AddRange(changes)
        Next

        Dim arrayedElements As New List(Of Element)
        For Each chng In elementChanges
            Dim elm = CType(chng.DataObject, Element)
            arrayedElements.Add(elm)
        Next

        RaiseEvent SketchAsPreview(arrayedElements)
    End Sub

    ''' <summary>
    ''' Elements are previewed only when the element list and both points are present. The two
    ''' marker points are added independently, so the base point can be shown before any destination
    ''' exists.
    ''' </summary>
    Private Sub PreviewMove_Handler(elements As List(Of Element), parameters As DisplacementParameters)
        Dim previewElementsList As New List(Of Element)

        If elements IsNot Nothing AndAlso parameters IsNot Nothing AndAlso parameters.FromPoint IsNot Nothing AndAlso parameters.ToPoint IsNot Nothing Then

            ' Working on copies lets the displacement command move the preview objects without
            ' touching the passed elements.
            Dim copiedElements = CopyUtil.GetCopy(elements)

            For Each copiedElement In copiedElements
                previewElementsList.Add(copiedElement)
            Next

            ' The geometry of each copy is refreshed before Mover reads the list to build its
            ' command.
            For Each copiedElement In copiedElements
                copiedElement.UpdateGeometry()
            Next

            ' Both points are wrapped in new aPoint instances for Mover. If Mover returns Nothing,
            ' the copies are still previewed, just unmoved.
            Dim displacementCommand = Mover.GetMovedPointCommand(previewElementsList,
                                                                 New aPoint(parameters.FromPoint),
                                                                 New aPoint(parameters.ToPoint))
            If displacementCommand IsNot Nothing Then displacementCommand.Execute(False)
        End If

        ' With only FromPoint set, the preview holds just the "basePoint" marker.
        If parameters IsNot Nothing AndAlso parameters.FromPoint IsNot Nothing Then
            previewElementsList.Add(New MarkPoint(parameters.FromPoint, "basePoint"))
        End If

        If parameters IsNot Nothing AndAlso parameters.ToPoint IsNot Nothing Then
            previewElementsList.Add(New MarkPoint(parameters.ToPoint, "displacementPoint"))
        End If

        RaiseEvent SketchAsPreview(previewElementsList)
    End Sub

#End Region

#Region "Forbidden modifications"

    ''' <summary>
    ''' Returns True when the active selection breaks none of the rules checked below. Otherwise it
    ''' shows the caller's message followed by the numbered reasons, one per line, in an exclamation
    ''' box and returns False. Callers are expected to check it before they apply a modification.
    ''' </summary>
    Private Function CanModify(forbiddenMessage As String) As Boolean
        Dim reasonsForForbid = ReasonsForForbiddenModification(_Building.ActiveFloor.Selection)
        If reasonsForForbid.Count > 0 Then
            Dim addinText = Concat(reasonsForForbid, vbCrLf)
            MsgBox(forbiddenMessage + vbCrLf + addinText,
                   MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Collects one human-readable reason for each broken rule. A door or window is selected
    ''' without its host wall, or a wall is selected without a wall it is connected to at either
    ''' end. An empty selection yields an empty list.
    ''' </summary>
    Private Function ReasonsForForbiddenModification(selection As List(Of Element)) As List(Of String)
        Dim reasonsForForbid As New List(Of String)

        Dim doorList As New List(Of Door)
        Dim windowsList As New List(Of Window)
        Dim wallsList As New List(Of Wall)

        ' Only the first matching type counts, so an element that tests as both Window and Door
        ' goes to the windows list only. Elements of other types are not checked at all.
        For Each elem In selection
            If TypeOf (elem) Is Window Then
                windowsList.Add(elem)
            ElseIf TypeOf (elem) Is Door Then
                doorList.Add(elem)
            ElseIf TypeOf (elem) Is Wall Then
                wallsList.Add(elem)
            End If
        Next

        ' Membership is tested with Contains on the same selection list. Selecting a door together
        ' with its wall therefore produces no reason for that door.
        For Each doorElement In doorList
            If Not selection.Contains(doorElement.Wall) Then
                reasonsForForbid.Add(_Strings.LocalizedString("SelectionContains") + doorElement.Name + _Strings.LocalizedString("ButNot") + doorElement.Wall.Name + _Strings.LocalizedString("ToWhichItBelongs"))
            End If
        Next

        For Each windowElement In windowsList
            If Not selection.Contains(windowElement.Wall) Then
                reasonsForForbid.Add(_Strings.LocalizedString("SelectionContains") + windowElement.Name + _Strings.LocalizedString("ButNot") + windowElement.Wall.Name + _Strings.LocalizedString("ToWhichItBelongs"))
            End If
        Next

        ' Each end is checked on its own, so a wall whose neighbours at both ends are unselected
        ' gives two reasons. Example: with A.ConnectedTo = B, selecting only A gives one reason
        ' naming A and B, and selecting both gives none.
        For Each wallElement In wallsList
            If wallElement.ConnectedFrom IsNot Nothing Then
                If Not selection.Contains(wallElement.ConnectedFrom) Then
                    reasonsForForbid.Add(_Strings.LocalizedString("SelectionContains") + wallElement.Name + _Strings.LocalizedString("ButNot") + wallElement.ConnectedFrom.Name + _Strings.LocalizedString("ToWhichItIsConnected"))
                End If
            End If

            If wallElement.ConnectedTo IsNot Nothing Then
                If Not selection.Contains(wallElement.ConnectedTo) Then
                    reasonsForForbid.Add(_Strings.LocalizedString("SelectionContains") + wallElement.Name + _Strings.LocalizedString("ButNot") + wallElement.ConnectedTo.Name + _Strings.LocalizedString("ToWhichItIsConnected"))
                End If
            End If
        Next

        ' Reasons are numbered from 1 in the order found: doors first, then windows, then walls.
        ' Three reasons become "1. …", "2. …" and "3. …".
        Dim i As Integer = 1
        Dim reasonsForForbid2 As New List(Of String)
        For Each reasonForForbid In reasonsForForbid
            reasonsForForbid2.Add(i & ". " & reasonForForbid)
            i += 1
        Next

        Return reasonsForForbid2
    End Function
#End Region

#Region "Get changes for modifying tools"

    ''' <summary>
    ''' Wraps the _ExtraTools result in a new list, so the caller may add to it freely.
    ''' </summary>
    Private Function GetArrayTabularChanges(l As Element, parameters As ArrayTabularParameters) As List(Of UndoableChange)
        Dim undoableChanges As New List(Of UndoableChange)
        undoableChanges.AddRange(_ExtraTools.GetArrayTabularChanges(l, parameters))
        Return undoableChanges
    End Function

    ''' <summary>
    ''' Same wrapping as the tabular version, for polar arrays.
    ''' </summary>
    Private Function GetArrayPolarChanges(l As Element, parameters As ArrayPolarParameters) As List(Of UndoableChange)
        Dim undoableChanges As New List(Of UndoableChange)
        undoableChanges.AddRange(_ExtraTools.GetArrayPolarChanges(l, parameters))
        Return undoableChanges
    End Function

    ''' <summary>
    ''' Every point is rotated the same way: take its angle and distance from the centre, add the
    ''' rotation converted by DToR, and rebuild it with Polar. A point 10 units from the centre at
    ''' angle 0, rotated by 90, comes out 10 units away at angle π/2. Each UndoableChange takes the
    ''' target, the property name, the new value and then the current value. ThermalBridge and
    ''' Column match their own branches but add no changes, so they never reach _ExtraTools.
    ''' </summary>
    Private Function GetRotationChanges(l As Element, parameters As RotationParameters) As List(Of UndoableChange)
        Dim undoableChanges As New List(Of UndoableChange)

        ' For walls, windows, doors and dimensions, only the two end points are replaced; every
        ' other property is left alone.
        If TypeOf (l) Is Wall Then
            Dim a = CType(l, Wall)

            ' The angle and distance are measured from Geometry.Point copies of the end points,
            ' while the current value recorded for undo is the element's own FromPoint object.
            Dim wallFrom As New Geometry.Point(a.FromPoint)
            Dim wallTo As New Geometry.Point(a.ToPoint)
            Dim wallFromAngleAboutCenterPoint = parameters.Center.GetAngle(wallFrom)
            Dim wallToAngleAboutCenterPoint = parameters.Center.GetAngle(wallTo)
            Dim wallFromDistanceAboutCenterPoint = parameters.Center.Distance2D(wallFrom)
            Dim wallToDistanceAboutCenterPoint = parameters.Center.Distance2D(wallTo)

            Dim wallFromRotated As Geometry.Point = parameters.Center.Polar(wallFromAngleAboutCenterPoint + DToR(parameters.Angle), wallFromDistanceAboutCenterPoint)
            Dim wallToRotated As Geometry.Point = parameters.Center.Polar(wallToAngleAboutCenterPoint + DToR(parameters.Angle), wallToDistanceAboutCenterPoint)

            'Undoable change for wall starting point
            undoableChanges.Add(New UndoableChange(a, "FromPoint", wallFromRotated, a.FromPoint))

            'Undoable change for wall ending point
            undoableChanges.Add(New UndoableChange(a, "ToPoint", wallToRotated, a.ToPoint))

        ElseIf TypeOf (l) Is Window Then
            ' Window is tested before Door here as well, matching the order used in
            ' ReasonsForForbiddenModification.
            Dim a = CType(l, Window)

            Dim frameFrom As New Geometry.Point(a.FromPoint)
            Dim frameTo As New Geometry.Point(a.ToPoint)
            Dim frameFromAngleAboutCenterPoint = parameters.Center.GetAngle(frameFrom)
            Dim frameToAngleAboutCenterPoint = parameters.Center.GetAngle(frameTo)
            Dim frameFromDistanceAboutCenterPoint = parameters.Center.Distance2D(frameFrom)
            Dim frameToDistanceAboutCenterPoint = parameters.Center.Distance2D(frameTo)

            Dim frameFromRotated As Geometry.Point = parameters.Center.Polar(frameFromAngleAboutCenterPoint + DToR(parameters.Angle), frameFromDistanceAboutCenterPoint)
            Dim frameToRotated As Geometry.Point = parameters.Center.Polar(frameToAngleAboutCenterPoint + DToR(parameters.Angle), frameToDistanceAboutCenterPoint)

            'Undoable change for window starting point
            undoableChanges.Add(New UndoableChange(a, "FromPoint", frameFromRotated, a.FromPoint))

            'Undoable change for window ending point
            undoableChanges.Add(New UndoableChange(a, "ToPoint", frameToRotated, a.ToPoint))

        ElseIf TypeOf (l) Is ThermalBridge Then

        ElseIf TypeOf (l) Is Door Then
            Dim a = CType(l, Door)

            Dim doorFrom As New Geometry.Point(a.FromPoint)
            Dim doorTo As New Geometry.Point(a.ToPoint)
            Dim doorFromAngleAboutCenterPoint = parameters.Center.GetAngle(doorFrom)
            Dim doorToAngleAboutCenterPoint = parameters.Center.GetAngle(doorTo)
            Dim doorFromDistanceAboutCenterPoint = parameters.Center.Distance2D(doorFrom)
            Dim doorToDistanceAboutCenterPoint = parameters.Center.Distance2D(doorTo)

            Dim doorFromRotated As Geometry.Point = parameters.Center.Polar(doorFromAngleAboutCenterPoint + DToR(parameters.Angle), doorFromDistanceAboutCenterPoint)
            Dim doorToRotated As Geometry.Point = parameters.Center.Polar(doorToAngleAboutCenterPoint + DToR(parameters.Angle), doorToDistanceAboutCenterPoint)

            'Undoable change for door starting point
            undoableChanges.Add(New UndoableChange(a, "FromPoint", doorFromRotated, a.FromPoint))

            'Undoable change for door ending point
            undoableChanges.Add(New UndoableChange(a, "ToPoint", doorToRotated, a.ToPoint))

        ElseIf TypeOf (l) Is Dimension Then
            ' Dimensions get the same end-point rotation as walls.
            Dim a = CType(l, Dimension)

            Dim dimensionFrom As New Geometry.Point(a.FromPoint)
            Dim dimensionTo As New Geometry.Point(a.ToPoint)
            Dim dimensionFromAngleAboutCenterPoint = parameters.Center.GetAngle(dimensionFrom)
            Dim dimensionToAngleAboutCenterPoint = parameters.Center.GetAngle(dimensionTo)
            Dim dimensionFromDistanceAboutCenterPoint = parameters.Center.Distance2D(dimensionFrom)
            Dim dimensionToDistanceAboutCenterPoint = parameters.Center.Distance2D(dimensionTo)

            Dim dimensionFromRotated As Geometry.Point = parameters.Center.Polar(dimensionFromAngleAboutCenterPoint + DToR(parameters.Angle), dimensionFromDistanceAboutCenterPoint)
            Dim dimensionToRotated As Geometry.Point = parameters.Center.Polar(dimensionToAngleAboutCenterPoint + DToR(parameters.Angle), dimensionToDistanceAboutCenterPoint)

            'Undoable change for dimension starting point
            undoableChanges.Add(New UndoableChange(a, "FromPoint", dimensionFromRotated, a.FromPoint))

            'Undoable change for dimension ending point
            undoableChanges.Add(New UndoableChange(a, "ToPoint", dimensionToRotated, a.ToPoint))

        ElseIf TypeOf (l) Is Room Then
            'Siirretiin textpoint:ia ja siirretään polyline
            Dim a = CType(l, Room)

            'Polyline
            For Each vertex In a.Polyline.Vertexes
                ' Room vertices are changed in place through their X and Y properties, so each
                ' vertex adds two changes instead of one replacement polyline.
                Dim vertexAngleAboutCenterPoint = parameters.Center.GetAngle(vertex)
                Dim vertexDistanceAboutCenterPoint = parameters.Center.Distance2D(vertex)

                Dim vertexRotated As New Geometry.Vertex(parameters.Center.Polar(vertexAngleAboutCenterPoint + DToR(parameters.Angle), vertexDistanceAboutCenterPoint), 0)

                'Undoable change for X coordinate of vertex
                undoableChanges.Add(New UndoableChange(vertex, "X", vertexRotated.X, vertex.X))

                'Undoable change for Y coordinate of vertex
                undoableChanges.Add(New UndoableChange(vertex, "Y", vertexRotated.Y, vertex.Y))
            Next

            'TextPoint
            Dim textPointAngleAboutCenterPoint = parameters.Center.GetAngle(a.TextPoint)
            Dim textPointDistanceAboutCenterPoint = parameters.Center.Distance2D(a.TextPoint)

            ' The text point is rotated like the vertices. TextRotation below, however, stays in
            ' degrees: parameters.Angle is added without DToR, and the raw sum goes to Sanitize.
            Dim textPointRotated As Geometry.Point = parameters.Center.Polar(DToR(parameters.Angle) + textPointAngleAboutCenterPoint, textPointDistanceAboutCenterPoint)

            'Undoable change for X coordinate of textPoint
            undoableChanges.Add(New UndoableChange(a.TextPoint, "X", textPointRotated.X, a.TextPoint.X))

            'Undoable change for Y coordinate of textPoint
            undoableChanges.Add(New UndoableChange(a.TextPoint, "Y", textPointRotated.Y, a.TextPoint.Y))

            'TextRotation
            Dim modifiedTextRotation As Double = Sanitize(a.TextRotation + parameters.Angle)
            undoableChanges.Add(New UndoableChange(a, "TextRotation", modifiedTextRotation, a.TextRotation))

        ElseIf TypeOf (l) Is Slab Then
            ' Only OuterPolyline vertices are rotated for slabs. The closing Name change sets the
            ' value it already has.
            Dim a = CType(l, Slab)

            For Each vertex In a.OuterPolyline.Vertexes
                Dim vertexAngleAboutCenterPoint = parameters.Center.GetAngle(vertex)
                Dim vertexDistanceAboutCenterPoint = parameters.Center.Distance2D(vertex)

                Dim vertexRotated As New Geometry.Vertex(parameters.Center.Polar(vertexAngleAboutCenterPoint + DToR(parameters.Angle), vertexDistanceAboutCenterPoint), 0)

                'Undoable change for X coordinate of vertex
                undoableChanges.Add(New UndoableChange(vertex, "X", vertexRotated.X, vertex.X))

                'Undoable change for Y coordinate of vertex
                undoableChanges.Add(New UndoableChange(vertex, "Y", vertexRotated.Y, vertex.Y))
            Next

            'Force recalculation
            undoableChanges.Add(New UndoableChange(a, "Name", a.Name, a.Name))

        ElseIf TypeOf (l) Is Column Then

        ElseIf TypeOf (l) Is Beam Then
            Dim a = CType(l, Beam)

            ' Only the Bottom polyline's vertices are rotated for beams, each with separate X and
            ' Y changes.
            For Each vertex In a.Bottom.Vertexes
                Dim vertexAngleAboutCenterPoint = parameters.Center.GetAngle(vertex)
                Dim vertexDistanceAboutCenterPoint = parameters.Center.Distance2D(vertex)

                Dim vertexRotated As New Geometry.Vertex(parameters.Center.Polar(vertexAngleAboutCenterPoint + DToR(parameters.Angle), vertexDistanceAboutCenterPoint), 0)

                'Undoable change for X coordinate of vertex
                undoableChanges.Add(New UndoableChange(vertex, "X", vertexRotated.X, vertex.X))

                'Undoable change for Y coordinate of vertex
                undoableChanges.Add(New UndoableChange(vertex, "Y", vertexRotated.Y, vertex.Y))
            Next

            'Force recalculation
            undoableChanges.Add(New UndoableChange(a, "Name", a.Name, a.Name))
        ElseIf TypeOf (l) Is Text Then
            ' Text gets its anchor point rotated, and its Angle gets parameters.Angle added in
            ' degrees, passed through Sanitize.
            Dim a = CType(l, Text)

            Dim textPointAngleAboutCenterPoint = parameters.Center.GetAngle(a.Point)
            Dim textPointDistanceAboutCenterPoint = parameters.Center.Distance2D(a.Point)

            Dim textPointRotated As Geometry.Point = parameters.Center.Polar(DToR(parameters.Angle) + textPointAngleAboutCenterPoint, textPointDistanceAboutCenterPoint)

            undoableChanges.Add(New UndoableChange(a.Point, "X", textPointRotated.X, a.Point.X))
            undoableChanges.Add(New UndoableChange(a.Point, "Y", textPointRotated.Y, a.Point.Y))

            Dim textAngle As Double = Sanitize(a.Angle + parameters.Angle)
            undoableChanges.Add(New UndoableChange(a, "Angle", textAngle, a.Angle))

        ElseIf TypeOf (l) Is Annotation Then
            ' Only the annotation's Center point moves; no angle property is changed.
            Dim a = CType(l, Annotation)

            Dim annotationCenterPointAngleAboutCenterPoint = parameters.Center.GetAngle(a.Center)
            Dim annotationCenterPointDistanceAboutCenterPoint = parameters.Center.Distance2D(a.Center)

            Dim annotationCenterPointRotated As Geometry.Point = parameters.Center.Polar(DToR(parameters.Angle) + annotationCenterPointAngleAboutCenterPoint, annotationCenterPointDistanceAboutCenterPoint)

            undoableChanges.Add(New UndoableChange(a.Center, "X", annotationCenterPointRotated.X, a.Center.X))
            undoableChanges.Add(New UndoableChange(a.Center, "Y", annotationCenterPointRotated.Y, a.Center.Y))

        ElseIf TypeOf (l) Is Rectangle Then
            ' Only the BottomLeft corner is rotated. No rotation or size change is recorded, so
            ' the rectangle keeps its orientation around the new corner.
            Dim a = CType(l, Rectangle)

            Dim rectangleMarkPointAngleAboutCenterPoint = parameters.Center.GetAngle(a.BottomLeft)
            Dim rectangleMarkPointAngleDistanceAboutCenterPoint = parameters.Center.Distance2D(a.BottomLeft)

            Dim rectangleMarkPointRotated As Geometry.Point = parameters.Center.Polar(DToR(parameters.Angle) + rectangleMarkPointAngleAboutCenterPoint, rectangleMarkPointAngleDistanceAboutCenterPoint)

            undoableChanges.Add(New UndoableChange(a.BottomLeft, "X", rectangleMarkPointRotated.X, a.BottomLeft.X))
            undoableChanges.Add(New UndoableChange(a.BottomLeft, "Y", rectangleMarkPointRotated.Y, a.BottomLeft.Y))

        Else
            ' Every other element type is passed to _ExtraTools with the centre and the angle in
            ' degrees passed separately; whatever it returns is appended unchanged.
            undoableChanges.AddRange(_ExtraTools.GetRotationChanges(l, parameters.Center, parameters.Angle))
        End If

        Return undoableChanges

    End Function

    ''' <summary>
    ''' Any exception raised while reading the clipboard is treated as having no "ArchEls" data, so
    ''' the result is False instead of an error.
    ''' </summary>
    Private Function HaveDataForPaste() As Boolean
        Try
            Return WindowsForms.Util.ClipboardContainsData("ArchEls")
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#End Region

End Class

End Namespace
