' Handles property-grid button clicks for electrical elements, maps tool command names to help
' topics, and computes the point and angle changes for rotating or mirroring electrical symbols
' and cable lines. Each method builds a list of Undo.UndoableChange records, each holding a target
' object, a property name and its new and old values, and returns the list to the caller. A few
' button cases also push the new value straight into the grid. The dialogs use the shared
' VDControl document and the _project product lists. The "pvstrings_names" button is handed on to
' PVStringsNamesClicked.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Graphs
Imports VelmeMex.Math
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Localization
Imports VelmeMex.Documents.Events
Imports VelmeMex.Documents
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Applications



Namespace Tools

    Partial Public Class ElectricalTools
        Implements IEditingTools


#Region "Property Grid Click"


        ''' <summary>
        ''' Specifies what happens with Property Grid Button is Clicked.
        ''' Returns the undo actions done to the selection.
        ''' </summary>
        ''' <param name="pg">The property grid</param>
        ''' <param name="propertyPath">Property path of source property</param>
        ''' <param name="propetyFullPath">Property full path of source property</param>
        ''' <param name="selection">The selected elements</param>
        ''' <returns>The undo actions done to the selection</returns>
        Public Function PropertyGridButtonClicked(ByVal pg As WindowsForms.XPropertyGrid,
                                                  ByVal propertyPath As String,
                                                  ByVal propetyFullPath As String,
                                                  ByVal selection As System.Collections.Generic.IEnumerable(Of Object)) As List(Of Undo.UndoableChange) Implements IEditingTools.PropertyGridButtonClicked

            ' An empty list is returned whenever nothing changes, a dialog is cancelled or the
            ' property path has no case below.
            Dim result As New List(Of Undo.UndoableChange)

            ' Every case below reads selection(0) as the representative element, so an empty
            ' selection must return before any of them runs.
            If selection.Count = 0 Then Return result

            ' The path is lowercased, so matching ignores case; a path with no matching case falls
            ' through and returns no changes.
            Select Case propertyPath.ToLowerInvariant

                '---------------Symbols-----------
                Case "linetype"
                    ' The VectorDraw dialog is bound to the active document so it offers that
                    ' document's line types.
                    Dim dlg As New VectorDraw.Professional.Dialogs.VdrawDialogs(VDControl.BaseControl.ActiveDocument, VDControl)
                    ' The first element's value stands for the whole selection and is reused as
                    ' the old value in every undo record.
                    Dim oldValue As String = Reflection.PropertiesUtil.GetPropertyValue(propertyPath, selection(0)).ToString
                    ' If that name is not found in the document's line type table, the dialog
                    ' opens on the table's first entry.
                    Dim newValue As VectorDraw.Professional.vdPrimaries.vdLineType = VDControl.BaseControl.ActiveDocument.LineTypes.FindName(oldValue)
                    If newValue Is Nothing Then newValue = VDControl.BaseControl.ActiveDocument.LineTypes(0)
                    newValue = dlg.GetLineTypeDlg(newValue, False)

                    ' The names are compared without case, so a change that only alters letter
                    ' case records nothing.
                    If newValue.Name.ToLowerInvariant <> oldValue.ToLowerInvariant Then
                        For Each l As Object In selection
                            result.Add(New Undo.UndoableChange(l, propertyPath, newValue.Name, oldValue))
                        Next
                        ' Besides the returned undo records, the grid itself is given the new name
                        ' so it shows the choice at once.
                        pg.SetPropertyValue(propertyPath, newValue.Name)
                    End If

                Case "lineweight"
                    ' As with line type, the first element's LineWeight supplies the value the
                    ' dialog starts from.
                    Dim oldLW As VectorDraw.Professional.Constants.VdConstLineWeight = vdUtil.Lines.GetVDLineWeight(Reflection.PropertiesUtil.GetPropertyValue("LineWeight", selection(0)))
                    Dim newLW As VectorDraw.Professional.Constants.VdConstLineWeight = (New VectorDraw.Professional.Dialogs.VdrawDialogs(VDControl.BaseControl.ActiveDocument, VDControl)).GetLineWeightDlg(oldLW)

                    If oldLW <> newLW Then

                        'Only Lineweight changes here since PenWidth is the same for Print and not in proportion to plot

                        Dim nLW As Double = System.Math.Round(newLW / 100, 2)

                        ' nLW is the chosen enum value divided by 100 and rounded to two decimals,
                        ' so a value of 25 stores 0.25. Unlike the line type case, each element's
                        ' own current LineWeight is read as its old value.
                        For Each l As Object In selection
                            result.Add(New Undo.UndoableChange(l, "LineWeight", nLW, Reflection.PropertiesUtil.GetPropertyValue("LineWeight", l)))
                        Next
                        pg.SetPropertyValue(propertyPath, nLW)
                    End If

                Case "penwidth"
                    ' The first element's pen width is multiplied by 10 before conversion, so 0.25
                    ' is passed to GetVDLineWeight as 2.5.
                    Dim oldPW As Double = Reflection.PropertiesUtil.GetPropertyValue("PenWidth", selection(0))
                    Dim oldLW As VectorDraw.Professional.Constants.VdConstLineWeight = vdUtil.Lines.GetVDLineWeight(oldPW * 10)
                    Dim dlg As VectorDraw.Professional.Dialogs.GetLineWeightDialog = VectorDraw.Professional.Dialogs.GetLineWeightDialog.Show(VDControl.BaseControl.ActiveDocument, VDControl, oldLW)
                    ' A cancelled dialog or a negative finalSelected records no change.
                    If dlg.DialogResult = DialogResult.OK AndAlso dlg.finalSelected >= 0 Then

                        ' The selection is divided by 1000 and rounded to three decimals, so 250
                        ' becomes 0.25.
                        Dim nPW As Double = System.Math.Round(dlg.finalSelected / 1000, 3)

                        For Each l As Object In selection
                            ' Every element is given the first element's pen width as its old
                            ' value.
                            result.Add(New Undo.UndoableChange(l, "PenWidth", nPW, oldPW))
                        Next
                        pg.SetPropertyValue(propertyPath, nPW)
                    End If

                Case "modelfamily"
                    'Opens the model's web page in the browser.
                    Dim url As String = Reflection.PropertiesUtil.GetPropertyValue("ModelURL", selection(0))
                    ' Any failure to start the process is caught and ignored, so a missing or
                    ' invalid URL does nothing. No undo record is made in this case.
                    Try
                        System.Diagnostics.Process.Start(url)
                    Catch ex As Exception
                    End Try

                ' Only the first element's type decides the product category and project list, and
                ' only that element gets a Model change, even when more are selected.
                Case "modelname" 'all component libraries
                    'Set the model that is selected to the same with the same family or renewable energy type
                    If TypeOf selection(0) Is Battery_Symbol Then
                        Dim symbol As Battery_Symbol = selection(0)
                        Dim frm As New VelmeMex.Products.UI.frmSelectProjectProducts(VelmeMex.Products.Categories.Batteries, _project.Batteries, _project)
                        ' The element's current model is passed to the dialog, and a result other
                        ' than OK leaves the model alone.
                        If frm.ShowDialog(symbol.Model) = DialogResult.OK Then
                            Dim nModel As Products.BatteryModel = frm.SelectedModel
                            ' OK with no model chosen records nothing.
                            If nModel IsNot Nothing Then
                                result.Add(New Undo.UndoableChange(symbol, "Model", nModel, symbol.Model))
                            End If
                        End If
                        ' The form is disposed on every path through this branch; the other two
                        ' branches repeat the same pattern for inverters and PV modules.
                        frm.Dispose()
                    ElseIf TypeOf selection(0) Is Inverter_Symbol Then
                        Dim symbol As Inverter_Symbol = selection(0)
                        Dim frm As New VelmeMex.Products.UI.frmSelectProjectProducts(VelmeMex.Products.Categories.PVInverters, _project.PVInverters, _project)
                        If frm.ShowDialog(symbol.Model) = DialogResult.OK Then
                            Dim nModel As Products.PVInverterModel = frm.SelectedModel
                            If nModel IsNot Nothing Then
                                result.Add(New Undo.UndoableChange(symbol, "Model", nModel, symbol.Model))
                            End If
                        End If
                        frm.Dispose()
                    ElseIf TypeOf selection(0) Is PVStringFloorPlan Then
                        Dim symbol As PVStringFloorPlan = selection(0)
                        Dim frm As New VelmeMex.Products.UI.frmSelectProjectProducts(VelmeMex.Products.Categories.PVModules, _project.PVModules, _project)
                        If frm.ShowDialog(symbol.Model) = DialogResult.OK Then
                            Dim nModel As Products.PVModuleModel = frm.SelectedModel
                            If nModel IsNot Nothing Then
                                result.Add(New Undo.UndoableChange(symbol, "Model", nModel, symbol.Model))
                            End If
                        End If
                        frm.Dispose()
                    End If

                Case "pvstrings_names"
                    ' Elements that are not Architectural.Elements.Element are filtered out, and
                    ' the helper's list is returned directly.
                    Return PVStringsNamesClicked(selection.OfType(Of Architectural.Elements.Element).ToList())

                Case "name"
                    ' The old name is read before the type check, but only Inverter_Symbol has a
                    ' case. Any other element type records no rename.
                    Dim oldName As String = Reflection.PropertiesUtil.GetPropertyValue("Name", selection(0))

                    Select Case True
                        Case TypeOf selection(0) Is Inverter_Symbol
                            Dim armSymb As Inverter_Symbol = selection(0)
                            ' The rename is offered only when the symbol has an associated
                            ' inverter, whose ShortName becomes the proposed name.
                            If armSymb.Inverter IsNot Nothing Then
                                ' The prompt is built from localized strings plus both names, and
                                ' only a Yes answer records the change.
                                If MsgBox(_Strings.LocalizedString("Msg_FromName") & oldName & vbCrLf &
                                      _Strings.LocalizedString("Msg_ByName") & armSymb.Inverter.ShortName, MsgBoxStyle.YesNo + MsgBoxStyle.Question, _Strings.LocalizedString("Msg_Title")) = MsgBoxResult.Yes Then

                                    result.Add(New Undo.UndoableChange(armSymb, "Name", armSymb.Inverter.ShortName, oldName))
                                End If
                            End If
                    End Select
                Case "solarradiationsource"
                    ' The PV output form gets the first element and is shown modally. Nothing is
                    ' added to the result, so this button produces no undo records.
                    Dim frmOutput As New frmPVOutput(selection(0))
                    frmOutput.ShowDialog()
                    frmOutput.Dispose()
            End Select

            Return result
        End Function

        ''' <summary>
        ''' Checks if New is attempted to select or create new PVString and makes appropriate checks and changes
        ''' </summary>
        ''' <param name="selection"></param>
        ''' <returns></returns>
        Private Function PVStringsNamesClicked(ByVal selection As List(Of Architectural.Elements.Element)) As List(Of Undo.UndoableChange)

            ' Result of the PV string edit: remove records, then add records, then the form's own
            ' changes.
            Dim result As New List(Of Undo.UndoableChange)

            ' Only a PVArray_Symbol as the first element is handled; anything else yields no
            ' changes.
            If TryCast(selection(0), PVArray_Symbol) Is Nothing Then Return result

            Dim _pv As PVArray_Symbol = selection(0)
            ' Using disposes the edit form on each of the early returns inside the block.
            Using frmPVEdit As New frmEditPVArrayStrings(_project, _pv)
                If frmPVEdit.ShowDialog <> DialogResult.OK Then Return result

                Dim changes = frmPVEdit.GetChanges
                ' If the form reports no changes, the array's existing strings are left untouched
                ' even after OK.
                If changes.Count = 0 Then Return result

                'Remove old ones
                For Each r In _pv.PVStrings
                    ' The string list is replaced wholesale: each current string gets a removal
                    ' record first. The list is not altered while it is iterated, because these
                    ' are only records.
                    result.Add(Undo.UndoableChange.RemoveFromList(r, _pv.PVStrings))
                Next

                'Add new ones
                For Each pvs In frmPVEdit.GetPvStrings


                    ' Each string from the form goes into the list wrapped in an ObjectReference
                    ' whose Obj is the string.
                    Dim objRef As New DataTypes.ObjectReference With {.Obj = pvs}

                    result.Add(Undo.UndoableChange.AddToList(objRef, _pv.PVStrings))
                Next

                ' The form's own changes are placed after the list removals and additions.
                result.AddRange(changes)

                Return result
            End Using

        End Function


        ''' <summary>
        ''' Specifies what happens with PropertyGridListIndexChanged, but Selection changed.
        ''' </summary>
        ''' <param name="sender">The property grid</param>
        ''' <param name="listprodata">The PropData that hold the list that their index changed</param>
        ''' <param name="ActiveObject">The active element that is bound to the property grid</param>
        ''' <param name="ActiveIndex">The new index</param>
        ''' <remarks></remarks>
        Public Sub PropertyGridListIndexChanged(ByVal sender As WindowsForms.XPropertyGrid, ByVal listprodata As PropData, ByVal ActiveObject As Object, ByVal ActiveIndex As Integer) Implements IEditingTools.PropertyGridListIndexChanged

        End Sub

        Public Sub PropertyGridChangedData(ByVal sender As XControl, cmd As Undo.Command, propertyItem As PropData, ByVal BoundObject As Object) Implements IEditingTools.PropertyGridChangedData

            Select Case True
                Case TypeOf BoundObject Is eSymbol

            End Select

        End Sub

