' Builds undoable clipboard commands for distribution nodes, circuits and busbars, and redraws the
' panel's circuit, dimension, short-circuit and voltage-drop sketches. Copy serializes the
' selected objects to the clipboard under a named format. Cut also collects undoable changes that
' remove the items and unlink their symbol cables. Paste deserializes, checks license limits,
' standard and phases, initializes the copies with the project's electrical settings, and wraps
' the changes in an ElementCommand carrying before/after selection and reload flags. The commands
' are returned to the caller; the sketch methods clear the drawing, draw, then zoom and redraw.
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports System.Drawing
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Electrical.UI.MathElectricalParameterEngine
Imports VelmeMex.Serialization.WindowsForms
Imports VectorDraw.Professional.Control
Imports VectorDraw.Actions
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Licensing
Imports VectorDraw.Professional.vdPrimaryObjects
Imports VelmeMex.Drawings

Namespace UI
Partial Public Class pnlDistribution
    Inherits UserControl
    Implements IDataChanger
    Implements IHasHelp
    Implements IHasToolSet
    Implements ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions
    Implements ISetsHistoryCheckPoints
    Implements IPanelWithVdraw

#Region "ClipBoard"

    ''' <summary>
    ''' Only builds the command; it does not touch the list itself. The removal is recorded before
    ''' the insertion, so NewIndex counts positions in the list without the material: for [A,B,C],
    ''' moving A to 2 gives [B,C] then [B,C,A].
    ''' </summary>
    Public Function MoveMaterialTo(Material As SwitchgearMaterial, NewIndex As Integer) As ElementCommand
        Dim changes As New List(Of UndoableChange)
        changes.Add(UndoableChange.RemoveFromList(Material, Material.ItemWithMaterials.Materials))
        changes.Add(UndoableChange.AddToList(Material, Material.ItemWithMaterials.Materials, index:=NewIndex))
        ' Both the active node and the busbar selection stay the same, so undo and redo reopen the
        ' same place; only the active material changes, to the moved one.
        Dim cmd As New ElementCommand(changes, "", ActivePinakas, ActivePinakas, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement)
        cmd.SelectedBusBarElementAfterExecution = SelectedBusBarElements
        cmd.ReloadMaterials = True
        cmd.ActiveMaterialBeforeExecution = ActiveMaterial
        cmd.ActiveMaterialAfterExecution = Material
        Return cmd
    End Function
    Public Function ClipBoardCopyNodeCmd(lCut As Boolean) As ElementCommand
        ' The root node has no parent to be cut from, so it cannot be copied or cut.
        If ActiveNode Is Nothing OrElse ActiveNode.ParentNode Is Nothing Then Return Nothing
        Dim nodeToCopy = ActiveNode

        'clipboard
        _ClipboardSerializer.SendToClipboard("DistributionNodeData", nodeToCopy)

        'cut
        If lCut = True Then
            Dim lNodeIsNotParentPinakas As Boolean = False
            Dim changes As New List(Of UndoableChange)
            'pinakas of node 
            If ActivePinakas IsNot Nothing Then
                ' The flag starts True whenever there is an active pinakas, and the loop below
                ' clears it only when that pinakas is among the sub-pinakes of the project's root
                ' node. When there is no active pinakas it stays False and the node is removed.
                lNodeIsNotParentPinakas = True
                'Delete PanelFeedingCircuit
                If ActiveNode.ParentPanelFeedingCircuit IsNot Nothing Then
                    ' The feeding circuit is taken from the active pinakas and removed from the
                    ' busbar that holds it, together with the cable links of its symbols.
                    changes.Add(UndoableChange.RemoveFromList(ActivePinakas.ParentPanelFeedingCircuit, ActivePinakas.ParentPanelFeedingCircuit.ParentBusBar.BusBarElements))
                    changes.AddRange(UnlinkSymbolCables(ActivePinakas))
                End If

                'delete extra sources
                For Each extraSource In ActivePinakas.ExtraSources
                    ' For each extra source, one change moves its Pinakas reference to Nothing and
                    ' a second removes the matching extra incomer circuit, which is looked up now,
                    ' while the link still exists.
                    changes.Add(New UndoableChange(extraSource, "Pinakas", Nothing, extraSource.Pinakas))
                    changes.Add(UndoableChange.RemoveFromList(extraSource.Pinakas.GetExtraIncomerCircuit(extraSource), extraSource.Pinakas.ExtraIncomerCircuits))
                Next
                'do not remove if is main PPCNode
                For Each pinakas In Project.PPCNode.GetSubPinakesRecursive
                    If pinakas Is ActivePinakas Then lNodeIsNotParentPinakas = False
                Next
            End If
            'Delete 
            If lNodeIsNotParentPinakas = False Then
                ' The node leaves its parent's SubNodes only when the flag is False.
                changes.Add(UndoableChange.RemoveFromList(ActiveNode, ActiveNode.ParentNode.SubNodes))
            End If
            ' Panels are reloaded and the pinakas recalculated because the tree and the feeding
            ' circuits change.
            Return New ElementCommand(changes, String.Format("{0} '{1}'", Me.Item("strCutPanel"), ActiveNode.Name), ActiveNode, ActiveNode.ParentNode, ActiveBusBarElement, SelectedBusBarElements) With {.ReloadPanels = True, .RecalculatePinakas = True}
        End If
        Return Nothing
    End Function
    Public Function ClipBoardPasteNodeCmd() As ElementCommand
        ' The panel count is the recursive total under the root node; at or above the licensed
        ' maximum, the paste is refused before the clipboard is read.
        If Project.PPCNode.GetSubNodesRecursive.Count >= License.Instance.Restrictions.MaxPanelPerProject Then
            Me.ShowRestrictionsMessage(RestrictionTypes.Nodes)
            Return Nothing
        End If
        ' Pasting needs an active node and clipboard panel data, and is blocked while a UPS or
        ' generator is active.
        If ActiveNode Is Nothing OrElse ClipboardCanPastePanel() = False Then Return Nothing
        Dim newNode = _ClipboardSerializer.GetObjectFromClipboard(Of DistributionNode)("DistributionNodeData")
        If newNode Is Nothing Then Return Nothing
        ' Panels must share exactly the same standard; there is no cross-standard allowance here,
        ' unlike circuit pasting.
        If newNode.Standard <> ActiveNode.Standard Then
            MessageBox.Show(Me.Item("StandardsIncompatiblityMessage"), Item("StandardsIncompatiblityTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return Nothing
        End If
        'Phase missmatch
        If newNode.Phases = 3 AndAlso ActiveNode.Phases = 1 Then
            Dim dlg = MessageBox.Show(Item("PastePhaseMissmatch"), Item("PasteOptions"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dlg = Windows.Forms.DialogResult.No Then Return Nothing
            newNode.Phases = 1
        End If
        newNode.Initialize(Project.ElectricalSettings)
        'Remove circuit.Pinakas.
        If newNode.GetType Is GetType(Pinakas) Then
            Dim newPinakas = CType(newNode, Pinakas)
            For Each circuit In newPinakas.ExtraIncomerCircuits
                circuit.SetPinakas(Nothing)
            Next
            newPinakas.ExtraIncomerCircuits.Clear()
        End If
        ' Every descendant gets the same clearing and is initialized with the project's settings.
        For Each subnode In newNode.GetSubNodesRecursive
            If subnode.GetType Is GetType(Pinakas) Then
                Dim newSubPinakas = CType(subnode, Pinakas)
                For Each circuit In newSubPinakas.ExtraIncomerCircuits
                    circuit.SetPinakas(Nothing)
                Next
                newSubPinakas.ExtraIncomerCircuits.Clear()
            End If
            subnode.Initialize(Project.ElectricalSettings)
        Next
        Dim changes As New List(Of UndoableChange)
        'Node
        ActiveNode.SubNodes.Add(newNode)
        changes.Add(UndoableChange.AddToList(newNode, ActiveNode.SubNodes))
        If ActivePinakas IsNot Nothing Then
            ' Under a pinakas, a connection circuit is created on its main busbar, named after the
            ' receiving node's ShortName, and added as a second undoable change.
            Dim pfc = newNode.AddParentPanelConnectionCircuit(ActivePinakas.MainBusbar)
            If pfc IsNot Nothing Then
                pfc.Name = ActiveNode.ShortName
                changes.Add(UndoableChange.AddToList(pfc, pfc.ParentBusBar.BusBarElements))
            End If
        End If
        Return New ElementCommand(changes, String.Format("{0} '{1}'", Me.Item("strPastePanel"), newNode.Name), ActiveNode, ActiveNode, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement) With {.ReloadPanels = True, .RecalculatePinakas = True}
    End Function
    ''' <summary>
    ''' Any exception from the clipboard check gives False, so menus can call this without guarding.
    ''' PanelName is not used.
    ''' </summary>
    Public Function ClipboardCanPastePanel(Optional ByRef PanelName As String = "") As Boolean
        Try
            Return VelmeMex.WindowsForms.Util.ClipboardContainsData("DistributionNodeData") AndAlso ActiveUPS Is Nothing AndAlso ActiveGenerator Is Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function
    ' Circuits
    Public Function ClipBoardCopyCircuitsCommand(lCut As Boolean, Circuits As List(Of Circuit)) As ElementCommand
        Dim PanelName = ""

        'copy to clipboard 
        _ClipboardSerializer.SendToClipboard("ElectricalCircuitData", Circuits)

        'cut circuit
        If lCut = True Then
            ' A cut reuses the delete command and adds the symbol-cable unlinking for each circuit
            ' to its change list.
            Dim cmd = DeleteCircuitsCommand(Circuits)
            'delete cables
            For Each circuit In Circuits
                cmd.Changes.AddRange(UnlinkSymbolCables(circuit, False))
            Next
            cmd.Description = String.Format("{0} ({1})", Me.Item("strCutCircuit"), Circuits.Count)
            cmd.RecalculatePinakas = True
            Return cmd
        End If
        Return Nothing
    End Function
    Public Function ClipBoardPasteCircuitsCommand(ParentBusBar As BusBar, Optional Index As Integer = -1) As ElementCommand

        Dim Changes As New List(Of UndoableChange)
        Dim InsertedCircuit As Circuit = Nothing
        Dim InsertedBusBarElement As New List(Of BusbarElement)
        ' Starts from the pinakas's current circuit count, so the license limit below covers
        ' circuits already present plus those pasted in this call.
        Dim circuitsCount As Integer = ActivePinakas.AllCircuits.Count
        'paste from clipboard
        Dim ClipBoardCircuits = _ClipboardSerializer.GetListFromClipboard(Of Circuit)("ElectricalCircuitData")
        If ClipBoardCircuits IsNot Nothing Then
            'convert 3Phase circuit to 1Phase
            Dim bConvert3PhaseTo1Phase As Boolean = False

            ' The conversion question is asked once for the whole paste, and only when the target
            ' busbar is 1-phase and at least one clipboard circuit is 3-phase.
            If ParentBusBar.Phases = 1 Then
                Dim has3PahaseCircuits As Boolean = False
                For Each Circuit In ClipBoardCircuits
                    If Circuit.Phases = 3 Then
                        has3PahaseCircuits = True
                        Exit For
                    End If
                Next
                If has3PahaseCircuits = True Then
                    Dim dlg = MessageBox.Show("Πρόκειται να επικολλήσετε τριφασικά κυκλώματα σε μονοφασικό ζυγό. Θέλετε να μετατραπούν αυτόματα σε μονοφασικά. Αν δεν μετατραπούν θα παραληφθούν.", "Προσοχή", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If dlg = Windows.Forms.DialogResult.Yes Then bConvert3PhaseTo1Phase = True
                End If
            End If
            'fint insert Index
            Dim Idx As Integer = ParentBusBar.BusBarElements.Count
            ' Index -1, or any index at or past the end, appends. With 5 elements and Index 2,
            ' three circuits go to positions 2, 3 and 4; with Index 7 they go to 5, 6 and 7.
            If Index <> -1 AndAlso Index < ParentBusBar.BusBarElements.Count Then
                Idx = Index
            End If
            'Only one undochange.Add (ActivePinakas will reload all elements)
            For Each ClipBoardCircuit In ClipBoardCircuits
                ' The clipboard does not keep the cable's link to its circuit, and Standard reads
                ' the cable's grouping before Initialize links them.
                ClipBoardCircuit.Cable.Circuit = ClipBoardCircuit
                ' ELOT60364 and IEC60364 are accepted in either direction. Any other mismatch
                ' shows a message and returns Nothing, which drops the changes already gathered
                ' for earlier circuits.
                If ClipBoardCircuit.Standard <> ParentBusBar.Standard Then
                    If (ClipBoardCircuit.Standard = ElectricalStandard.ELOT60364 And ParentBusBar.Standard = ElectricalStandard.IEC60364) _
                        OrElse (ClipBoardCircuit.Standard = ElectricalStandard.IEC60364 And ParentBusBar.Standard = ElectricalStandard.ELOT60364) Then
                    Else
                        MessageBox.Show(Me.Item("StandardsIncompatiblityMessage"), Item("StandardsIncompatiblityTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return Nothing
                    End If
                End If
                ' If the user declined conversion, 3-phase circuits are skipped rather than
                ' pasted.
                If ParentBusBar.Phases = 1 AndAlso ClipBoardCircuit.Phases = 3 Then
                    If Not bConvert3PhaseTo1Phase Then Continue For
                    ClipBoardCircuit.Phases = 1
                End If
                ' Exits the loop instead of cancelling, so the circuits already handled are still
                ' pasted. With a limit of 20, 18 existing circuits and 4 to paste, two are added
                ' and then the message appears.
                If circuitsCount >= License.Instance.Restrictions.MaxFortiaPerPanel Then
                    Me.ShowRestrictionsMessage(RestrictionTypes.Circuits)
                    Exit For
                End If
                ClipBoardCircuit.Initialize(Me.Project.ElectricalSettings)
                ' On a medium-voltage panel, undoable changes are recorded for Phases against 3
                ' and for the load type against SubPanel, alongside the circuit's current values.
                If ParentBusBar.Pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
                    Changes.Add(New UndoableChange(ClipBoardCircuit, "Phases", 3, ClipBoardCircuit.Phases))
                    Changes.Add(New UndoableChange(ClipBoardCircuit, "Load.LoadType", LoadTypes.SubPanel, ClipBoardCircuit.Load.LoadType))
                End If
                ' Idx advances after each insert, so the pasted circuits keep their clipboard
                ' order as one block.
                Changes.Add(UndoableChange.AddToList(ClipBoardCircuit, ParentBusBar.BusBarElements, , Idx))
                Idx += 1
                circuitsCount += 1
                If InsertedCircuit Is Nothing Then
                    InsertedCircuit = ClipBoardCircuit
                End If
                InsertedBusBarElement.Add(ClipBoardCircuit)
            Next
            ' The count in the description is the number read from the clipboard, including any
            ' that were skipped or stopped by the limit.
            Dim cmd = New ElementCommand(Changes, String.Format("{0} ({1})", Me.Item("strPasteCircuit"), ClipBoardCircuits.Count))
            cmd.ActiveNodeBeforeExecution = ActivePinakas
            cmd.ActiveNodeAfterExecution = ActivePinakas
            cmd.ActiveBusbarElementBeforeExecution = ActiveBusBarElement()
            cmd.SelectedBusbarElementBeforeExecution = SelectedBusBarElements
            ' After execution, the first pasted circuit becomes active and all pasted circuits
            ' become selected.
            cmd.ActiveBusbarElementAfterExecution = InsertedCircuit
            cmd.SelectedBusBarElementAfterExecution = InsertedBusBarElement

            cmd.ReloadBusBarElements = True
            cmd.RecalculatePinakas = True
            Return cmd
        End If
        Return Nothing
    End Function
    Public Function ClipboardCanPasteCircuit(Optional ByRef PanelName As String = "") As Boolean
        Try
            Return VelmeMex.WindowsForms.Util.ClipboardContainsData("ElectricalCircuitData")
        Catch ex As Exception
            Return False
        End Try
    End Function
    ' BusBars
    Public Function ClipBoardCopyBusBarsCommand(lCut As Boolean, BusBars As List(Of BusBar)) As ElementCommand
        Dim PanelName = ""

        ' Keep only non main BusBars
        Dim lCopyBusBarList As New List(Of BusBar)
        ' Main busbars are left out of both the clipboard and the cut.
        For Each bb In BusBars
            If bb.IsMainBusBar = False Then
                lCopyBusBarList.Add(bb)
            End If
        Next
        'copy to clipboard 
        _ClipboardSerializer.SendToClipboard("ElectricalBusBarData", lCopyBusBarList)

        'cut circuit
        If lCut = True Then

            'save parent BusBar
            Dim ParentBusBar As BusBar = Nothing
            Dim changes As New List(Of UndoableChange)
            For Each bb In lCopyBusBarList
                ' The first cut busbar's parent is kept so that it becomes the active element once
                ' its children are gone.
                If ParentBusBar Is Nothing Then ParentBusBar = bb.ParentBusBar
                changes.Add(UndoableChange.RemoveFromList(bb, bb.ParentBusBar.BusBarElements))

                ' search for material and false the exclamation point 
                For Each circ In bb.GetCircuits
                    ' The cable links of every circuit on each cut busbar are undone along with
                    ' the removal.
                    changes.AddRange(UnlinkSymbolCables(circ, False))
                Next

            Next
            Dim cmd = New ElementCommand(changes, String.Format("{0} ({1})", Me.Item("strCutBusBar"), lCopyBusBarList.Count))
            cmd.ActiveNodeBeforeExecution = ActivePinakas
            cmd.ActiveNodeAfterExecution = ActivePinakas
            cmd.ActiveBusbarElementBeforeExecution = ActiveBusBarElement()
            cmd.SelectedBusbarElementBeforeExecution = SelectedBusBarElements
            cmd.ActiveBusbarElementAfterExecution = ParentBusBar
            cmd.SelectedBusBarElementAfterExecution = Nothing
            cmd.ReloadBusBarElements = True
            Return cmd
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' The insert position rule is the same as for circuits: -1 or out of range appends at the end.
    ''' </summary>
    Public Function ClipBoardPasteBusBarsCommand(ParentBusBar As BusBar, Optional Index As Integer = -1) As ElementCommand

        Dim Changes As New List(Of UndoableChange)
        Dim InsertedBusBar As BusBar = Nothing
        Dim InsertedBusBarElement As New List(Of BusbarElement)
        'paste from clipboard
        Dim ClipBoardBusBars = _ClipboardSerializer.GetListFromClipboard(Of BusBar)("ElectricalBusBarData")
        If ClipBoardBusBars IsNot Nothing Then

            'find insert Index
            Dim Idx As Integer = ParentBusBar.BusBarElements.Count
            If Index <> -1 AndAlso Index < ParentBusBar.BusBarElements.Count Then
                Idx = Index
            End If
            'Only one undochange.Add (ActivePinakas will reload all elements)
            For Each ClipBoardBusBar In ClipBoardBusBars
                ' Busbar standards must match exactly; one mismatch cancels the whole paste.
                If ClipBoardBusBar.Standard <> ParentBusBar.Standard Then
                    MessageBox.Show(Me.Item("StandardsIncompatiblityMessage"), Item("StandardsIncompatiblityTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return Nothing
                End If
                ' The pinakas and parent references are set before Initialize, so initialization
                ' sees the busbar's new owner.
                ClipBoardBusBar.SetPinakas(ParentBusBar.Pinakas)
                ClipBoardBusBar.SetParentBusBarReference(ParentBusBar)
                ClipBoardBusBar.Initialize(Me.Project.ElectricalSettings)


                Changes.Add(UndoableChange.AddToList(ClipBoardBusBar, ParentBusBar.BusBarElements, , Idx))
                Idx += 1
                If InsertedBusBar Is Nothing Then
                    InsertedBusBar = ClipBoardBusBar
                End If
                InsertedBusBarElement.Add(ClipBoardBusBar)
            Next
            Dim cmd = New ElementCommand(Changes, String.Format("{0} ({1})", Me.Item("strPasteBusBar"), ClipBoardBusBars.Count))
            cmd.ActiveNodeBeforeExecution = ActivePinakas
            cmd.ActiveNodeAfterExecution = ActivePinakas
            cmd.ActiveBusbarElementBeforeExecution = ActiveBusBarElement()
            cmd.SelectedBusbarElementBeforeExecution = SelectedBusBarElements
            cmd.ActiveBusbarElementAfterExecution = InsertedBusBar
            cmd.SelectedBusBarElementAfterExecution = InsertedBusBarElement
            cmd.ReloadBusBarElements = True
            Return cmd
        End If
        Return Nothing
    End Function
    Public Function ClipboardCanPasteBusBar(ActiveBusBar As BusBar, Optional ByRef PanelName As String = "") As Boolean
        Try
            ' Busbars can be pasted only onto a main busbar or a coupler. A Nothing busbar throws
            ' on the property access and ends up returning False.
            Return (ActiveBusBar.IsMainBusBar OrElse ActiveBusBar.IsCoupler) AndAlso VelmeMex.WindowsForms.Util.ClipboardContainsData("ElectricalBusBarData")
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
#Region "Sketching"

    Public Sub UpdateCircuitDrawing(BusBarElement As BusbarElement)
        ' The previous sketch is cleared even when BusBarElement is Nothing, which leaves an
        ' empty, rezoomed view.
        _Sketcher.Document.ClearEntities(False)
        If BusBarElement IsNot Nothing Then
            ' The exact type is compared, so any element whose type is not exactly Circuit is cast
            ' to BusBar and drawn as a busbar.
            If BusBarElement.GetType Is GetType(Circuit) Then
                Dim circuit = CType(BusBarElement, Circuit)
                If circuit.IsExtraIncomer = True Then
                    'Draw source circuit
                    Select Case circuit.Load.FeedingSource.ConnectionMode
                        ' For an extra incomer fed through a single changeover or disconnector
                        ' switch, the pinakas's main incomer circuit is drawn instead of the extra
                        ' incomer itself.
                        Case Source.SouceConnectionModes.OneChangeOverSwitch, Source.SouceConnectionModes.OneDisconnectorSwitch
                            _Sketcher.DrawCircuit(circuit.Pinakas.IncomerCircuit)
                        Case Else

                            _Sketcher.DrawCircuit(circuit)
                    End Select
                Else
                    'draw circuit
                    _Sketcher.DrawCircuit(circuit)
                End If
            Else
                _Sketcher.DrawBusbar(CType(BusBarElement, BusBar), False)
            End If
        End If
        ' Zooming to the extents and then scaling by 1.1 leaves a small margin around the drawing.
        Document.ZoomExtents()
        Document.ZoomScale(1.1)
        Document.Redraw(True)
    End Sub

    Public Sub UpdateBusbarElementPhotos(Circuit As BusbarElement)
        ' Old images are removed first, so a Nothing element leaves an empty strip.
        ImageStrip.ClearImages()
        If Circuit Is Nothing Then Return
        Dim ListOfImages As New List(Of Image)
        Dim ListOfTooltips As New List(Of String)
        ' Images and tooltips are built as parallel lists, one entry per material in order; the
        ' loop below pairs them by index with the picture boxes the strip creates.
        For Each Material In Circuit.Materials
            Dim strImage = Material.LibMaterial.BravotixImage
            ListOfImages.Add(Material.MaterialImageIncludingExclamations)
            ListOfTooltips.Add(Material.LibMaterial.ToString)
        Next
        ImageStrip.SetImages(ListOfImages)
        Dim tooltipIdex As Integer = 0
        Dim tooltips As List(Of PictureBox) = ImageStrip.GetPictureBoxes
        For Each tooltip In tooltips
            ImageStrip.AddTooltip(tooltip, ListOfTooltips(tooltipIdex), True, 5000, 1000, 500, True, True)
            ImageStrip.AddLabel(tooltip, String.Format("test{0}", tooltipIdex))
            tooltip.ContextMenuStrip = ContextMaterials
            ' The material is stored in the picture box's Tag so that it can be recovered from the
            ' box the context menu was opened on.
            tooltip.Tag = Circuit.Materials.Item(tooltipIdex)
            tooltipIdex += 1
        Next
    End Sub

#End Region

    Public Sub UpdatePinakasDimensions(Pinakas As Pinakas)
        ' All model entities are removed before drawing, and the watermark is added whatever the
        ' panel is.
        Me.Document.Document.Model.Entities.RemoveAll()
        Me.VD.SetCursor(CursorType.Wait)
        ' Dimensions are drawn only for a panel that has them and is not medium voltage; a new
        ' dimensioner is created on each call, bound to the active document.
        If Pinakas IsNot Nothing AndAlso Pinakas.HasDimensions AndAlso Pinakas.NodeVoltageType <> NodeTypeID.MediumVoltage Then
            _DimensionsSketcher = New Sketches.PinakasDimensioner(Me.VD.ActiveDocument)
            _DimensionsSketcher.DimensionalDrawingOfPanel(Pinakas, Pinakas.Dimensions.PrintSettings.LegendVisible)
        End If
        VelmeMex.vdUtil.Documents.AddWatermark(Me.VD.ActiveDocument, VelmeMex.Licensing.License.Instance.Restrictions.WatermarkText1, Color.LightPink)
        Me.Document.ZoomExtents()
        Me.Document.ZoomScale(1.1)
        Me.Document.Redraw(True)
    End Sub

    Public Sub UpdatePinakasShortCircuit(Pinakas As Pinakas)
        Me.Document.Document.Model.Entities.RemoveAll()
        Me.VD.SetCursor(CursorType.Wait)
        ' Short-circuit sketches are drawn only for low-voltage panels. Unlike the dimensions
        ' view, there is no extra 1.1 zoom scale.
        If Pinakas IsNot Nothing AndAlso Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
            _ShortCircuitSketcher = New Sketches.ShortCircuiter(Me.VD.ActiveDocument)
            _ShortCircuitSketcher.ShortCircuitDrawingOfPanel(Pinakas, Me.Project)
        End If
        VelmeMex.vdUtil.Documents.AddWatermark(Me.VD.ActiveDocument, VelmeMex.Licensing.License.Instance.Restrictions.WatermarkText1, Color.LightPink)
        Me.Document.ZoomExtents()
        Me.Document.Redraw(True)
    End Sub

    Public Sub UpdatePinakasVoltageDrop(Pinakas As Pinakas)
        Me.Document.Document.Model.Entities.RemoveAll()
        Me.VD.SetCursor(CursorType.Wait)
        ' Voltage-drop sketches follow the same low-voltage rule, each time with a new sketcher.
        If Pinakas IsNot Nothing AndAlso Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
            _VoltageDropSketcher = New Sketches.VoltageDropper(Me.VD.ActiveDocument)
            _VoltageDropSketcher.VoltageDropDrawingOfPanel(Pinakas, Me.Project)
        End If
        VelmeMex.vdUtil.Documents.AddWatermark(Me.VD.ActiveDocument, VelmeMex.Licensing.License.Instance.Restrictions.WatermarkText1, Color.LightPink)
        Me.Document.ZoomExtents()
        Me.Document.Redraw(True)
    End Sub

#Region "Localization"
    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        ' Passes the language on to the panel's localized control collection.
        _Controls.Localize(Language)
    End Sub

#End Region

End Class
End Namespace
