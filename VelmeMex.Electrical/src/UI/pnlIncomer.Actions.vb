' Refreshes the incomer panel's display of its upstream protective device and carries out the
' panel's commands. RefreshBackupProtectiveDevice reads the active pinakas's incomer circuit and
' sets a picture, labels and colours according to whether an overcurrent material is present and
' whether the incomer current was set manually. Action maps a command string, ignoring case, to
' reports, drawing export, feeder library import and export, material edits, clipboard work and
' undo/redo. Each edit is wrapped in a command object, raised through DataChanged and then passed
' to HandleUndoRedo with "AfterDo", in that order. Most edits are delegated to _pnlDistribution,
' whose ActiveMaterial and ActiveNode supply the current selection.
Imports VectorDraw.Render
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry

Imports VelmeMex
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Data
Imports VelmeMex.Data.Querier
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Licensing
Imports VelmeMex.Math
Imports VelmeMex.Models
Imports VelmeMex.NationalStandards
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
Partial Class pnlIncomer
    Inherits System.Windows.Forms.UserControl
    Implements Toolsets.IHasToolSet
    Implements WindowsForms.ILocalizable
    Implements WindowsForms.IReceivesActions
    Implements WindowsForms.IRaisesGenericEvent
    Implements IDistributionControl
    Implements IDataChanger

#Region "Private Members"

#End Region

#Region "UI"

    Private Sub RefreshBackupProtectiveDevice()
        ' Exits without touching any control when there is no active pinakas or no incomer cable,
        ' so the labels keep whatever they showed before.
        If Me.ActivePinakas Is Nothing Then Exit Sub
        If Me.ActivePinakas.IncomerCircuit.Cable Is Nothing Then Exit Sub
        ' Resets the In label to neutral colours before branching, so a red warning from an
        ' earlier refresh does not remain once a device exists or InIncomer becomes non-zero.
        With LabelIncomer_In
            .BackColor = Color.Transparent
            .ForeColor = Color.Black
        End With
        Dim IC As Elements.Circuit = Me.ActivePinakas.IncomerCircuit
        If Not IC.OvercurrentMaterial Is Nothing Then
            With Me.PictureBox4
                .Image = Imaging.Utils.GetImage(IC.OvercurrentMaterial.ImageFileName)
            End With
            ' Joins the panel short name and the material's Attribute1 with a dot, e.g. "P1" and
            ' "Q1" give "P1.Q1".
            With Me.Label111
                .Text = String.Format("{0}.{1}", IC.Pinakas.ShortName, IC.OvercurrentMaterial.Attribute1)
            End With
            ' Label112 and the In label are both highlighted yellow only while InIncomerManually
            ' is set.
            With Me.Label112
                .Visible = True
                .BackColor = If(Me.ActivePinakas.InIncomerManually, Color.Yellow, Color.Transparent)
            End With
            With LabelIncomer_In
                .BackColor = If(Me.ActivePinakas.InIncomerManually, Color.Yellow, Color.Transparent)
                .ForeColor = Color.Black
            End With
            ' Label114 starts hidden and is shown only for moulded case or air circuit breakers,
            ' where it carries MCCBSettingCurrent; Label112 gets the device's full name in every
            ' case of this branch.
            With Me.Label114
                .Visible = False
                Me.Label112.Text = Me.IncomerCircuitProtectiveDeviceFullName
                Select Case IC.OvercurrentMaterial.ProtectiveDevice
                    Case Libraries.Material.ProtectiveDeviceTypes.Moulded_case_circuit_breaker, Libraries.Material.ProtectiveDeviceTypes.Air_circuit_breaker
                        .Visible = True
                        .Text = IC.MCCBSettingCurrent
                End Select
            End With
        Else
            ' Without an overcurrent material, an exclamation image and a fixed message replace
            ' the device details, and both detail labels are hidden.
            With Me.PictureBox4
                .Image = Imaging.Utils.GetImage("Common\exclamation_128.png")
            End With
            With Me.Label111
                .Text = "No overcurrent material !!"
            End With
            With Me.Label112
                .Visible = False
            End With
            With Me.Label114
                .Visible = False
            End With
            ' The red-on-yellow warning appears only when there is no overcurrent material and
            ' InIncomer is zero.
            If Me.ActivePinakas.InIncomer = 0 Then
                With LabelIncomer_In
                    .BackColor = Color.Red
                    .ForeColor = Color.Yellow
                End With
            End If
        End If
    End Sub

