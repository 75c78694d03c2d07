' Routes command strings from the host to report printing and PDF export, export of the active
' node's drawing, incomer material library operations, material editing and reordering, grid
' utilities and node clipboard operations. Editing commands follow one pattern: a command object
' is built, usually by the distribution panel, then DataChanged is raised so the host executes it,
' and finally the command goes to HandleUndoRedo. Keep that order, because HandleUndoRedo gets the
' command only after it has run. The Can* functions tell the host's menus which of these actions
' apply to the current selection. The code shares state through ActivePinakas, the distribution
' panel's active node and material, _UserFeeders and _ES.
Imports Infragistics.Win
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.FileSystem
Imports VelmeMex.Licensing
Imports VelmeMex.Models
Imports VelmeMex.Projects
Imports VelmeMex.Tests
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WeatherFiles
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls


Namespace UI
Partial Public Class pnlNodeData
    Inherits System.Windows.Forms.UserControl
    Implements IRaisesGenericEvent, IReceivesActions, VelmeMex.WindowsForms.ILocalizable, IDataChanger, IHasToolSet, IDistributionControl

#Region "Public Methods"


    ''' <summary>
    ''' Commands are matched case-insensitively. False is returned only by the early guards: the
    ''' wrong application type, no active panel, or a feeder that already exists. Every other path
    ''' returns True, including unknown commands and cancelled dialogs.
    ''' </summary>
    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean _
        Implements IReceivesActions.Action

        Select Case cmd.ToLowerInvariant
            ' The print path is refused in the ElectricalInst application. It needs an active
            ' panel, and it builds one report whose content depends on the type of the selected
            ' tree node.
            Case "print", "preview", "distribution-print", "distribution-pdf"      'Αποτελέσματα πίνακα
                'κ20 δεν επιτρέπεται η print χωριστά στον πίνακα 
                If VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalInst Then Return False
                'Εξασφάλιση Πίνακα
                If ActivePinakas Is Nothing Then Return False
                Dim Report As VelmeMex.Documents.Document

                'Δημιουργία View
                Report = New VelmeMex.Documents.Document("", Template.Reports("", Nothing), "VelmeMex", "", "", Date.Now, "", True)
                ' Print restriction and watermarking come from the current licence, so the same
                ' report can come out restricted in one installation and not in another.
                Report.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
                Report.IsWatermarked = License.Instance.Restrictions.WatermarkedReports

                'Δημιουργία List of Pinakas
                Dim ListOfPanels As New ExtendedList(Of Pinakas)
                Dim SelectedNode As TreeNode = _pnlDistribution.MyTree.SelectedNode
                ' This default name from project code, panel short name and report title remains
                ' in use only when the selected node is neither a Pinakas nor a DistributionNode.
                ' In that case no section is added to the report.
                Dim FileName As String = FileSystem.RemoveBadCharactersFromFileName(String.Format("{0} {1} {2}.pdf", _pnlDistribution.Project.Code, ActivePinakas.ShortName, Report.Title))
                Dim InitialPath As String = Application.Current.Folders.MyDocumentsFolder(FileName)

                ' The check uses an exact type comparison with GetType Is, so an instance of a
                ' type derived from Pinakas or DistributionNode does not take either branch.
                If Not SelectedNode Is Nothing AndAlso Not SelectedNode.Tag Is Nothing AndAlso SelectedNode.Tag.GetType Is GetType(Pinakas) Then
                    'Single Pinakas selected            
                    ListOfPanels.Add(ActivePinakas)

                    ' Select Case True runs the first branch whose test holds. Exactly one supply
                    ' cable calculation section is added, chosen by the exact grouping type of the
                    ' incomer cable (HD384, IEC60364, BS7671 or IEC60502_2).
                    Select Case True
                        Case ActivePinakas.IncomerCable.Grouping.GetType Is GetType(GroupingHD384)
                            Report.Sections.Add(New VelmeMex.Electrical.Reports.SupplyCableCalculationHD384(Report, _pnlDistribution.Project, ListOfPanels))
                        Case ActivePinakas.IncomerCable.Grouping.GetType Is GetType(GroupingIEC60364)
                            Report.Sections.Add(New VelmeMex.Electrical.Reports.SupplyCableCalculationIEC60364(Report, _pnlDistribution.Project, ListOfPanels))
                        Case ActivePinakas.IncomerCable.Grouping.GetType Is GetType(GroupingBS7671)
                            Report.Sections.Add(New VelmeMex.Electrical.Reports.SupplyCableCalculationBS7671(Report, _pnlDistribution.Project, ListOfPanels))
                        Case ActivePinakas.IncomerCable.Grouping.GetType Is GetType(GroupingIEC60502_2)
                            Report.Sections.Add(New VelmeMex.Electrical.Reports.SupplyCableCalculationIEC60502_2(Report, _pnlDistribution.Project, ListOfPanels))

                    End Select

                    ' The report title is taken from its first section, so the file name below
                    ' reflects the chosen calculation. Example: section title "T" and panel short
                    ' name "P1" give "T - P1.pdf" once bad characters are removed.
                    Report.Title = Report.Sections(0).Title
                    Report.Sections(0).ForceEvenPageCount = False

                    'Reset Filename and InitialPath
                    FileName = String.Format("{0}.pdf", FileSystem.RemoveBadCharactersFromFileName($"{Report.Title} - {ActivePinakas.ShortName}"))
                    InitialPath = Application.Current.Folders.MyDocumentsFolder(FileName)
                ElseIf SelectedNode IsNot Nothing AndAlso SelectedNode.Tag IsNot Nothing AndAlso SelectedNode.Tag.GetType Is GetType(DistributionNode) Then
                    'Αν είναι επιλεγμένοι οι κόμβοι που δε μπορώ να κάνω print , αλλάζω την ListofPanels με όλους τους χαμηλής τάσης πίνακες
                    ListOfPanels = _pnlDistribution.ActiveNode.GetLowVoltagePinakesRecursive()
                    Report.Sections.Add(New VelmeMex.Electrical.Reports.ListOfSwitchboards(Report, _pnlDistribution.Project, ListOfPanels))
                    Report.Title = Report.Sections(0).Title
                    Report.Sections(0).ForceEvenPageCount = False

                    'Reset Filename and InitialPath
                    FileName = String.Format("{0}.pdf", FileSystem.RemoveBadCharactersFromFileName($"{Report.Title} - List of switchborads"))
                    InitialPath = Application.Current.Folders.MyDocumentsFolder(FileName)
                End If

                'Δημιουργία PDF and Preview
                If cmd.ToLowerInvariant = "distribution-pdf" Then
                    'Εξάγει απευθείας σε αρχείο PDF
                    InitialPath = Dialogs.SaveFileAs("", _pnlDistribution.Project.PriorityExportFolder, FileName, "PDF Files (*.pdf)|*.pdf")
                    ' For distribution-pdf the user picks the target path in a save dialog, which
                    ' starts in the project's priority export folder. The PDF is then produced
                    ' with the licence watermark text.
                    Documents.PDFConverter.ProduceAndShow(Report, InitialPath, License.Instance.Restrictions.WatermarkText1)
                Else
                    'Εμφάνιζε την αναφορα για print
                    InitialPath = Application.Current.Folders.MyDocumentsFolder(FileName)
                    Dim view As New PDFConverter_UI
                    view.ProduceView(Report, InitialPath, True)

                End If

            ' Export to drawings is refused in the ElectricalDesign application. It needs an
            ' active distribution node.
            Case "distribution-todrawing"    'Υποδείγματα Schema Diagram
                'κ21 δεν επιτρέπετε
                If Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign Then Return False

                ' Add all files in Distribution to Drawings
                If Not _pnlDistribution.ActiveNode Is Nothing Then
                    Dim dwf As Object = Nothing
                    ' The drawings folder is requested from the host through GenericEvent. A
                    ' handler has to fill dwf. If none does, or it supplies something other than a
                    ' DrawingsFolder, nothing is added.
                    RaiseEvent GenericEvent(Me, "GetProjectDrawings", dwf)
                    If Not dwf Is Nothing AndAlso TypeOf dwf Is DrawingsFolder Then
                        Dim _PDFs As New Dictionary(Of String, VectorDraw.Professional.vdObjects.vdDocument)
                        ' Only the active node's vector document is sent, keyed by the node name.
                        _PDFs.Add(_pnlDistribution.ActiveNode.Name, _pnlDistribution.VdDocument)
                        pnlDrawings.AddDocumentsToDrawings(_PDFs, CType(dwf, DrawingsFolder))
                    End If
                End If

            ' This replaces all incomer materials of the active panel with the materials of a
            ' feeder picked from the library.
            Case "materialsfromlib"    'τυποποιημένα pinako απο συρταρι
                'EDIT_START(300)
                If Me.ActivePinakas Is Nothing Then Return False

                'Use application shared library
                Dim feedertype = FeederCategory.Types.Incomers
                ' The shared library is searched first for a feeder matching the current incomer
                ' materials, so the dialog can preselect it. The user library is the fallback.
                Dim ActiveShortName = Feeders.SharedLib.GetFeederToMatch(ActivePinakas.IncomerCircuit.Materials)

                ' The user feeder library is recreated on every call, and its favourites are
                ' resolved against the shared library before it is searched.
                _UserFeeders = New Feeders
                _UserFeeders.ResolveFavorites(Feeders.SharedLib)
                If ActiveShortName Is Nothing Then ActiveShortName = _UserFeeders.GetFeederToMatch(ActivePinakas.IncomerCircuit.Materials)
                Dim _Generic As SwitchgearMaterial = Nothing

                Dim mf As New frmLibSelectFeeder(ActivePinakas.NodeVoltageType, ActivePinakas.IncomerCircuit.Phases, feedertype, _ES.MaterialsManufacturer, ActiveShortName)
                If mf.ShowDialog = DialogResult.OK Then
                    Dim Changes As New List(Of Undo.UndoableChange)
                    ' Removal changes are recorded for every current material. ToList takes a
                    ' snapshot, so the list being referenced is not enumerated directly. The
                    ' removals come before the additions, so the whole swap undoes as one command.
                    ActivePinakas.IncomerCircuit.Materials.ToList.ForEach(Sub(m) Changes.Add(UndoableChange.RemoveFromList(m, _pnlDistribution.ActivePinakas.IncomerCircuit.Materials, Nothing)))

                    For Each feedermaterial In mf.Feeder.GetMaterials
                        Dim Material As New SwitchgearMaterial(ActivePinakas.IncomerCircuit, feedermaterial, _ES)
                        Changes.Add(UndoableChange.AddToList(Material, ActivePinakas.IncomerCircuit.Materials, Nothing, "", -1))
                        ' The first material added becomes the active material after execution. If
                        ' the chosen feeder has no materials, this stays Nothing.
                        If _Generic Is Nothing Then _Generic = Material
                    Next


                    'Set dochanger to undoable command 
                    'Change default ElementCommand before executing so that all undoable steps in execution are included in te default UndoableEvent.
                    Dim DoCHanger As New ElementCommand(Changes, "", ActivePinakas, ActivePinakas, ActivePinakas.IncomerCircuit, New List(Of BusbarElement) From {ActivePinakas.IncomerCircuit}, ActivePinakas.IncomerCircuit, False)
                    DoCHanger.ActiveMaterialBeforeExecution = _pnlDistribution.ActiveMaterial
                    DoCHanger.ActiveMaterialAfterExecution = _Generic
                    DoCHanger.ReloadMaterials = True     'Special handling needs for gis and library data

                    'Execute command
                    RaiseEvent DataChanged(DoCHanger, Me)
                    ' "afterdo" is passed rather than cmd, so the undo handler treats this as a
                    ' freshly executed command.
                    HandleUndoRedo("afterdo", DoCHanger)

                    ' Materials are recalculated only after execution, then the circuit drawing,
                    ' photos and tool and control states are refreshed to match.
                    ActivePinakas.CalculateMaterials()
                    _pnlDistribution.UpdateCircuitDrawing(ActivePinakas.IncomerCircuit)
                    _pnlDistribution.UpdateBusbarElementPhotos(ActivePinakas.IncomerCircuit)
                    EnableDisableTools()
                    EnableDisableControls()
                End If

            ' This saves the active panel's incomer materials as a new user feeder. It aborts if
            ' either library already holds a matching feeder.
            Case "materialstolib"    'νέος τύπος pinako στο συρτάρι
                'EDIT_START(320)
                If Me.ActivePinakas Is Nothing Then Return False

                'Ελεγξε αν υπάρχει ήδη ιδιο feeder
                Dim feed = Feeders.SharedLib.GetFeederToMatch(ActivePinakas.IncomerCircuit.Materials)
                ' The shared library is checked before the user library. Each check shows a
                ' message naming the existing feeder's category and code, and returns False.
                If Not feed Is Nothing Then
                    MessageBox.Show(Me("VelmemexFeederExists").Replace("@Category@", feed.Category.Name).Replace("@Feeder@", feed.Code), Me("FeederExistsTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                feed = _UserFeeders.GetFeederToMatch(ActivePinakas.IncomerCircuit.Materials)
                If Not feed Is Nothing Then
                    MessageBox.Show(Me("UserFeederExists").Replace("@Category@", feed.Category.Name).Replace("@Feeder@", feed.Code), Me("FeederExistsTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If

                ''---------------------------------------------------Standart Pinakas from the sirtaki-----------------------------------------------------------

                Dim TargetCategory = _UserFeeders.GetFeederCategory(ActivePinakas.NodeVoltageCategory, FeederCategory.Types.Incomers, ActivePinakas.IncomerCircuit.Phases, Starters.DOL)
                ' The target category is found from the panel's voltage category, the incomer
                ' type, the incomer phase count and the DOL starter.
                Dim NewFeeder As New Feeder
                ' The new code is the category feeder count plus one. For example, four feeders
                ' and prefix "P" give code "MyP-5", and the name is built from that code.
                Dim code As String = (TargetCategory.Feeders.Count + 1).ToString
                With NewFeeder
                    .CreateDate = Date.Now
                    .Code = String.Format("My{0}-{1}", TargetCategory.Prefix, code)
                    .Name = String.Format("{0} {1}", Me("Circuit"), .Code)
                    .NameEnglish = String.Format("Circuit {0}", .Code)
                    .MadeBy = Environment.UserName
                    .Comments = Me("FeederCreadedFrom").Replace("@Panel@", ActivePinakas.ShortName).Replace("@Project@", _pnlDistribution.Project.Name)

                    ' Each incomer material is converted with NewMaterial and added to the new
                    ' feeder in list order.
                    ActivePinakas.IncomerCircuit.Materials.ToList.ForEach(Sub(m) .AddMaterial(NewMaterial(m)))
                End With

                'Save the Pinakas feeder to the Sirtaki
                If MessageBox.Show(Me("SaveFeederConfirmation").Replace("@Category@", TargetCategory.Name).Replace("@NewName@", NewFeeder.Code), Me("SaveFeederConfirmationTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The feeder is added to the category and the user library is saved only if
                    ' the user confirms. Otherwise it is discarded.
                    TargetCategory.Feeders.Add(NewFeeder)
                    _UserFeeders.Save()
                End If
                'EDIT_END()

            Case "addmaterial"
                'EDIT_START(330)
                Dim Categories As List(Of CategoryMultilingual) = Nothing
                ' When the active material comes from the library, the selection dialog is limited
                ' to that material's voltage category. Otherwise Categories stays Nothing.
                If _pnlDistribution.ActiveMaterial IsNot Nothing AndAlso _pnlDistribution.ActiveMaterial.LibMaterial IsNot Nothing Then Categories = New List(Of CategoryMultilingual) From {_pnlDistribution.ActiveMaterial.LibMaterial.Category.VoltageCategory}
                If _pnlDistribution.frmLSM.ShowDialog(_ES.MaterialsManufacturer, Nothing, Material.ApplicationsField.Undefined, True, False, Categories, MaterialCategory.SelectionModes.DirectlyUsedForCircuits) = DialogResult.OK Then
                    ' The panel builds the add command for the incomer circuit. A Nothing result
                    ' means nothing is executed or recorded.
                    Dim DoCHanger = _pnlDistribution.AddMaterialCommand(ActivePinakas.IncomerCircuit, New SwitchgearMaterial(ActivePinakas.IncomerCircuit, _pnlDistribution.frmLSM.Material, _ES))
                    If Not DoCHanger Is Nothing Then
                        RaiseEvent DataChanged(DoCHanger, Me)
                        HandleUndoRedo(cmd, DoCHanger)
                    End If
                End If

            Case "deletematerial"
                'EDIT_START(340)
                If _pnlDistribution.ActiveMaterial IsNot Nothing Then
                    Dim DoCHanger = _pnlDistribution.DeleteMaterialCommand(_pnlDistribution.ActiveMaterial)
                    If Not DoCHanger Is Nothing Then
                        RaiseEvent DataChanged(DoCHanger, Me)
                        HandleUndoRedo(cmd, DoCHanger)
                    End If
                End If

            Case "editmaterial"
                'EDIT_START(350)
                If Not _pnlDistribution.ActiveMaterial Is Nothing Then
                    Dim res As DialogResult
                    ' Without a library material the dialog opens with nothing preselected.
                    ' Otherwise it preselects the current library material, limited to its voltage
                    ' category.
                    If _pnlDistribution.ActiveMaterial.LibMaterial Is Nothing Then
                        res = _pnlDistribution.frmLSM.ShowDialog(_ES.MaterialsManufacturer, Nothing, Material.ApplicationsField.Undefined, True, False, Nothing, MaterialCategory.SelectionModes.DirectlyUsedForCircuits)
                    Else
                        res = _pnlDistribution.frmLSM.ShowDialog(_ES.MaterialsManufacturer, _pnlDistribution.ActiveMaterial.LibMaterial, Material.ApplicationsField.Undefined, True, False, New List(Of CategoryMultilingual) From {_pnlDistribution.ActiveMaterial.LibMaterial.Category.VoltageCategory}, MaterialCategory.SelectionModes.DirectlyUsedForCircuits)
                    End If
                    If res = DialogResult.OK Then
                        'Use Select to replace material. It can cause duplicates in materialslist
                        Dim DoCHanger = _pnlDistribution.ReplaceLibMaterialCommand(_pnlDistribution.ActiveMaterial, _pnlDistribution.frmLSM.Material)
                        If Not DoCHanger Is Nothing Then
                            RaiseEvent DataChanged(DoCHanger, Me)
                            HandleUndoRedo(cmd, DoCHanger)

                        End If
                    End If
                End If

            Case "protectivedevicesettings"
                'EDIT_START(360)
                If Not _pnlDistribution.ActiveMaterial Is Nothing Then
                    Dim Settings As New frmTrippingCurve(Me.ActivePinakas.IncomerCircuit, _pnlDistribution.ActiveMaterial, _ES, ActivePinakas.IncomerCircuit.Cable.Ia, frmTrippingCurve.Modes.ProtectionAgainstOverload)
                    If Settings.ShowDialog = DialogResult.OK Then
                        ' The undoable change records the "Settings" property with both the new
                        ' and the current settings, so an undo restores the previous values. The
                        ' dialog works against the incomer cable's Ia in overload protection mode.
                        Dim DoCHanger As New Undo.Command(New Undo.UndoableChange(_pnlDistribution.ActiveMaterial, "Settings", Settings.NewSettings, _pnlDistribution.ActiveMaterial.Settings, Nothing, ""), "", Nothing, Nothing)
                        RaiseEvent DataChanged(DoCHanger, Me)
                        HandleUndoRedo("afterdo", DoCHanger)
                        ' The circuit drawing is redrawn after execution so it shows the new
                        ' device settings.
                        _pnlDistribution.UpdateCircuitDrawing(Me.ActivePinakas.IncomerCircuit)
                    End If
                End If

            Case "movematerialup"    'μετακίνηση Material επάνω στο ίδιο Pinakas
                'EDIT_START(370)
                Dim current As Integer = Me.ActivePinakas.IncomerCircuit.Materials.IndexOf(_pnlDistribution.ActiveMaterial)
                ' A material already first in the incomer list is not moved. Otherwise the panel
                ' builds a move to the index one lower.
                If current = 0 Then Exit Select
                Dim DoCHanger = _pnlDistribution.MoveMaterialTo(_pnlDistribution.ActiveMaterial, current - 1)
                If Not DoCHanger Is Nothing Then
                    RaiseEvent DataChanged(DoCHanger, Me)
                    HandleUndoRedo(cmd, DoCHanger)
                End If

            Case "movematerialdown"    'μετακίνηση Material κάτω στο ίδιο Pinakas
                'EDIT_START(380)
                Dim current As Integer = Me.ActivePinakas.IncomerCircuit.Materials.IndexOf(_pnlDistribution.ActiveMaterial)
                ' A material at the last index is not moved. For example, with three materials,
                ' index 2 exits.
                If current >= Me.ActivePinakas.IncomerCircuit.Materials.Count - 1 Then Exit Select
                Dim DoCHanger = _pnlDistribution.MoveMaterialTo(_pnlDistribution.ActiveMaterial, current + 1)
                If Not DoCHanger Is Nothing Then
                    RaiseEvent DataChanged(DoCHanger, Me)
                    HandleUndoRedo(cmd, DoCHanger)
                End If

            Case "materialproperties"
                _pnlDistribution.EditMaterialProperties()

            ' The grid that gets exported or resized is the PV strings grid when a solar power
            ' node is active. In every other case it is the panels grid.
            Case "gridexporttoexcel"
                Dim SelectedNode As TreeNode = _pnlDistribution.MyTree.SelectedNode
                If _pnlDistribution.IsSolarPowerPowerNodeActive Then
                    Grids.ExportDBGridToExcel(GridPVStrings, "")
                Else
                    Grids.ExportDBGridToExcel(GridPanels, "")
                End If

            Case "gridautosizecolumns"
                Dim SelectedNode As TreeNode = _pnlDistribution.MyTree.SelectedNode
                If _pnlDistribution.IsSolarPowerPowerNodeActive Then
                    GridPVStrings.DisplayLayout.PerformAutoResizeColumns(False, UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
                Else
                    GridPanels.DisplayLayout.PerformAutoResizeColumns(False, UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
                End If

            Case "cut", "copy"
                ' The same panel command serves both cut and copy. Its flag is True only for
                ' "cut".
                Dim DoCHanger = _pnlDistribution.ClipBoardCopyNodeCmd(cmd.ToLowerInvariant() = "cut")
                If Not DoCHanger Is Nothing Then
                    'This command is not undoable and therefore does not need to be handled In Undo/REdo
                    RaiseEvent DataChanged(DoCHanger, Me)
                    ' UpdateControls is called here in place of HandleUndoRedo, so the menus
                    ' reflect the new clipboard state.
                    UpdateControls()
                End If

            Case "paste"
                ' Paste, unlike cut and copy, is undoable, so after execution it is passed on as
                ' "afterdo".
                Dim DoCHanger = _pnlDistribution.ClipBoardPasteNodeCmd
                If Not DoCHanger Is Nothing Then
                    RaiseEvent DataChanged(DoCHanger, Me)
                    HandleUndoRedo("afterdo", DoCHanger)
                End If

            Case "afterundo", "afterredo"
                ' Undo and redo notifications from the host are forwarded with their argument,
                ' which is expected to be the affected command.
                HandleUndoRedo(cmd, arg)
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Cut is allowed in exactly the same cases as copy.
    ''' </summary>
    Public Function CanCut() As Boolean Implements IDistributionControl.CanCut
        Return CanCopy()
    End Function

    Public Function CanCopy() As Boolean Implements IDistributionControl.CanCopy
        'Μενού Copy ενεργοποιείται μόνο αν έχω επιλέξει κόμβο διανομής η Μετασχηματιστή
        Return Not _pnlDistribution.ActivePinakas Is Nothing AndAlso Not _pnlDistribution.ActivePinakas.IsInteralPinakas OrElse Not _pnlDistribution.ActiveTransformer Is Nothing
    End Function

    Public Function CanPaste() As Boolean Implements IDistributionControl.CanPaste
        'Μενού paste  ενεργοποιείται ήδη μόνο αν έχω επιλέξει κόμβο διανομής η Μετασχηματιστή. 
        'Επειδή δεν είναι δυνατό να προσθέσω κόμβο αν δεν έχω επιλέξει κόμβο, δεν χρειάζονται έλεγχοι άλλοι
        Try
            ' Paste needs clipboard data in the "DistributionNodeData" format, plus a non-internal
            ' active panel, an active transformer or an active PPC node. Any exception while
            ' checking returns False.
            Return ClipboardContainsData("DistributionNodeData") AndAlso (Not (_pnlDistribution.ActivePinakas Is Nothing OrElse _pnlDistribution.ActivePinakas.IsInteralPinakas) OrElse Not _pnlDistribution.ActiveTransformer Is Nothing OrElse _pnlDistribution.IsPPCNodeActive)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function CanPrint() As Boolean Implements IDistributionControl.CanPrint
        ' Printing is offered only in the ElectricalDesign application. Action itself rejects
        ' printing only in ElectricalInst.
        Return Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign
    End Function

    Public Function CanProducePDF() As Boolean Implements IDistributionControl.CanProducePDF
        ' PDF output is offered only in the ElectricalDesign application.
        Return Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign
    End Function

    Public Function CanProduceDWG() As Boolean Implements IDistributionControl.CanProduceDWG
        ' DWG output is never offered from this control.
        Return False
    End Function

#End Region

#Region "IHasToolset"

#End Region

#Region "IDistributionControl"


#End Region

    Public Sub Calculate() Implements IDistributionControl.Calculate
        If ActiveNode IsNot Nothing AndAlso ActiveNode.GetType Is GetType(Pinakas) Then


        End If

    End Sub
End Class
End Namespace
