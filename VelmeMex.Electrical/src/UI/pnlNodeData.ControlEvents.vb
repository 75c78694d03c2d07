' Turns user edits in the node-data panel into undoable commands and refreshes the views that
' depend on them. Each handler builds a list of UndoableChange entries and wraps them in an
' ElementCommand that records the active node. It raises the command through DataChanged for a
' listener to execute, then refreshes controls, tree node text, tool states or the source preview
' as the edited property requires. The model buttons open frmSelectProjectProducts for the current
' model and raise a change only when the dialog returns OK. UpdateSourceDrawingAndPicture rebuilds
' the preview drawing from a block file chosen by the source's model and loads that model's bitmap
' into the image strip. All handlers read the active node, tree, project and drawing from the
' shared _pnlDistribution.
Imports VelmeMex
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Electrical.Projects
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Undo
Imports VelmeMex.vdUtil
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Actions
Imports VectorDraw.Actions.BasicTransactions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects

Namespace UI
Partial Public Class pnlNodeData
    Inherits System.Windows.Forms.UserControl
    Implements IDistributionControl
    Implements IDataChanger
    Implements IReceivesActions
    Implements IRaisesGenericEvent
    Implements ILocalizable
    Implements IHasToolSet


    ''' <summary>
    ''' Updates the drawing and the current (first) picture box with the picture of the current source.
    ''' </summary>
    ''' <param name="source"></param>
    Public Sub UpdateSourceDrawingAndPicture(source As Elements.Source)
        ' Every entity is cleared first, so a source whose type matches no case ends with an empty
        ' drawing zoomed to extents rather than the previous source's block.
        Dim dwg As vdDocument = _pnlDistribution.VdDocument
        dwg.Model.Entities.RemoveAll()

        Dim tm = Nothing
        Dim attr = source.Attributes
        Dim vblock = ""
        Dim image As System.Drawing.Image = Nothing
        Dim BlockName As String

        ' Select Case True runs the first branch whose TypeOf test holds. Generator and
        ' MVGenerator both cast their Model to DieselGeneratorModel. Any other source type leaves
        ' tm as Nothing.
        Select Case True
            Case TypeOf source Is Elements.Generator
                tm = DirectCast(source, Elements.Generator).Model
                vblock = DirectCast(tm, DieselGeneratorModel).GeneratorTable.BlockIEC
                image = DirectCast(tm, DieselGeneratorModel).GeneratorTable.ImageBitmap
            Case TypeOf source Is Elements.MVGenerator
                tm = DirectCast(source, Elements.MVGenerator).Model
                vblock = DirectCast(tm, DieselGeneratorModel).GeneratorTable.BlockIEC
                image = DirectCast(tm, DieselGeneratorModel).GeneratorTable.ImageBitmap
            Case TypeOf source Is Elements.UPS
                tm = DirectCast(source, Elements.UPS).Model
                vblock = DirectCast(tm, UPSModel).UPSTable.BlockIEC
                image = DirectCast(tm, UPSModel).UPSTable.ImageBitmap
            Case TypeOf source Is Elements.Transformer
                tm = DirectCast(source, Elements.Transformer).Model
                vblock = DirectCast(tm, TransformerModel).TransformerTable.BlockIEC
                image = DirectCast(tm, TransformerModel).TransformerTable.ImageBitmap
            Case TypeOf source Is Elements.Inverter
                tm = DirectCast(source, Elements.Inverter).Model
                vblock = DirectCast(tm, PVInverterModel).PVInverterTable.BlockIEC
                image = DirectCast(tm, PVInverterModel).PVInverterTable.ImageBitmap
        End Select
        ' With no model there is no block name, so nothing is inserted and the image strip keeps
        ' its previous pictures.
        If tm Is Nothing Then
            dwg.ZoomExtents()
            Exit Sub
        End If

        ' The relative path is resolved through Application.Current.GetFile. For example, a
        ' BlockIEC of "X" gives "Blocks\ElectricalSingleLine\X". The block is inserted at the
        ' origin with rotation 0 and scale 1, carrying the source's attributes.
        BlockName = String.Format("Blocks\ElectricalSingleLine\{0}", vblock)
        vdUtil.Blocks.AddBlockFromFileAndInsert(dwg, Applications.Application.Current.GetFile(BlockName), New gPoint(0, 0), 0, 1.0F, Nothing, "", attr, False)
        dwg.ActiveLayOut.BkColorEx = Drawing.Color.White
        dwg.ZoomExtents()
        ' After fitting the extents, the view is rescaled by 1.2 and then redrawn with a white
        ' background.
        dwg.ZoomScale(1.2)
        dwg.Redraw(True)

        ' The strip is emptied and then given a one-element list holding the model's bitmap, with
        ' its tooltips cleared.
        With _pnlDistribution
            .ImageStrip.ClearImages()
            .ImageStrip.SetImages(New List(Of Drawing.Image) From {image})
            .ImageStrip.ClearTooltips()
        End With
    End Sub