#End Region

#Region "Actions"

    ''' <summary>
    ''' Returns False when a command is refused (one of two application ids, no active pinakas, or
    ''' an already existing feeder) and True otherwise, including for commands it does not
    ''' recognise.
    ''' </summary>
    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "print", "preview", "distribution-print", "distribution-pdf" 'distribution preview incomer report 
                ' Printing and previewing are refused when the current application id is 20.
                If Application.Current.Id = 20 Then Return False
                'Create the report document
                Dim d As New Documents.Document("", _
                                       Documents.Template.Reports("", Nothing), "VelmeMex", "", "", Date.Now, "", True)
                ' Print restriction and watermarking of the report follow the license
                ' restrictions.
                d.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
                d.IsWatermarked = License.Instance.Restrictions.WatermarkedReports
                'Get a pinakas
                Dim N As TreeNode = Me._pnlDistribution.MyTree.SelectedNode
                ' The report classes take a list of panels; here it holds only the active pinakas.
                Dim CHC As New ExtendedList(Of Pinakas)
                CHC.Add(Me.ActivePinakas)

                ' Select Case True picks the report class by the exact runtime type of the incomer
                ' cable's grouping, since GetType Is compares exact types and a derived type would
                ' match none of these cases.
                With Me.ActivePinakas.IncomerCable.Grouping
                    Select Case True
                        Case .GetType Is GetType(Elements.GroupingHD384)
                            d.Sections.Add(New Electrical.Reports.SupplyCableCalculationHD384(d, Me.ActiveProject, CHC))
                        Case .GetType Is GetType(Elements.GroupingIEC60364)
                            d.Sections.Add(New Electrical.Reports.SupplyCableCalculationIEC60364(d, Me.ActiveProject, CHC))
                        Case .GetType Is GetType(Elements.GroupingBS7671)
                            d.Sections.Add(New Electrical.Reports.SupplyCableCalculationBS7671(d, Me.ActiveProject, CHC))
                        Case .GetType Is GetType(Elements.GroupingIEC60502_2)
                            d.Sections.Add(New Electrical.Reports.SupplyCableCalculationIEC60502_2(d, Me.ActiveProject, CHC))
                    End Select
                End With

                ' The document takes its title from its first section, and the file name is
                ' obtained by passing that title through Me(...).
                d.Title = d.Sections(0).Title
                d.Sections(0).ForceEvenPageCount = False
                Dim FName As String = Me(d.Title) : Dim F As String = Application.Current.Folders.MyDocumentsFolder(FName)
                ' For "distribution-pdf" the user picks the path, starting in the project's
                ' PriorityExportFolder, and the PDF is produced with the license watermark text;
                ' other commands write under My Documents and open it through
                ' PDFConverter_UI.ProduceView.
                If cmd.ToLowerInvariant = "distribution-pdf" Then
                    F = Dialogs.SaveFileAs("", Me.ActiveProject.PriorityExportFolder, FName, "PDF Files (*.pdf)|*.pdf")
                    PDFConverter.ProduceAndShow(d, F, License.Instance.Restrictions.WatermarkText1)
                Else
                    F = Application.Current.Folders.MyDocumentsFolder(FName)
                    With New PDFConverter_UI
                        .ProduceView(d, F, True)
                    End With
                End If

            Case "distribution-todrawing"
                ' Export to drawings is refused when the current application id is 21, and it
                ' needs an active node.
                If Application.Current.Id = 21 Then Return False
                If Not (_pnlDistribution.ActiveNode Is Nothing) Then
                    ' The drawings folder is requested through GenericEvent with
                    ' "GetProjectDrawings"; only if a handler has left a DrawingsFolder in arg_ is
                    ' anything added.
                    Dim arg_ = Nothing : RaiseEvent GenericEvent(Me, "GetProjectDrawings", arg_)
                    If arg_ IsNot Nothing AndAlso TypeOf arg_ Is DrawingsFolder Then
                        ' One entry, keyed by the active node's name and holding the distribution
                        ' panel's vdDocument, is handed to the drawings panel.
                        Dim d As New Dictionary(Of String, vdDocument)
                        d.Add(_pnlDistribution.ActiveNode.Name, _pnlDistribution.VdDocument)
                        VelmeMex.Architectural.UI.pnlDrawings.AddDocumentsToDrawings(d, DirectCast(arg_, DrawingsFolder))
                    End If
                End If

            Case "materialsfromlib" 'import from lib a starter that matches current circuit's materials => after this replace all materials with those of the starter
                ' The feeder to preselect is searched first in the shared library and then in the
                ' user feeders; it stays Nothing when neither matches the current materials.
                Dim F = Feeders.SharedLib.GetFeederToMatch(Me.ActiveIncomerCircuit.Materials)
                If F Is Nothing Then F = _UserFeeders.GetFeederToMatch(Me.ActiveIncomerCircuit.Materials)

                ' The selection dialog is filtered by the pinakas's voltage type and phases, the
                ' Incomers category and the standard's materials manufacturer.
                Dim SF As New frmLibSelectFeeder(Me.ActivePinakas.NodeVoltageType, Me.ActivePinakas.Phases, FeederCategory.Types.Incomers, _
                                                 Me._ES.MaterialsManufacturer, F)
                If SF.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Clearing the old list and adding every material of the chosen feeder go into
                    ' one change list, so a single command holds the whole replacement and its
                    ' undo.
                    Dim UndoableChanges As New List(Of UndoableChange)
                    UndoableChanges.AddRange(UndoableChange.ClearListChanges(Me.ActiveIncomerCircuit.Materials, ""))
                    For Each M As Material In SF.Feeder.GetMaterials
                        Dim S As New SwitchgearMaterial(Me.ActiveIncomerCircuit, M, Me._ES)
                        UndoableChanges.Add(UndoableChange.AddToList(S, Me.ActiveIncomerCircuit.Materials, Nothing, "", -1))
                    Next M
                    Dim ElCmd As New ElementCommand(UndoableChanges, "", Me.ActivePinakas, Me.ActivePinakas, Nothing, CType(Nothing, List(Of VelmeMex.Electrical.Elements.BusbarElement)), Nothing, False)
                    ElCmd.ActiveBusbarElementBeforeExecution = Me.ActiveIncomerCircuit : ElCmd.ActiveBusbarElementAfterExecution = Me.ActiveIncomerCircuit
                    ' The command asks for busbar elements to be reloaded but not panels.
                    ElCmd.ReloadBusBarElements = True : ElCmd.ReloadPanels = False
                    RaiseEvent DataChanged(ElCmd, Me)
                    Me.HandleUndoRedo("AfterDo", ElCmd)
                    ' Only after the command is raised and recorded are materials recalculated and
                    ' the circuit drawing, photos, controls and tool states refreshed.
                    Me.ActivePinakas.CalculateMaterials()
                    Me._pnlDistribution.UpdateCircuitDrawing(Me.ActiveIncomerCircuit)
                    Me._pnlDistribution.UpdateBusbarElementPhotos(Me.ActiveIncomerCircuit)
                    Me._Controls.Update("")
                    Me.EnableDisableTools() : Me.EnableDisableControls()
                End If

            Case "materialstolib"
                ' Saving to the library is refused when a feeder with the same materials already
                ' exists, first checked in the shared library and then in the user feeders, and
                ' the message names its category and code.
                If Me.ActivePinakas Is Nothing Then Return False
                Dim F = Feeders.SharedLib.GetFeederToMatch(Me.ActiveIncomerCircuit.Materials)
                If Not F Is Nothing Then
                    MessageBox.Show(Strings("VelmemexFeederExists").Replace("@Category@", F.Category.Name).Replace("@Feeder@", F.Code), _
                                    Strings("FeederExistsTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False : End If
                F = _UserFeeders.GetFeederToMatch(Me.ActiveIncomerCircuit.Materials)
                If Not F Is Nothing Then
                    MessageBox.Show(Strings("UserFeederExists").Replace("@Category@", F.Category.Name).Replace("@Feeder@", F.Code), _
                                    Strings("FeederExistsTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False : End If

                ' The target category comes from the user feeders for the node's voltage category,
                ' Incomers, the circuit's phases and a DOL starter.
                Dim C = Me._UserFeeders.GetFeederCategory(Me.ActivePinakas.NodeVoltageCategory, FeederCategory.Types.Incomers, _
                                                          Me.ActiveIncomerCircuit.Phases, Starters.DOL)
                Dim NewF As New Feeder
                ' The code numbers from the category's feeder count, e.g. a category with prefix
                ' "X" and 4 feeders gives "MyX-5".
                Dim NewFName = (1 + C.Feeders.Count).ToString : Dim Pr = C.Prefix
                With NewF
                    .CreateDate = Date.Now : .Code = String.Format("My{0}-{1}", Pr, NewFName) : .Name = String.Format("{0} {1}", Strings("Circuit"), .Code)
                    .NameEnglish = String.Format("Circuit {0}", .Code) : .MadeBy = Environment.UserName
                    .Comments = Strings("FeederCreadedFrom").Replace("@Panel@", Me.ActivePinakas.ShortName).Replace("@Project@", Me.ActiveProject.Name)
                    ' The feeder stores only the library material GUIDs, in the circuit's material
                    ' order.
                    For Each M As SwitchgearMaterial In Me.ActiveIncomerCircuit.Materials : .MaterialGUIDs.Add(M.LibMaterial.Guid.ToString) : Next M
                End With
                ' The feeder is added and the user library saved only after the user confirms;
                ' otherwise NewF is dropped.
                If MessageBox.Show(Strings("SaveFeederConfirmation").Replace("@Category@", C.Name).Replace("@NewName@", NewF.Code), Strings("SaveFeederConfirmationTitle"), MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    C.Feeders.Add(NewF)
                    Me._UserFeeders.Save()
                End If

            Case "addmaterial" 'add selected lumpsum material to the incomer's switchgear
                Dim ElCmd As ElementCommand
                ' The selectable categories are limited to the voltage category of the currently
                ' active material, if it has a library material.
                Dim Categories As List(Of CategoryMultilingual) = Nothing
                If Me._pnlDistribution.ActiveMaterial IsNot Nothing AndAlso Me._pnlDistribution.ActiveMaterial.LibMaterial IsNot Nothing Then Categories = New List(Of CategoryMultilingual) From {Me._pnlDistribution.ActiveMaterial.LibMaterial.Category.VoltageCategory}
                ' Unless a Nothing category list is passed, the lumpsum selector is limited to the
                ' voltage category of the active material, in DirectlyUsedForCircuits mode.
                If Me._pnlDistribution.frmLSM.ShowDialog(Me._ES.MaterialsManufacturer, Nothing, Material.ApplicationsField.Undefined, True, False, Categories, MaterialCategory.SelectionModes.DirectlyUsedForCircuits) = _
                Windows.Forms.DialogResult.OK Then
                    ' When AddMaterialCommand returns Nothing nothing is raised or recorded.
                    ElCmd = Me._pnlDistribution.AddMaterialCommand(Me.ActiveIncomerCircuit, New SwitchgearMaterial(Me.ActiveIncomerCircuit, Me._pnlDistribution.frmLSM.Material, Me._ES))
                    If ElCmd IsNot Nothing Then
                        ' Before and after execution, the active busbar element is set to the
                        ' incomer circuit, the same pattern used by every material command here.
                        ElCmd.ActiveBusbarElementBeforeExecution = Me.ActiveIncomerCircuit : ElCmd.ActiveBusbarElementAfterExecution = Me.ActiveIncomerCircuit
                        RaiseEvent DataChanged(ElCmd, Me) : Me.HandleUndoRedo("AfterDo", ElCmd)
                    End If
                End If

            Case "deletematerial"
                Dim ElCmd As ElementCommand
                ' Deleting needs a selected material; without one the command does nothing and
                ' still returns True.
                If Not Me._pnlDistribution.ActiveMaterial Is Nothing Then
                    ElCmd = Me._pnlDistribution.DeleteMaterialCommand(Me._pnlDistribution.ActiveMaterial)
                    If ElCmd IsNot Nothing Then
                        ElCmd.ActiveBusbarElementBeforeExecution = Me.ActiveIncomerCircuit : ElCmd.ActiveBusbarElementAfterExecution = Me.ActiveIncomerCircuit
                        RaiseEvent DataChanged(ElCmd, Me) : Me.HandleUndoRedo("AfterDo", ElCmd)
                    End If
                End If

            Case "editmaterial"
                Dim ElCmd As ElementCommand
                If Not Me._pnlDistribution.ActiveMaterial Is Nothing Then
                    ' The selector opens with the current library material preselected and limited
                    ' to that material's voltage category.
                    If Me._pnlDistribution.frmLSM.ShowDialog(Me._ES.MaterialsManufacturer, Me._pnlDistribution.ActiveMaterial.LibMaterial, Material.ApplicationsField.Undefined, _
                    True, False, New List(Of CategoryMultilingual) From {Me._pnlDistribution.ActiveMaterial.LibMaterial.Category.VoltageCategory}, MaterialCategory.SelectionModes.DirectlyUsedForCircuits) = _
                    Windows.Forms.DialogResult.OK Then
                        ' ReplaceLibMaterialCommand swaps only the library material behind the
                        ' selected switchgear material.
                        ElCmd = Me._pnlDistribution.ReplaceLibMaterialCommand(Me._pnlDistribution.ActiveMaterial, Me._pnlDistribution.frmLSM.Material)
                        If ElCmd IsNot Nothing Then
                            ElCmd.ActiveBusbarElementBeforeExecution = Me.ActiveIncomerCircuit : ElCmd.ActiveBusbarElementAfterExecution = Me.ActiveIncomerCircuit
                            RaiseEvent DataChanged(ElCmd, Me) : Me.HandleUndoRedo("AfterDo", ElCmd)
                        End If
                    End If
                End If

            Case "protectivedevicesettings"
                ' Missing material or circuit leaves the Select and returns True; the assertion
                ' below is checked only in debug builds.
                If Me._pnlDistribution.ActiveMaterial Is Nothing Then Exit Select
                If Me.ActiveIncomerCircuit Is Nothing Then Exit Select
                System.Diagnostics.Debug.Assert(Not Me.ActiveIncomerCircuit.OvercurrentMaterial Is Nothing)
                ' The tripping curve dialog works in overload protection mode against the incomer
                ' cable's Ia.
                With New frmTrippingCurve(Me.ActiveIncomerCircuit, Me._pnlDistribution.ActiveMaterial, Me._ES, Me.ActiveIncomerCircuit.Cable.Ia, frmTrippingCurve.Modes.ProtectionAgainstOverload)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim UndoableChanges As New List(Of UndoableChange)
                        ' The change records the "Settings" property with the new and the current
                        ' value, so undo restores the previous settings.
                        UndoableChanges.Add(New UndoableChange(Me._pnlDistribution.ActiveMaterial, "Settings", .NewSettings, Me._pnlDistribution.ActiveMaterial.Settings, Nothing, ""))
                        Dim ElCmd As New ElementCommand(UndoableChanges, "")
                        ElCmd.ActiveBusbarElementBeforeExecution = Me.ActiveIncomerCircuit : ElCmd.ActiveBusbarElementAfterExecution = Me.ActiveIncomerCircuit
                        RaiseEvent DataChanged(ElCmd, Me) : Me.HandleUndoRedo("afterdo", ElCmd)
                        ' The circuit drawing is redrawn because the device settings are shown on
                        ' it.
                        Me._pnlDistribution.UpdateCircuitDrawing(Me.ActiveIncomerCircuit)
                    End If
                End With

            Case "movematerialup"
                ' Moving up does nothing when the material is already first.
                Dim idx = Me.ActiveIncomerCircuit.Materials.IndexOf(Me._pnlDistribution.ActiveMaterial)
                If idx = 0 Then Exit Select
                Dim ElCmd = Me._pnlDistribution.MoveMaterialTo(Me._pnlDistribution.ActiveMaterial, idx - 1)
                If ElCmd IsNot Nothing Then
                    ElCmd.ActiveBusbarElementBeforeExecution = Me.ActiveIncomerCircuit : ElCmd.ActiveBusbarElementAfterExecution = Me.ActiveIncomerCircuit
                    RaiseEvent DataChanged(ElCmd, Me) : Me.HandleUndoRedo("AfterDo", ElCmd)
                End If

            Case "movematerialdown"
                Dim idx = Me.ActiveIncomerCircuit.Materials.IndexOf(Me._pnlDistribution.ActiveMaterial)
                ' Moving down does nothing when the material is already last.
                If idx >= Me.ActiveIncomerCircuit.Materials.Count - 1 Then Exit Select
                Dim ElCmd = Me._pnlDistribution.MoveMaterialTo(Me._pnlDistribution.ActiveMaterial, idx + 1)
                If ElCmd IsNot Nothing Then
                    ElCmd.ActiveBusbarElementBeforeExecution = Me.ActiveIncomerCircuit : ElCmd.ActiveBusbarElementAfterExecution = Me.ActiveIncomerCircuit
                    RaiseEvent DataChanged(ElCmd, Me) : Me.HandleUndoRedo("AfterDo", ElCmd)
                End If

            Case "materialproperties"
                _pnlDistribution.EditMaterialProperties()

            Case "cableproperties"
                ' Cable properties reuse the incomer cable button's click handler with empty event
                ' arguments.
                Me.ButtonSelectCircuitCable_Click(Me.ButtonSelectIncomerCable, New EventArgs)

            Case "cablereport"
                'Create the report document
                Dim DOC As New Documents.Document("", _
                                       Documents.Template.Reports("", Nothing), "VelmeMex", "", "", Date.Now, "", True)
                DOC.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
                DOC.IsWatermarked = License.Instance.Restrictions.WatermarkedReports
                'Get a pinakas
                Dim CHC As New ExtendedList(Of Pinakas)
                CHC.Add(Me.ActivePinakas)
                ' The detailed line report follows the active standard; ELOT60364 shares the
                ' IEC60364 report, and no section is added for any other standard.
                Select Case Me._ES.Standard
                    Case ElectricalStandard.BS7671
                        DOC.Sections.Add(New Electrical.Reports.LineDetailedCalculationBS7671(DOC, Me.ActiveProject, CHC))
                    Case ElectricalStandard.HD384
                        DOC.Sections.Add(New Electrical.Reports.LineDetailedCalculationHD384(DOC, Me.ActiveProject, CHC))
                    Case ElectricalStandard.IEC60364, ElectricalStandard.ELOT60364
                        DOC.Sections.Add(New Electrical.Reports.LineDetailedCalculationIEC60364(DOC, Me.ActiveProject, CHC))
                End Select

                DOC.Title = DOC.Sections(0).Title
                DOC.Sections(0).ForceEvenPageCount = False
                ' An empty path from the save dialog means the user cancelled, and no PDF is
                ' produced.
                Dim FName As String = Me(DOC.Title) : Dim F As String = Dialogs.SaveFileAs("", Application.Current.Folders.MyDocumentsFolder, FName, "PDF Files (*.pdf)|*.pdf")
                If F <> "" Then
                    PDFConverter.ProduceAndShow(DOC, F, License.Instance.Restrictions.WatermarkText1)
                End If

            Case "cut", "copy"

                ' Only "cut" asks ClipBoardCopyNodeCmd to save an image; a Nothing result means no
                ' clipboard command to raise or record.
                Dim SaveImage As Boolean = cmd.ToLowerInvariant = "cut"
                Dim ClipCmd As Command
                ClipCmd = _pnlDistribution.ClipBoardCopyNodeCmd(SaveImage)
                If Not ClipCmd Is Nothing Then
                    RaiseEvent DataChanged(ClipCmd, Me) : HandleUndoRedo("AfterDo", ClipCmd)
                End If


            Case "paste"
                ' Pasting is raised and recorded only when ClipBoardPasteNodeCmd returns a
                ' command.
                Dim ClipCmd = _pnlDistribution.ClipBoardPasteNodeCmd()
                If Not ClipCmd Is Nothing Then
                    RaiseEvent DataChanged(ClipCmd, Me)
                    HandleUndoRedo("AfterDo", ClipCmd)
                End If

            Case "afterundo", "afterredo"
                ' Undo and redo notifications are passed on unchanged, with the affected command
                ' in arg.
                Me.HandleUndoRedo(cmd, arg)
        End Select
        ' Every command that reaches here, recognised or not, reports True.
        Return True
    End Function

#End Region

End Class
End Namespace