#End Region

        ''' <summary>
        ''' Specifies what happens with help system, when requested pressing F1 when the specific command executes
        ''' </summary>
        ''' <param name="cmd">The command</param>
        ''' <returns>The relative path to local help file to open.</returns>
        Public Function GetHelpTopic(ByVal cmd As String) As String Implements Architectural.Tools.IEditingTools.GetHelpTopic
            ' The command name is lowercased, and an unknown command returns an empty string. Each
            ' path is relative to the local help.
            Select Case cmd.ToLowerInvariant

                Case "pv_stringtool"
                    Return "project/buildingmodel/electrical/pvstring-floorplan"
                Case "switchtool"
                    Return "libraries/symbols/apparatus-power/wall-switches"
                Case "lighttool"
                    Return "libraries/symbols/apparatus-power/light-general"
                Case "fluorescenttool"
                    Return "libraries/symbols/apparatus-power/light-fluorescent"
                Case "ledtool"
                    Return "libraries/symbols/apparatus-power/light-led"
                Case "sockettool"
                    Return "libraries/symbols/apparatus-power/sockets-schuco"
                Case "appliancetool"
                    Return "libraries/symbols/apparatus-power/appliances-other"
                Case "cookingtool"
                    Return "libraries/symbols/apparatus-power/appliances-cooking"
                Case "cleaningtool"
                    Return "libraries/symbols/apparatus-power/appliances-cleaning"
                Case "airconditioningtool"
                    Return "libraries/symbols/apparatus-power/appliances-airconditioning"
                ' These symbol tools share one general symbols help page.
                Case "pinakastool", "enginetool", "earthingtool", "cablesymboltool", "energymetertool", "lowvoltagetool", "junctionboxtool"
                    Return "project/buildingmodel/electrical/symbols"
                Case "cablelinetool"
                    Return "project/buildingmodel/electrical/cablelines"
                Case Else
                    Return ""
            End Select
        End Function



        ''' <summary>
        ''' Gets all rotation compatible change for the given object, if applicable given the rotation info
        ''' </summary>
        ''' <param name="l"></param>
        ''' <param name="Center"></param>
        ''' <param name="Angle"></param>
        ''' <returns></returns>
        Public Function GetRotationChanges(ByVal l As Architectural.Elements.Element, ByVal Center As VelmeMex.Geometry.Point, ByVal Angle As Double) As List(Of Undo.UndoableChange) Implements IEditingTools.GetRotationChanges

            ' Only eSymbol and CableLine produce changes; any other element returns an empty list.
            Dim result As New List(Of Undo.UndoableChange)

            If TypeOf l Is eSymbol Then
                Dim ot As eSymbol = CType(l, eSymbol)
                ' The insertion point is rotated about Center by keeping its distance and adding
                ' Angle, converted from degrees to radians, to its direction. For example, Center
                ' (0,0), point (10,0) and Angle 90 give direction π/2 at distance 10, so the new
                ' point is (0,10).
                Dim lAngle As Double = Center.GetAngle(ot.InsertionPoint)
                Dim lDistance As Double = Center.Distance2D(ot.InsertionPoint)
                Dim nInsPoint = Center.Polar(lAngle + Geometry.Angle.DToR(Angle), lDistance)
                ' X and Y are recorded as separate changes on the InsertionPoint object rather
                ' than replacing the point.
                result.Add(New Undo.UndoableChange(ot.InsertionPoint, "X", nInsPoint.X, ot.InsertionPoint.X))
                result.Add(New Undo.UndoableChange(ot.InsertionPoint, "Y", nInsPoint.Y, ot.InsertionPoint.Y))

                ' Rotation stays in degrees and the sum is passed through Sanitize. For example,
                ' 300 plus 90 gives 390 before sanitizing.
                Dim nRot As Double = Geometry.Angle.Sanitize(ot.Rotation + Angle)
                result.Add(New Undo.UndoableChange(ot, "Rotation", nRot, ot.Rotation))

            ElseIf TypeOf l Is CableLine Then
                Dim ot As CableLine = CType(l, CableLine)
                ' Each polyline vertex is rotated about Center the same way as a symbol's
                ' insertion point, and its X and Y are recorded on the vertex itself.
                For Each v As Geometry.Vertex In ot.Polyline.Vertexes

                    Dim vAngle As Double = Center.GetAngle(v)
                    Dim vDistance As Double = Center.Distance2D(v)

                    Dim nPoint As New Geometry.Vertex(Center.Polar(vAngle + Geometry.Angle.DToR(Angle), vDistance))
                    result.Add(New Undo.UndoableChange(v, "X", nPoint.X, v.X))
                    result.Add(New Undo.UndoableChange(v, "Y", nPoint.Y, v.Y))
                Next

                ' Name is recorded with equal new and old values, so the line itself appears in
                ' the list alongside its vertex changes.
                result.Add(New Undo.UndoableChange(ot, "Name", ot.Name, ot.Name))

            End If

            Return result

        End Function

        ''' <summary>
        ''' Gets all mirror compatible change for the given object
        ''' </summary>
        ''' <param name="l"></param>
        ''' <param name="AxisCoordinate">The coordinate of the axis. If on vertical axis, gets the x (horizontal projection), otherwise y is used (horizontal projection)</param>
        ''' <param name="OnVerticalAxis">True-> changes must be done based on verical symmetry axis (horizontal projection) else on horizontal symmetry axis (vertical projection)</param>
        ''' <returns></returns>
        Public Overloads Function GetMirrorChanges(ByVal l As Architectural.Elements.Element, ByVal AxisCoordinate As Double, ByVal OnVerticalAxis As Boolean) As List(Of Undo.UndoableChange) Implements IEditingTools.GetMirrorChanges

            ' The axis is a segment from -99999 to 99999 along its direction, passing through
            ' AxisCoordinate.
            Dim bigLength As Double = 99999
            Dim axis As Geometry.Line
            ' A vertical axis has x fixed at AxisCoordinate, and a horizontal one has y fixed
            ' there.
            If OnVerticalAxis Then
                axis = New Geometry.Line(New Geometry.Point(AxisCoordinate, -bigLength), New Geometry.Point(AxisCoordinate, bigLength))
            Else
                axis = New Geometry.Line(New Geometry.Point(-bigLength, AxisCoordinate), New Geometry.Point(bigLength, AxisCoordinate))
            End If

            ' Only eSymbol and CableLine produce changes; other elements return an empty list.
            Dim result As New List(Of Undo.UndoableChange)

            If TypeOf l Is eSymbol Then
                Dim ot As eSymbol = CType(l, eSymbol)
                ' A point is mirrored by projecting it onto the axis, reversing the direction from
                ' that projection by adding π, and keeping the distance. For example, vertical
                ' axis x=5 and point (8,2) give projection (5,2), direction 0 and distance 3, so
                ' the new point is (2,2).
                Dim vFrom As Geometry.Point = ot.InsertionPoint.GetProjection(axis)
                Dim vAngle As Double = vFrom.GetAngle(ot.InsertionPoint)
                Dim vDistance As Double = vFrom.Distance2D(ot.InsertionPoint)
                ' A vertical axis negates the rotation, and a horizontal axis gives 180 minus it.
                ' So 30 becomes -30 or 150 before Sanitize.
                Dim rot As Double = -ot.Rotation
                If Not OnVerticalAxis Then rot = 180 - ot.Rotation
                rot = Geometry.Angle.Sanitize(rot)
                Dim newPoint As Geometry.Point = vFrom.Polar(vAngle + System.Math.PI, vDistance)
                result.Add(New Undo.UndoableChange(ot.InsertionPoint, "X", newPoint.X, ot.InsertionPoint.X))
                result.Add(New Undo.UndoableChange(ot.InsertionPoint, "Y", newPoint.Y, ot.InsertionPoint.Y))
                result.Add(New Undo.UndoableChange(ot, "Rotation", rot, ot.Rotation))

                ' The tag point is mirrored separately with the same projection method, so the
                ' label moves to the opposite side of the axis along with the symbol.
                vFrom = ot.TagPoint.GetProjection(axis)
                vAngle = vFrom.GetAngle(ot.TagPoint)
                vDistance = vFrom.Distance2D(ot.TagPoint)

                newPoint = vFrom.Polar(vAngle + System.Math.PI, vDistance)
                result.Add(New Undo.UndoableChange(ot.TagPoint, "X", newPoint.X, ot.TagPoint.X))
                result.Add(New Undo.UndoableChange(ot.TagPoint, "Y", newPoint.Y, ot.TagPoint.Y))

            ElseIf TypeOf l Is CableLine Then
                Dim ot As CableLine = CType(l, CableLine)

                ' Each polyline vertex is reflected about the axis the same way, with X and Y
                ' recorded on the vertex itself.
                For Each v As Geometry.Vertex In ot.Polyline.Vertexes
                    Dim vFrom As Geometry.Point = v.GetProjection(axis)
                    Dim vAngle As Double = vFrom.GetAngle(v)
                    Dim vDistance As Double = vFrom.Distance2D(v)

                    Dim newPoint As New Geometry.Vertex(vFrom.Polar(vAngle + System.Math.PI, vDistance))

                    result.Add(New Undo.UndoableChange(v, "X", newPoint.X, v.X))
                    result.Add(New Undo.UndoableChange(v, "Y", newPoint.Y, v.Y))
                Next

                ' As in rotation, an unchanged Name record adds the cable line itself to the list.
                result.Add(New Undo.UndoableChange(ot, "Name", ot.Name, ot.Name))

            End If

            ' The list holds only recorded changes; nothing on the element is modified here.
            Return result

        End Function


    End Class

End Namespace