#Region "  Interface Implementation "

#Region "  Customized Code "

    ''' <summary>
    ''' Moves the active node to the panel picked in the combo as two undoable changes. The node is
    ''' removed from its current parent's SubNodes, then added to the new parent's SubNodes, so undo
    ''' restores both lists. The node must have a parent, and the selected item must be an
    ''' XComboItem wrapping a DistributionNode, or DirectCast throws.
    ''' </summary>
    Private Sub cbParentPanel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbParentPanel.SelectedIndexChanged
        ' A set _lChangeByCode flag makes this handler ignore the selection change entirely.
        If _lChangeByCode Then Exit Sub

        'The Changes
        Dim list As New List(Of UndoableChange)
        Dim node = _pnlDistribution.ActiveNode
        'Remove the distributed source from its previous parent
        list.Add(UndoableChange.RemoveFromList(node, node.ParentNode.SubNodes))
        'Add the distributed source to its new parent
        list.Add(UndoableChange.AddToList(node, DirectCast(DirectCast(cbParentPanel.SelectedItem, XComboItem).Item, DistributionNode).SubNodes))

        ' The same node is passed in both node positions, and the command is flagged ReloadPanels
        ' before it is raised.
        Dim cmd As New ElementCommand(list, "", node, node, Nothing, CType(Nothing, List(Of VelmeMex.Electrical.Elements.BusbarElement)), Nothing, False)
        cmd.ReloadPanels = True

        ' The event is raised before UpdateControls, so the controls refresh from the state the
        ' listener leaves behind.
        RaiseEvent DataChanged(cmd, Me)

        'Make the update for model data
        UpdateControls()

    End Sub

    ''' <summary>
    ''' Only becoming visible triggers a refresh; hiding the panel does nothing. Tool and control
    ''' states are recomputed before the tree info is refreshed with no specific tag.
    ''' </summary>
    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs)
        If Not Visible Then Exit Sub
        EnableDisableTools()
        EnableDisableControls()
        _pnlDistribution.UpdateTreeNodeInfo(Nothing)
    End Sub

    ''' <summary>
    ''' Central handler for edits coming from the bound controls. Only the first change in cmd is
    ''' inspected. Its property name, lowercased with the invariant culture, decides which extra
    ''' changes are added and which parts of the UI are refreshed.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        Dim val = cmd.Changes(0).DataObject
        Dim prop = cmd.Changes(0).PropertyName.ToLowerInvariant
        Dim src = TryCast(ActiveNode, Source)
        ' When a source's "pinakas" property changes, the command is rebuilt as an ElementCommand
        ' that keeps the extra-incomer circuits in step. Each list edit is applied at once and
        ' also recorded in cmd2, so undo can reverse it.
        If prop = "pinakas" AndAlso src IsNot Nothing Then
            Dim cmd2 = New ElementCommand(cmd.Changes, cmd.Description, ActiveNode, ActiveNode)
            Select Case True
                ' When the value is cleared, only the source's circuit on the old Pinakas is
                ' removed, if that Pinakas has one.
                Case cmd.Changes(0).NewValue Is Nothing
                    Dim pnk1 = TryCast(cmd.Changes(0).OldValue, Pinakas)
                    If pnk1 IsNot Nothing AndAlso pnk1.GetExtraIncomerCircuit(src) IsNot Nothing Then
                        cmd2.Changes.Add(UndoableChange.RemoveFromList(pnk1.GetExtraIncomerCircuit(src), pnk1.ExtraIncomerCircuits))
                        pnk1.ExtraIncomerCircuits.Remove(pnk1.GetExtraIncomerCircuit(src))
                    End If
                ' The removal from the Nothing branch is repeated here. A new extra incomer is
                ' then created on src.Pinakas, read from the source rather than from NewValue, and
                ' named from the localized "SecondIncmerFrom" text followed by the source name.
                Case cmd.Changes(0).NewValue IsNot Nothing
                    Dim pnk1 = TryCast(cmd.Changes(0).OldValue, Pinakas)
                    If pnk1 IsNot Nothing AndAlso pnk1.GetExtraIncomerCircuit(src) IsNot Nothing Then
                        cmd2.Changes.Add(UndoableChange.RemoveFromList(pnk1.GetExtraIncomerCircuit(src), pnk1.ExtraIncomerCircuits))
                        pnk1.ExtraIncomerCircuits.Remove(pnk1.GetExtraIncomerCircuit(src))
                    End If
                    Dim circ As Circuit = Circuit.NewExtraIncomer(src.Pinakas, Me._ES,
                                                          $"{Me("SecondIncmerFrom")} {src.Name}", src)
                    cmd2.Changes.Add(UndoableChange.AddToList(circ, src.Pinakas.ExtraIncomerCircuits))
                    src.Pinakas.ExtraIncomerCircuits.Add(circ)

            End Select

            cmd2.ReloadPanels = True
            ' The replacement command takes over the original's Executed flag, so both report the
            ' same executed state.
            cmd2.Executed = cmd.Executed
            cmd = cmd2
        ElseIf prop = "floor" Then
            Dim cmd2 = New ElementCommand(cmd.Changes, cmd.Description, ActiveNode, ActiveNode)
            cmd2.ReloadPanels = True
            cmd2.Executed = cmd.Executed
            cmd = cmd2
        End If
        ' The event is raised with the original sender control, not Me, and always after any
        ' rewrapping above.
        RaiseEvent DataChanged(cmd, sender)


        ' Refreshes depend on the property. "noofmodules" also updates the first child of the
        ' selected node's parent. Inverter and PV string models also update the first child of the
        ' selected node. These index lookups expect those tree nodes to exist.
        Select Case prop
            Case "isdifferentmodelindex"
                UpdateControls()
            Case "noofmodules"
                _pnlDistribution.UpdateTreeNodeInfo(_pnlDistribution.MyTree.SelectedNode.Tag)
                _pnlDistribution.UpdateTreeNodeInfo(_pnlDistribution.MyTree.SelectedNode.Parent.Nodes(0).Tag)
                _Controls.Update("")
            Case "shortname"
                _pnlDistribution.UpdateTreeNodeInfo(_pnlDistribution.MyTree.SelectedNode.Tag)
                _Controls.Update("")
            Case "phases"
                _pnlDistribution.UpdateTreeNodeInfo(_pnlDistribution.MyTree.SelectedNode.Tag)
                _Controls.Update("")
            Case "model"
                ' After a transformer model change, the parent is recalculated only when its exact
                ' runtime type is Pinakas. The GetType comparison excludes derived types. It
                ' recomputes kW and incomer cable, then CalculateLowVoltagePinakesDUTotal.
                If TypeOf val Is Transformer Then
                    _pnlDistribution.UpdateTreeNodeInfo(_pnlDistribution.MyTree.SelectedNode.Tag)
                    _Controls.Update("")
                    If ActiveTransformer.ParentNode.GetType Is GetType(Pinakas) Then
                        Dim pnk As Pinakas = ActiveTransformer.ParentNode
                        pnk.CalculatekWAndIncomerCable()
                        pnk.CalculateLowVoltagePinakesDUTotal()
                    End If

                ElseIf TypeOf val Is Inverter OrElse TypeOf val Is PVString Then
                    _pnlDistribution.UpdateTreeNodeInfo(_pnlDistribution.MyTree.SelectedNode.Tag)
                    _pnlDistribution.UpdateTreeNodeInfo(_pnlDistribution.MyTree.SelectedNode.Nodes(0).Tag)
                    _Controls.Update("")
                    UpdateControls()

                ElseIf TypeOf val Is MVGenerator OrElse TypeOf val Is Generator OrElse
                   TypeOf val Is UPS Then
                    _pnlDistribution.UpdateTreeNodeInfo(_pnlDistribution.MyTree.SelectedNode.Tag)
                    _Controls.Update("")

                End If
            Case "pinakas", "noofmodulesinitial", "connectionmode"
                UpdateControls()
        End Select

        EnableDisableTools()
        EnableDisableControls()

        ' Applies to Modify changes with an active node. A "pinakas" change refreshes info for
        ' every tree node. The feeding circuit's cable is then recalculated. The preview is
        ' rebuilt for the first non-Nothing source among generator, UPS and transformer; MV
        ' generators and inverters are not redrawn here.
        If cmd.Changes(0).ChangeType = UndoableChange.ChangeTypes.Modify AndAlso ActiveNode IsNot Nothing Then
            If prop = "pinakas" Then
                _pnlDistribution.UpdateTreeNodeInfo(Treeview.GetAllNodes(_pnlDistribution.MyTree))


            End If
            If ActiveNode.ParentPanelFeedingCircuit() IsNot Nothing Then ActiveNode.ParentPanelFeedingCircuit().CalculateCable()
            Select Case True
                Case ActiveGenerator IsNot Nothing
                    UpdateSourceDrawingAndPicture(ActiveGenerator)
                Case ActiveUPS IsNot Nothing
                    UpdateSourceDrawingAndPicture(ActiveUPS)
                Case ActiveTransformer IsNot Nothing
                    UpdateSourceDrawingAndPicture(ActiveTransformer)
            End Select

        ElseIf ActivePinakas IsNot Nothing AndAlso prop = "phases" Then
            ActivePinakas.CalculatekWAndIncomerCable()
            ActivePinakas.CalculateLowVoltagePinakesDUTotal()
            ActivePinakas.ShareLoadsToThreePhases()
            _pnlDistribution.UpdateTreeNodeInfo(Nothing)
            _pnlDistribution.UpdateCircuitDrawing(ActivePinakas.IncomerCircuit)
            _pnlDistribution.UpdateBusbarElementPhotos(ActivePinakas.IncomerCircuit)


        End If

    End Sub

    ''' <summary>
    ''' The dialog is passed the transformer's current model. Any result other than OK leaves
    ''' everything unchanged. The change stores the new model and then the old one under the
    ''' property "Model". The transformer is set as the active node both before and after execution.
    ''' </summary>
    Private Sub btnSelectTransformerModel_Click(sender As Object, e As EventArgs) Handles btnSelectTransformerModel.Click
        Dim f As New frmSelectProjectProducts(Categories.Transformers, _pnlDistribution.Project.Transformers, _pnlDistribution.Project)
        If f.ShowDialog(ActiveTransformer.Model) <> DialogResult.OK Then Exit Sub

        Dim mdl As TransformerModel = f.SelectedModel
        Dim cg As New List(Of UndoableChange) From {New UndoableChange(ActiveTransformer, "Model", mdl, ActiveTransformer.Model)}
        Dim cmd As New ElementCommand(cg)
        cmd.ActiveNodeBeforeExecution = ActiveTransformer
        cmd.ActiveNodeAfterExecution = ActiveTransformer
        RaiseEvent DataChanged(cmd, Me)

        UpdateControls()
    End Sub

    ''' <summary>
    ''' Same flow as the transformer button, using the diesel generator set catalogue.
    ''' </summary>
    Private Sub btnSelectGeneratorModel_Click(sender As Object, e As EventArgs) Handles btnSelectGeneratorModel.Click
        Dim f As New frmSelectProjectProducts(Categories.DieselGeneratorSets, _pnlDistribution.Project.DieselGeneratorSets, _pnlDistribution.Project)
        If f.ShowDialog(ActiveGenerator.Model) <> DialogResult.OK Then Exit Sub

        Dim mdl As DieselGeneratorModel = f.SelectedModel
        Dim cg As New List(Of UndoableChange) From {New UndoableChange(ActiveGenerator, "Model", mdl, ActiveGenerator.Model)}
        Dim cmd As New ElementCommand(cg)
        cmd.ActiveNodeBeforeExecution = ActiveGenerator
        cmd.ActiveNodeAfterExecution = ActiveGenerator
        RaiseEvent DataChanged(cmd, Me)

        UpdateControls()
    End Sub

    ''' <summary>
    ''' The MV generator uses the same DieselGeneratorSets catalogue and DieselGeneratorModel type
    ''' as the generator button above.
    ''' </summary>
    Private Sub btnSelectMVGeneratorModel_Click(sender As Object, e As EventArgs) Handles btnSelectMVGeneratorModel.Click
        Dim f As New frmSelectProjectProducts(Categories.DieselGeneratorSets, _pnlDistribution.Project.DieselGeneratorSets, _pnlDistribution.Project)
        If f.ShowDialog(ActiveMVGenerator.Model) <> DialogResult.OK Then Exit Sub

        Dim mdl As DieselGeneratorModel = f.SelectedModel
        Dim cg As New List(Of UndoableChange) From {New UndoableChange(ActiveMVGenerator, "Model", mdl, ActiveMVGenerator.Model)}
        Dim cmd As New ElementCommand(cg)
        cmd.ActiveNodeBeforeExecution = ActiveMVGenerator
        cmd.ActiveNodeAfterExecution = ActiveMVGenerator
        RaiseEvent DataChanged(cmd, Me)

        UpdateControls()
    End Sub

    Private Sub btnSelectInverterModel_Click(sender As Object, e As EventArgs) Handles btnSelectInverterModel.Click
        Dim f As New frmSelectProjectProducts(Categories.PVInverters, _pnlDistribution.Project.PVInverters, _pnlDistribution.Project)
        If f.ShowDialog(ActiveInverter.Model) <> DialogResult.OK Then Exit Sub

        Dim mdl As PVInverterModel = f.SelectedModel
        ' The swap is allowed only when both the MPPT count and the inputs per MPPT match the
        ' current inverter. For example, a current 2×2 inverter and a chosen 3×2 model is
        ' rejected: no command is raised, and the message lists 2 and 2 as the required values.
        If mdl.NumberOfMPPTs = ActiveInverter.NumberOfMPPTs AndAlso
           mdl.InputsPerMPPT = ActiveInverter.InputsPerMPPT Then

            Dim cg As New List(Of UndoableChange) From {New UndoableChange(ActiveInverter, "Model", mdl, ActiveInverter.Model)}
            Dim cmd As New ElementCommand(cg)
            cmd.ActiveNodeBeforeExecution = ActiveInverter
            cmd.ActiveNodeAfterExecution = ActiveInverter
            RaiseEvent DataChanged(cmd, Me)

            UpdateControls()
        Else
            ' Each text is given to SimpleLocalization.L in English and in Greek.
            Dim sMessTitle As String = SimpleLocalization.L("Not permitted inverter model change", "Μη επιτρεπτή αλλαγή μοντέλου αντιστροφέα")
            Dim sMess1 As String = SimpleLocalization.L("The new inverter model must be equiped with", "Ο Νέος αντιστροφέας πρέπει να διαθέτει")
            Dim s11 As String = SimpleLocalization.L("Number of Maximum Power Point Trackers (MPPT)", "Αριθμός ιχνηλατών σημείου μέγιστης ισχύος (MPPT)")
            Dim s12 As String = SimpleLocalization.L("Number of PV strings per MPPT", "Αριθμός Φ/Β στοιχειοσειρών ανά MPPT")
            Dim s13 As String = SimpleLocalization.L("Please, Try again", "Παρακαλώ , Δοκιμάστε ξανά")
            Dim sMess As String = $"{sMess1} :{vbCrLf}{vbCrLf}- {s11} = {ActiveInverter.NumberOfMPPTs}{vbCrLf}- {s12} = {ActiveInverter.InputsPerMPPT}{vbCrLf}{vbCrLf}{s13}"
            MsgBox(sMess, MsgBoxStyle.Critical, sMessTitle)

        End If

    End Sub

    ''' <summary>
    ''' Same flow as the other model buttons, for the active battery.
    ''' </summary>
    Private Sub btnSelectBatteryModel_Click(sender As Object, e As EventArgs) Handles btnSelectBatteryModel.Click
        Dim f As New frmSelectProjectProducts(Categories.Batteries, _pnlDistribution.Project.Batteries, _pnlDistribution.Project)
        If f.ShowDialog(ActiveBattery.Model) <> DialogResult.OK Then Exit Sub

        Dim mdl As BatteryModel = f.SelectedModel
        Dim cg As New List(Of UndoableChange) From {New UndoableChange(ActiveBattery, "Model", mdl, ActiveBattery.Model)}
        Dim cmd As New ElementCommand(cg)
        cmd.ActiveNodeBeforeExecution = ActiveBattery
        cmd.ActiveNodeAfterExecution = ActiveBattery
        RaiseEvent DataChanged(cmd, Me)

        UpdateControls()
    End Sub

    ''' <summary>
    ''' Same flow, using the uninterrupted power supply catalogue for the active UPS.
    ''' </summary>
    Private Sub btnSelectUPSModel_Click(sender As Object, e As EventArgs) Handles btnSelectUPSModel.Click
        Dim f As New frmSelectProjectProducts(Categories.UninteruptedPowerSupplies, _pnlDistribution.Project.UninteruptedPowerSupplies, _pnlDistribution.Project)
        If f.ShowDialog(ActiveUPS.Model) <> DialogResult.OK Then Exit Sub

        Dim mdl As UPSModel = f.SelectedModel
        Dim cg As New List(Of UndoableChange) From {New UndoableChange(ActiveUPS, "Model", mdl, ActiveUPS.Model)}
        Dim cmd As New ElementCommand(cg)
        cmd.ActiveNodeBeforeExecution = ActiveUPS
        cmd.ActiveNodeAfterExecution = ActiveUPS
        RaiseEvent DataChanged(cmd, Me)

        UpdateControls()

    End Sub

    ''' <summary>
    ''' Same flow for the active PV string, choosing from the PV module catalogue.
    ''' </summary>
    Private Sub btnSelectPVModuleModel_Click(sender As Object, e As EventArgs) Handles btnSelectPVModuleModel.Click
        Dim f As New frmSelectProjectProducts(Categories.PVModules, _pnlDistribution.Project.PVModules, _pnlDistribution.Project)
        If f.ShowDialog(ActivePVString.Model) <> DialogResult.OK Then Exit Sub

        Dim mdl As PVModuleModel = f.SelectedModel
        Dim cg As New List(Of UndoableChange) From {New UndoableChange(ActivePVString, "Model", mdl, ActivePVString.Model)}
        Dim cmd As New ElementCommand(cg)
        cmd.ActiveNodeBeforeExecution = ActivePVString
        cmd.ActiveNodeAfterExecution = ActivePVString
        RaiseEvent DataChanged(cmd, Me)

        UpdateControls()

    End Sub

    ''' <summary>
    ''' Double-clicking a row selects the tree node whose tag is the row's bound object.
    ''' </summary>
    Private Sub GridPanels_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridPanels.DoubleClickRow
        _pnlDistribution.MyTree.SelectedNode = Treeview.GetTreeNodeByTag(e.Row.ListObject, _pnlDistribution.MyTree.Nodes)
    End Sub

    ''' <summary>
    ''' Each row is bound to a Pinakas. For a panel without dimensions, the four dimension cells are
    ''' hidden on that row only, so other rows keep theirs.
    ''' </summary>
    Private Sub GridPanels_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridPanels.InitializeRow
        Dim pnk As Pinakas = e.Row.ListObject
        If pnk.HasDimensions Then Exit Sub
        e.Row.Cells("Dimensions.Width").Hidden = True
        e.Row.Cells("Dimensions.Height").Hidden = True
        e.Row.Cells("Dimensions.Rows").Hidden = True
        e.Row.Cells("Dimensions.MWPerRow").Hidden = True
    End Sub


    ''' <summary>
    ''' Selects the tree node tagged with the active source's Pinakas; with no active source nothing
    ''' happens.
    ''' </summary>
    Private Sub ButtonGeneratorGoTo_Click(sender As Object, e As EventArgs) Handles ButtonGeneratorGoTo.Click
        If _pnlDistribution.ActiveSource Is Nothing Then Exit Sub
        _pnlDistribution.MyTree.SelectedNode = Treeview.GetTreeNodeByTag(_pnlDistribution.ActiveSource.Pinakas, _pnlDistribution.MyTree.Nodes)
    End Sub
    ''' <summary>
    ''' This method has no Handles clause, so it runs only when attached to an event with
    ''' AddHandler. Without an active UPS it does nothing.
    ''' </summary>
    Private Sub ButtonUPSGoTo_Click(sender As Object, e As EventArgs)
        If ActiveUPS Is Nothing Then Exit Sub
        _pnlDistribution.MyTree.SelectedNode = Treeview.GetTreeNodeByTag(ActiveUPS.Pinakas, _pnlDistribution.MyTree.Nodes)
    End Sub

    ''' <summary>
    ''' Material activations meant for another IDistributionControl are ignored. Only an activation
    ''' that targets this control refreshes the tool states.
    ''' </summary>
    Private Sub _pnlDistribution_MaterialActivated(Material As SwitchgearMaterial, ActiveInterface As IDistributionControl) _
        Handles _pnlDistribution.MaterialActivated
        If ActiveInterface IsNot Me Then Exit Sub
        EnableDisableTools()
    End Sub

#End Region

#End Region

End Class
End Namespace
