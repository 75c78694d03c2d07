' Dispatches the command strings the circuits panel receives through Action: reports, clipboard
' work, busbar and circuit edits, material library work and grid tools. Most editing branches get
' an ElementCommand from _pnlDistribution, raise DataChanged with it and then pass it to
' HandleUndoRedo as "afterdo", so listeners see the change before undo handling does. The
' "afterundo" and "afterredo" commands come back through this same method. Each branch that
' reaches the end of the Select calls EnableDisableTools and returns True; branches that return
' early skip that refresh. The branches read the panel's active and selected state (ActivePinakas,
' ActiveCircuit, ActiveBusBar, ActiveBusBarElement and their selection lists) rather than taking
' it as arguments.
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Documents
Imports VelmeMex.Documents.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Reports
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Formatting
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Projects
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.Workspaces.WindowsForms
Imports License = VelmeMex.Licensing.License

Namespace UI

    Partial Public Class pnlCircuits
        Inherits UserControl
        Implements IDistributionControl

#Region "Commands"

        ''' <summary>
        ''' Returns False when a command is refused (internal board, application check, an existing
        ''' feeder, no active element) and True otherwise, including for command strings that match
        ''' no case. cmd must not be Nothing, because it is lowered before matching. arg is used
        ''' only by the undo and redo case.
        ''' </summary>
        Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements VelmeMex.WindowsForms.IReceivesActions.Action

            ' Each Case literal is lowercase or lowered, so matching ignores the letter case of
            ' cmd: "Print" and "PRINT" both reach the print branch.
            Select Case cmd.ToLowerInvariant

                Case "SymbolRecover".ToLowerInvariant

                ' Builds a one-section loads report for the active board. It then either writes
                ' the report as a PDF to a path the user picks, or hands it to the view converter
                ' with a fixed file in the documents folder.
                Case "print", "preview", "distribution-pdf", "distribution-print"

                    ' The Id check comes before any document is built, so a refused print creates
                    ' nothing.
                    If Application.Current.Id = 20 Then Return False

                    ' License restrictions are copied onto the document before sections are added,
                    ' so both output paths below use the same print and watermark flags.
                    Dim doc As VelmeMex.Documents.Document = New VelmeMex.Documents.Document("", Template.Reports, "VelmeMex", "", "", Date.Now)
                    doc.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
                    doc.IsWatermarked = License.Instance.Restrictions.WatermarkedReports

                    ' The report sections take a list of boards; here it holds only ActivePinakas,
                    ' so the report covers one board.
                    Dim Pinakes As New ExtendedList(Of Pinakas)
                    Pinakes.Add(ActivePinakas)

                    ' The application setting picks which of the two list-of-loads section types
                    ' is built; both take the same arguments.
                    If ElectricalAppSettings.Instance.AlternativeListOfLoadsReport Then
                        doc.Sections.Add(New ListOfLoadsAlt(doc, ActiveProject, Pinakes))
                    Else
                        doc.Sections.Add(New ListOfLoads(doc, ActiveProject, Pinakes))
                    End If

                    ' Sections(0) is the only section added above, so the document title follows
                    ' the report's own title.
                    doc.Title = doc.Sections(0).Title
                    doc.Sections(0).ForceEvenPageCount = False

                    ' Characters are cleaned before ".pdf" is appended, so the extension is kept.
                    ' Before cleaning, code P1, short name DB and title T join as "P1 DB T".
                    Dim filename As String = RemoveBadCharactersFromFileName($"{ActiveProject.Code} {ActivePinakas.ShortName} {doc.Title}") + ".pdf"
                    Dim savepath As String
                    ' Only distribution-pdf asks the user for a location; print, preview and
                    ' distribution-print take the else branch.
                    If cmd.ToLowerInvariant = "distribution-pdf" Then
                        savepath = Dialogs.SaveFileAs(Nothing,
                                                      ActiveProject.PriorityExportFolder,
                                                      filename,
                                                      "PDF Files (*.pdf)|*.pdf")

                        Dim NewConverter As New PDFConverter(License.Instance.Restrictions.WatermarkText1)
                        ' WritePdf returns the path it wrote; a blank result is treated as failure
                        ' and reported with the localized PDF failure message.
                        savepath = NewConverter.WritePdf(doc, savepath)
                        If Not String.IsNullOrWhiteSpace(savepath) Then
                            Try
                                ' Process.Start opens the PDF with its associated program; if that
                                ' throws for any reason, the containing folder is opened with the
                                ' file focused instead.
                                Process.Start(savepath)
                            Catch ex As Exception
                                OpenFolderFocusFile(savepath)
                            End Try
                        Else
                            MessageBox.Show(Me("PDFFailedMsg"), Me("PDFFailedTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    Else
                        ' The other outputs use a fixed path under the documents folder built from
                        ' the same filename, so repeated runs target the same file.
                        savepath = Application.Current.Folders.MyDocumentsFolder(filename)
                        Dim NewConverter As New PDFConverter_UI
                        NewConverter.ProduceView(doc, savepath, True)
                    End If

                ' Copies the active distribution drawing into the project's drawings folder, keyed
                ' by the active node's name, and does nothing when no node is active.
                Case "distribution-todrawing"
                    If Application.Current.Id = 21 Then Return False
                    If _pnlDistribution.ActiveNode IsNot Nothing Then
                        Dim _proj As Object = Nothing
                        ' The drawings folder comes from whoever handles GenericEvent with the
                        ' "GetProjectDrawings" key. If no handler fills _proj with a
                        ' DrawingsFolder, nothing is added and the command still returns True.
                        RaiseEvent GenericEvent(Me, "GetProjectDrawings", _proj)
                        If _proj IsNot Nothing AndAlso TypeOf _proj Is DrawingsFolder Then
                            ' The dictionary holds a single entry, the active node's name mapped
                            ' to its VectorDraw document.
                            Dim dc As New Dictionary(Of String, VectorDraw.Professional.vdObjects.vdDocument)
                            dc.Add(_pnlDistribution.ActiveNode.Name, _pnlDistribution.VdDocument)
                            pnlDrawings.AddDocumentsToDrawings(dc, CType(_proj, DrawingsFolder))
                        End If
                    End If

                Case "cut", "copy"
                    ' Internal boards refuse clipboard edits. A message titled with the board's
                    ' short name is shown and False is returned, which skips EnableDisableTools.
                    If ActivePinakas.IsInteralPinakas Then
                        MsgBox(SimpleLocalization.L("Cannot add Cut/Copy/Paste to internal boards", "Δεν επιτρέπεται η αντιγραφή/επικόλληση σε εσωτερικούς πίνακες"), MsgBoxStyle.Critical, ActivePinakas.ShortName)
                        Return False
                    End If

                    ' cutBoolean is True only for "cut" and is passed to whichever clipboard
                    ' command is chosen below.
                    Dim cutBoolean As Boolean = cmd.ToLowerInvariant = "cut"

                    Dim cutOrCopyCommand As VelmeMex.Undo.Command = Nothing
                    ' Focus decides the target. With the tree unfocused, the selected circuits are
                    ' used if a circuit is active; otherwise the selected busbars are used if an
                    ' active busbar is not the main one. In every other case, including when the
                    ' tree has focus, the whole node is cut or copied.
                    If _pnlDistribution.MyTree.Focused = False AndAlso ActiveCircuit IsNot Nothing Then
                        cutOrCopyCommand = _pnlDistribution.ClipBoardCopyCircuitsCommand(cutBoolean, ActiveAndSelectedCircuits)
                    ElseIf _pnlDistribution.MyTree.Focused = False AndAlso ActiveBusBar IsNot Nothing AndAlso ActiveBusBar.IsMainBusBar = False Then
                        cutOrCopyCommand = _pnlDistribution.ClipBoardCopyBusBarsCommand(cutBoolean, ActiveAndSelectedBusBars)
                    Else
                        cutOrCopyCommand = _pnlDistribution.ClipBoardCopyNodeCmd(cutBoolean)
                    End If

                    ' A copy may return a command too; whichever command is returned is raised and
                    ' passed on as "afterdo".
                    If cutOrCopyCommand IsNot Nothing Then
                        RaiseEvent DataChanged(cutOrCopyCommand, Me)
                        HandleUndoRedo("afterdo", cutOrCopyCommand)
                    End If

                Case "paste"
                    ' Pasting into an internal board is refused in the same way as cut and copy.
                    If ActivePinakas.IsInteralPinakas Then
                        MsgBox(SimpleLocalization.L("Cannot add paste to internal boards", "Δεν επιτρέπεται η επικόλληση σε εσωτερικούς πίνακες"), MsgBoxStyle.Critical, ActivePinakas.ShortName)
                        Return False
                    End If

                    Dim PasteelementsCommand As VelmeMex.Undo.Command = Nothing
                    ' Clipboard content is tested in a fixed order (circuits, then busbars, then a
                    ' panel), so only the first kind that can be pasted is used.
                    If _pnlDistribution.ClipboardCanPasteCircuit() Then
                        ' nonewsort is -1 when no circuit is active; otherwise it is the slot
                        ' right after the active circuit, so SortNo 4 gives 5.
                        Dim nonewsort As Integer = -1
                        If ActiveCircuit IsNot Nothing Then nonewsort = ActiveCircuit.SortNo + 1
                        PasteelementsCommand = _pnlDistribution.ClipBoardPasteCircuitsCommand(ActiveBusBar, nonewsort)

                    ElseIf _pnlDistribution.ClipboardCanPasteBusBar(ActiveBusBar) Then
                        PasteelementsCommand = _pnlDistribution.ClipBoardPasteBusBarsCommand(ActiveBusBar)

                    ElseIf _pnlDistribution.ClipboardCanPastePanel() Then
                        PasteelementsCommand = _pnlDistribution.ClipBoardPasteNodeCmd()
                    End If

                    ' If nothing on the clipboard can be pasted, the command stays Nothing and no
                    ' event is raised.
                    If PasteelementsCommand IsNot Nothing Then
                        RaiseEvent DataChanged(PasteelementsCommand, Me)
                        HandleUndoRedo("afterdo", PasteelementsCommand)
                    End If

                Case "addcoupler"
                    ' Sub-busbars cannot be added to internal boards; the refusal shows the
                    ' board's short name and returns False.
                    If ActivePinakas.IsInteralPinakas Then
                        MsgBox(SimpleLocalization.L("Cannot add sub-busbar to internal boards", "Δεν επιτρέπεται η προσθήκη υποζυγών σε εσωτερικούς πίνακες"), MsgBoxStyle.Critical, ActivePinakas.ShortName)
                        Return False
                    End If

                    ' The first argument is True in this case. The new busbar goes under the top
                    ' bar found from ActiveBusBarElement when one is set, otherwise from
                    ' ActiveBusBar, so at least one of them must be set.
                    Dim cmdd As ElementCommand = _pnlDistribution.AddBusBarCommand(cmd.ToLowerInvariant = "addcoupler", If(ActiveBusBarElement, ActiveBusBar).FirstParentTopBar)
                    RaiseEvent DataChanged(cmdd, Me)
                    HandleUndoRedo("afterdo", cmdd)

                Case "insertbusbar"
                    If ActivePinakas.IsInteralPinakas Then
                        MsgBox(SimpleLocalization.L("Cannot add sub-busbar to internal boards", "Δεν επιτρέπεται η προσθήκη υποζυγών σε εσωτερικούς πίνακες"), MsgBoxStyle.Critical, ActivePinakas.ShortName)
                        Return False
                    End If

                    ' Or evaluates both sides, so ActiveBusBar has to be set whenever
                    ' ActiveBusBarElement is. The new busbar goes right after the active element:
                    ' index 2 gives 3. In every other case a busbar is added under the top bar of the
                    ' element, or of the active busbar when no element is active.
                    If ActiveBusBarElement IsNot Nothing AndAlso (ActiveBusBar.IsMainBusBar Or ActiveBusBar.IsCoupler) Then
                        Dim InsertCmd As ElementCommand = _pnlDistribution.InsertBusBarCommand(ActiveBusBar.BusBarElements.IndexOf(ActiveBusBarElement) + 1, ActiveBusBar)
                        If InsertCmd IsNot Nothing Then
                            RaiseEvent DataChanged(InsertCmd, Me)
                            HandleUndoRedo("afterdo", InsertCmd)
                        End If
                    Else
                        Dim cmddd As ElementCommand = _pnlDistribution.AddBusBarCommand(False, If(ActiveBusBarElement, ActiveBusBar).FirstParentTopBar)
                        RaiseEvent DataChanged(cmddd, Me)
                        HandleUndoRedo("afterdo", cmddd)
                    End If

                Case "deletebusbar"
                    ' Nothing happens when no busbar is active or selected.
                    If ActiveAndSelectedBusBars.Count > 0 Then
                        Dim cmdDelete As ElementCommand = _pnlDistribution.DeleteBusBarsCommand(ActiveAndSelectedBusBars)
                        RaiseEvent DataChanged(cmdDelete, Me)
                        HandleUndoRedo("afterdo", cmdDelete)
                    End If

                Case "movebarleft"          'ALT-LEFT in drawing
                    Dim barstomove As ExtendedList(Of BusBar) = New ExtendedList(Of BusBar)
                    barstomove.AddRange(ActiveAndSelectedBusBars)
                    ' Ascending SingleLineNo order makes FirstItem the leftmost selected busbar.
                    ' The move is planned from that busbar, and the whole sorted list is passed to
                    ' the move command.
                    barstomove.Sort("SingleLineNo", ListSortDirection.Ascending)
                    Dim InterestedBusBar As BusBar = barstomove.FirstItem

                    ' SortNo is the busbar's position among its parent's elements, so 0 means it
                    ' is first under its parent.
                    Dim index As Integer = InterestedBusBar.SortNo

                    ' The main busbar at position 0 cannot move left; Return True ends here
                    ' without calling EnableDisableTools.
                    If index = 0 AndAlso InterestedBusBar.IsMainBusBar Then Return True
                    Dim parentnext As BusBar
                    Dim nextBusbarIndex As Integer
                    ' When the busbar is not first, the destination is the parent of the element
                    ' just before it. If that parent is the same busbar, the index drops by one,
                    ' so SortNo 3 becomes 2. If the parent differs, the busbar is placed at that
                    ' other parent's element count, after its last element.
                    If index <> 0 Then
                        nextBusbarIndex = index - 1
                        parentnext = InterestedBusBar.ParentBusBar.BusBarElements(nextBusbarIndex).ParentBusBar
                        If InterestedBusBar.ParentBusBar.Equals(parentnext) = False Then
                            nextBusbarIndex = parentnext.BusBarElements.Count
                        End If

                    ElseIf InterestedBusBar.ParentBusBar.IsMainBusBar Then
                        ' A busbar first under a child of the main busbar has nowhere further left
                        ' to go, so nothing moves.
                        Return True

                    Else
                        ' A busbar first under a deeper busbar leaves its parent for the
                        ' grandparent, at the index the parent holds there: a parent at SortNo 5
                        ' gives index 5.
                        Dim parent As BusBar = InterestedBusBar.ParentBusBar
                        Dim grandparent As BusBar = InterestedBusBar.ParentBusBar.ParentBusBar
                        nextBusbarIndex = parent.SortNo
                        parentnext = grandparent
                    End If

                    ' The last argument is True for this left move, while movebarright passes
                    ' False.
                    Dim cmdMove As ElementCommand = _pnlDistribution.MoveBusBarsCommand(barstomove, parentnext, nextBusbarIndex, True)

                    RaiseEvent DataChanged(cmdMove, Me)
                    HandleUndoRedo("afterdo", cmdMove)

                Case "movebarright"         'ALT-RIGHT in drawing
                    Dim barstomove As ExtendedList(Of BusBar) = New ExtendedList(Of BusBar)
                    barstomove.AddRange(ActiveAndSelectedBusBars)
                    ' Descending order makes FirstItem the rightmost selected busbar, and the move
                    ' is planned from it.
                    barstomove.Sort("SingleLineNo", ListSortDirection.Descending)
                    Dim InterestedBusBar As BusBar = barstomove.FirstItem

                    Dim index As Integer = InterestedBusBar.SortNo

                    ' The last element under the main busbar cannot move right.
                    If index = InterestedBusBar.ParentBusBar.BusBarElements.Count - 1 AndAlso InterestedBusBar.ParentBusBar.IsMainBusBar Then Return True

                    Dim parent As BusBar
                    If index <> InterestedBusBar.ParentBusBar.BusBarElements.Count - 1 Then
                        ' When the busbar is not last and the next element is a coupler busbar,
                        ' the busbar moves into that coupler at position 0. Otherwise it takes the
                        ' next slot in its own parent, so SortNo 2 becomes 3.
                        Dim parentnextcoupler As BusBar = TryCast(InterestedBusBar.NextBusBarElement, BusBar)
                        If parentnextcoupler IsNot Nothing AndAlso parentnextcoupler.IsCoupler Then
                            parent = parentnextcoupler
                            index = 0
                        Else
                            index += 1
                            parent = InterestedBusBar.ParentBusBar
                            If InterestedBusBar.ParentBusBar.Equals(parent) = False Then
                                index = 0
                            End If
                        End If

                    Else
                        ' A busbar last under a coupler stays put. Under any other busbar it moves
                        ' to the grandparent, at the slot after its parent: a parent at SortNo 2
                        ' gives index 3.
                        If InterestedBusBar.ParentBusBar.IsCoupler Then Return True
                        index = InterestedBusBar.ParentBusBar.SortNo + 1
                        parent = InterestedBusBar.ParentBusBar.ParentBusBar
                    End If

                    Dim cmdMove As ElementCommand = _pnlDistribution.MoveBusBarsCommand(barstomove, parent, index, False)
                    RaiseEvent DataChanged(cmdMove, Me)
                    HandleUndoRedo("afterdo", cmdMove)

                Case "cutbusbar"
                    ' Only cut raises DataChanged and feeds undo handling. copybusbar below
                    ' discards the returned command, so copying records nothing for undo.
                    Dim CmdCut As ElementCommand = _pnlDistribution.ClipBoardCopyBusBarsCommand(True, ActiveAndSelectedBusBars)
                    RaiseEvent DataChanged(CmdCut, Me)
                    HandleUndoRedo("afterdo", CmdCut)

                Case "copybusbar"
                    _pnlDistribution.ClipBoardCopyBusBarsCommand(False, ActiveAndSelectedBusBars)

                Case "pastebusbar"
                    Dim nonewsort As Integer = -1
                    ' The paste position is right after the active element (SortNo 1 gives 2), or
                    ' -1 when no element is active.
                    If ActiveBusBarElement IsNot Nothing Then nonewsort = ActiveBusBarElement.SortNo + 1
                    Dim newcmd As ElementCommand = _pnlDistribution.ClipBoardPasteBusBarsCommand(ActiveBusBar, nonewsort)
                    If newcmd IsNot Nothing Then
                        RaiseEvent DataChanged(newcmd, Me)
                        HandleUndoRedo("afterdo", newcmd)
                    End If

                Case "addcircuit"
                    ' The same internal-board refusal applies to adding circuits.
                    If ActivePinakas.IsInteralPinakas Then
                        MsgBox(SimpleLocalization.L("Cannot add circuits to internal boards", "Δεν επιτρέπεται η προσθήκη κυκλωμάτων σε εσωτερικούς πίνακες"), MsgBoxStyle.Critical, ActivePinakas.ShortName)
                        Return False
                    End If

                    ' AddCircuitCommand may return Nothing, in which case no event is raised.
                    Dim cmd001 As ElementCommand = _pnlDistribution.AddCircuitCommand
                    If cmd001 IsNot Nothing Then
                        RaiseEvent DataChanged(cmd001, Me)
                        HandleUndoRedo("afterdo", cmd001)
                    End If

                Case "insertcircuit"        '= CTRL+INSERT at the drawing
                    If ActivePinakas.IsInteralPinakas Then
                        MsgBox(SimpleLocalization.L("Cannot add circuits to internal boards", "Δεν επιτρέπεται η προσθήκη κυκλωμάτων σε εσωτερικούς πίνακες"), MsgBoxStyle.Critical, ActivePinakas.ShortName)
                        Return False
                    End If

                    ' With an element active, the circuit is inserted relative to that element on
                    ' ActiveBusBar; without one, this case behaves like addcircuit.
                    If ActiveBusBarElement IsNot Nothing Then
                        Dim cmd001 As ElementCommand = _pnlDistribution.InsertCircuitCommand(ActiveBusBar, ActiveBusBarElement)
                        RaiseEvent DataChanged(cmd001, Me)
                        HandleUndoRedo("afterdo", cmd001)
                    Else
                        Dim cmd001 As ElementCommand = _pnlDistribution.AddCircuitCommand
                        If cmd001 IsNot Nothing Then
                            RaiseEvent DataChanged(cmd001, Me)
                            HandleUndoRedo("afterdo", cmd001)
                        End If
                    End If

                    ' The tree is refreshed after either branch, even when AddCircuitCommand
                    ' returned Nothing.
                    UpdateActiveNodeAndParentNodesInMytree()

                Case "deletecircuit"
                    If ActivePinakas.IsInteralPinakas Then
                        MsgBox(SimpleLocalization.L("Cannot delete circuits from internal boards", "Δεν επιτρέπεται η διαγραφή κυκλωμάτων από εσωτερικούς πίνακες"), MsgBoxStyle.Critical, ActivePinakas.ShortName)
                        Return False
                    End If

                    ' All active and selected circuits go into one delete command, which is raised
                    ' and handed to undo handling once.
                    Dim cmdDelete As ElementCommand = _pnlDistribution.DeleteCircuitsCommand(ActiveAndSelectedCircuits)
                    RaiseEvent DataChanged(cmdDelete, Me)
                    HandleUndoRedo("afterdo", cmdDelete)

                    ' The active node and its parent nodes in the tree are refreshed after the
                    ' delete.
                    UpdateActiveNodeAndParentNodesInMytree()

                Case "movecircuitleft"         'ALT-LEFT in drawing

                    Dim circuitstomove As New ExtendedList(Of Circuit)
                    circuitstomove.AddRange(ActiveAndSelectedCircuits)
                    ' Ascending order puts the leftmost selected circuit first, and the move is
                    ' planned from it.
                    circuitstomove.Sort("SingleLineNo", ListSortDirection.Ascending)
                    Dim firstcircuit As Circuit = circuitstomove.First
                    ' The first circuit on the main busbar cannot move further left; Return True
                    ' skips EnableDisableTools.
                    If firstcircuit.ParentBusBar.IsMainBusBar AndAlso firstcircuit.SortNo = 0 Then Return True

                    Dim bus As BusBar
                    Dim index As Integer
                    ' A circuit first on a sub-busbar moves to the grandparent at the parent's
                    ' position. Otherwise it takes the slot before it, unless that slot holds a
                    ' busbar; then it goes to the end of that busbar. For example, SortNo 4, with
                    ' a two-element busbar at position 3, gives that busbar and index 2.
                    If firstcircuit.SortNo = 0 Then
                        bus = firstcircuit.ParentBusBar.ParentBusBar
                        index = firstcircuit.ParentBusBar.SortNo
                    Else
                        bus = firstcircuit.ParentBusBar
                        index = firstcircuit.SortNo - 1
                        If TypeOf bus.BusBarElements(index) Is BusBar Then
                            bus = CType(bus.BusBarElements(index), BusBar)
                            index = bus.BusBarElements.Count
                        End If
                    End If

                    Dim cmdMove As ElementCommand = _pnlDistribution.MoveCircuitsCommand(circuitstomove, bus, index, True)

                    RaiseEvent DataChanged(cmdMove, Me)
                    HandleUndoRedo("afterdo", cmdMove)

                Case "movecircuitright"         'ALT-RIGHT in drawing
                    Dim circuitstomove As New ExtendedList(Of Circuit)
                    circuitstomove.AddRange(ActiveAndSelectedCircuits)
                    ' The list is sorted ascending here too, but the plan uses LastItem, the
                    ' rightmost selected circuit.
                    circuitstomove.Sort("SingleLineNo", ListSortDirection.Ascending)
                    ' A circuit that is last on the main busbar or on a coupler has nowhere
                    ' further right to go.
                    If (circuitstomove.LastItem.ParentBusBar.IsMainBusBar AndAlso circuitstomove.LastItem.IsLastElementOnBusBar) OrElse (circuitstomove.LastItem.ParentBusBar.IsCoupler AndAlso circuitstomove.LastItem.IsLastElementOnBusBar) Then Return True

                    Dim bus As BusBar
                    Dim index As Integer
                    If circuitstomove.LastItem.IsLastElementOnBusBar Then            'Ειναι τελευταιο στο ζυγο,πλεον ειμαστε στο ζυγο που εγκαταλειπει την γραμμη
                        bus = circuitstomove.LastItem.ParentBusBar.ParentBusBar
                        index = circuitstomove.LastItem.ParentBusBar.SortNo + 1
                    Else                                                        'Δεν ειναι τελευταιο στο ζυγο
                        ' Any busbar that follows the circuit, not only a coupler, receives it at
                        ' position 0. Otherwise the circuit moves one slot right, so SortNo 1
                        ' becomes 2.
                        Dim coupler As BusBar = TryCast(circuitstomove.LastItem.NextBusBarElement, BusBar)
                        If coupler IsNot Nothing Then
                            bus = coupler
                            index = 0
                        Else
                            bus = circuitstomove.LastItem.ParentBusBar
                            index = circuitstomove.LastItem.SortNo + 1
                        End If
                    End If

                    Dim cmdMove As ElementCommand = _pnlDistribution.MoveCircuitsCommand(circuitstomove, bus, index, False)

                    RaiseEvent DataChanged(cmdMove, Me)
                    HandleUndoRedo("afterdo", cmdMove)

                Case "cutcircuit"
                    ' Unlike cutbusbar, cutting and copying circuits is refused on internal
                    ' boards.
                    If ActivePinakas.IsInteralPinakas Then
                        MsgBox(SimpleLocalization.L("Cannot add cut/copy/paste to internal boards", "Δεν επιτρέπεται η επικόλληση σε εσωτερικούς πίνακες"), MsgBoxStyle.Critical, ActivePinakas.ShortName)
                        Return False
                    End If
                    Dim cmdCopy0 As ElementCommand = _pnlDistribution.ClipBoardCopyCircuitsCommand(True, ActiveAndSelectedCircuits)
                    RaiseEvent DataChanged(cmdCopy0, Me)
                    HandleUndoRedo("afterdo", cmdCopy0)

                Case "copycircuit"
                    If ActivePinakas.IsInteralPinakas Then
                        MsgBox(SimpleLocalization.L("Cannot add cut/copy/paste to internal boards", "Δεν επιτρέπεται η επικόλληση σε εσωτερικούς πίνακες"), MsgBoxStyle.Critical, ActivePinakas.ShortName)
                        Return False
                    End If
                    ' The copy command's result is discarded, so nothing is raised or recorded for
                    ' undo.
                    _pnlDistribution.ClipBoardCopyCircuitsCommand(False, ActiveAndSelectedCircuits)

                Case "pastecircuit"
                    Dim nonewsort As Integer = -1
                    ' As in pastebusbar, the target index is the slot after the active element, or
                    ' -1 when none is active.
                    If ActiveBusBarElement IsNot Nothing Then nonewsort = ActiveBusBarElement.SortNo + 1
                    Dim newcmd As ElementCommand = _pnlDistribution.ClipBoardPasteCircuitsCommand(ActiveBusBar, nonewsort)
                    RaiseEvent DataChanged(newcmd, Me)
                    HandleUndoRedo("afterdo", newcmd)

                Case "createsubpanelsloads"
                    ' Both sub-panel cases hand the work entirely to methods of this class,
                    ' without raising DataChanged here.
                    CreateSubPanelsLoads()

                Case "createsubpanelsfromloads"
                    CreateSubPanelsFromLoads()

                Case "fillwizard"
                    ' The wizard is refused on internal boards, returning False before
                    ' CreatePanelWizard runs.
                    If ActivePinakas.IsInteralPinakas Then
                        MsgBox(SimpleLocalization.L("Cannot run wizard in internal boards", "Δεν επιτρέπεται ο μάγος σε εσωτερικούς πίνακες"), MsgBoxStyle.Critical, ActivePinakas.ShortName)
                        Return False
                    End If
                    CreatePanelWizard()

                Case "selectallcircuits"
                    ' BeginUpdate and EndUpdate bracket the loop, so the grid is not redrawn for
                    ' each selected row.
                    Me.GridCircuits.BeginUpdate()

                    For Each row As UltraGridRow In AllCircuitRows
                        ' Only CircuitRow rows are selected; group rows are skipped.
                        If TypeOf row.ListObject Is CircuitRow Then

                            ' If the active row is a group row, the first circuit row reached
                            ' becomes active. After that the test fails, so later rows leave the
                            ' active row alone.
                            If Me.GridCircuits.ActiveRow IsNot Nothing AndAlso TypeOf Me.GridCircuits.ActiveRow.ListObject Is CircuitGroupRow Then
                                Me.GridCircuits.ActiveRow = row
                            End If

                            row.Selected = True
                        End If
                    Next

                    Me.GridCircuits.EndUpdate()

                Case "gridexporttoexcel"
                    If ActivePinakas IsNot Nothing Then
                        ' Both grid tools are skipped when no board is active.
                        WindowsForms.Infragistics.Grids.ExportDBGridToExcel(Me.GridCircuits)
                    End If

                Case "gridautosizecolumns"
                    If ActivePinakas IsNot Nothing Then
                        ' Column widths are computed from the rows currently visible rather than
                        ' from all rows.
                        Me.GridCircuits.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
                    End If

                Case "materialsfromlib"
                    ' The library dialog opens on motor feeders when the active circuit's load is
                    ' a motor, and on general feeders otherwise, including when no circuit is
                    ' active.
                    Dim type As FeederCategory.Types = FeederCategory.Types.Feeders
                    If ActiveCircuit IsNot Nothing _
                        AndAlso ActiveCircuit.Load.LoadType = LoadTypes.Motor Then
                        type = FeederCategory.Types.Motors
                    End If

                    ' The shared library is searched first for a feeder whose materials match the
                    ' active element, so ActiveBusBarElement must be set. When none matches, the
                    ' user library is searched with the incomer circuit's materials. The match, or
                    ' Nothing, is passed to the dialog.
                    Dim matchingfeederSHAREDLIB As Feeder = Feeders.SharedLib.GetFeederToMatch(ActiveBusBarElement.Materials)

                    If matchingfeederSHAREDLIB Is Nothing Then matchingfeederSHAREDLIB = _UserFeeders.GetFeederToMatch(ActivePinakas.IncomerCircuit.Materials)

                    Dim frmLibSelectFeeder_ = New frmLibSelectFeeder(ActivePinakas.NodeVoltageType, ActiveBusBarElement.Phases, type, _ES.MaterialsManufacturer, matchingfeederSHAREDLIB)
                    If frmLibSelectFeeder_.ShowDialog = DialogResult.OK Then
                        ' Changes for each active and selected element are gathered into one list.
                        ' Each element's materials are cleared, then one SwitchgearMaterial is
                        ' added per material of the chosen feeder, so every element ends with the
                        ' same set.
                        Dim materialchanges As New List(Of UndoableChange)
                        For Each se As Elements.BusbarElement In ActiveAndSelectedBusBarElement
                            materialchanges.AddRange(UndoableChange.ClearListChanges(se.Materials))
                            For Each Material As Libraries.Material In frmLibSelectFeeder_.Feeder.GetMaterials
                                Dim newSWmaterial As New Elements.SwitchgearMaterial(se, Material, _ES)
                                materialchanges.Add(UndoableChange.AddToList(newSWmaterial, se.Materials))
                            Next
                        Next
                        ' One ElementCommand carries all the gathered changes, so they are raised
                        ' and handed to undo handling together.
                        Dim mcommand As New ElementCommand(materialchanges, "",
                                                                ActivePinakas, ActivePinakas,
                                                               ActiveBusBarElement,
                                                               ActiveAndSelectedBusBarElement,
                                                               ActiveBusBarElement)
                        ' Busbar elements are reloaded after execution but panels are not, and the
                        ' same elements are selected again afterwards.
                        mcommand.ReloadBusBarElements = True
                        mcommand.ReloadPanels = False
                        mcommand.SelectedBusBarElementAfterExecution = ActiveAndSelectedBusBarElement
                        RaiseEvent DataChanged(mcommand, Me)
                        HandleUndoRedo("afterdo", mcommand)
                        ' Once the command has been raised, materials are recalculated and the
                        ' drawing, photos, grid rows, controls and tree are refreshed.
                        ActivePinakas.CalculateMaterials()
                        _pnlDistribution.UpdateCircuitDrawing(ActiveBusBarElement)
                        _pnlDistribution.UpdateBusbarElementPhotos(ActiveBusBarElement)
                        UpdateActiveAndSelectedCircuitRows(mcommand)
                        EnableDisableControls()
                        UpdateActiveNodeAndParentNodesInMytree()
                    End If

                Case "materialstolib"
                    ' Saving a feeder needs an active element; without one the command is refused.
                    If ActiveBusBarElement Is Nothing Then Return False

                    ' A feeder with matching materials in the shared library, or in the user
                    ' library below, blocks saving. The message names its category and code, and
                    ' False is returned.
                    Dim matchingFeederSHARED As Feeder = Feeders.SharedLib.GetFeederToMatch(ActiveBusBarElement.Materials)
                    If matchingFeederSHARED IsNot Nothing Then
                        MessageBox.Show(Me("VelmemexFeederExists").Replace("@Category@", matchingFeederSHARED.Category.Name).Replace("@Feeder@", matchingFeederSHARED.Code), Me("FeederExistsTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If

                    Dim matchingFeederUSER As Feeder = _UserFeeders.GetFeederToMatch(ActiveBusBarElement.Materials)
                    If matchingFeederUSER IsNot Nothing Then
                        MessageBox.Show(Me("UserFeederExists").Replace("@Category@", matchingFeederUSER.Category.Name).Replace("@Feeder@", matchingFeederUSER.Code), Me("FeederExistsTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If

                    ' The starter type falls back to DOL when no circuit is active. Together with
                    ' voltage category and phases, it selects the user category the feeder goes
                    ' into.
                    Dim startertype As Starters = Starters.DOL
                    If ActiveCircuit IsNot Nothing Then startertype = ActiveCircuit.Load.StarterIndex
                    Dim cat As FeederCategory = _UserFeeders.GetFeederCategory(ActivePinakas.NodeVoltageCategory, FeederCategory.Types.Feeders, ActiveBusBarElement.Phases, startertype)
                    Dim newfeeder As New Feeder
                    ' The new code is numbered from the category's current count: a category with
                    ' prefix X holding 3 feeders gives "MyX-4".
                    Dim fcode As String = (cat.Feeders.Count + 1).ToString

                    newfeeder.CreateDate = Date.Now
                    newfeeder.Code = $"My{cat.Prefix}-{fcode}"
                    newfeeder.Name = $"{Me("Circuit")} {newfeeder.Code}"
                    newfeeder.NameEnglish = "Circuit " + newfeeder.Code
                    newfeeder.MadeBy = System.Environment.UserName
                    newfeeder.Comments = Me("FeederCreadedFrom").Replace("@Panel@", ActivePinakas.ShortName).Replace("@Project@", ActiveProject.Name)

                    ' The feeder stores the GUIDs of the library materials behind the element's
                    ' materials, in the element's current order.
                    For Each material As Elements.SwitchgearMaterial In ActiveBusBarElement.Materials
                        newfeeder.MaterialGUIDs.Add(material.LibMaterial.guid.ToString)
                    Next

                    ' The feeder is added and the user library saved only when the user answers
                    ' Yes; answering No discards it.
                    If MessageBox.Show(Me("SaveFeederConfirmation").Replace("@Category@", cat.Name).Replace("@NewName@", newfeeder.Code), Me("SaveFeederConfirmationTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        cat.Feeders.Add(newfeeder)
                        _UserFeeders.Save()
                    End If

                Case "addmaterial"
                    If _pnlDistribution.ActiveMaterial IsNot Nothing Then
                        Dim Categories As List(Of CategoryMultilingual) = Nothing
                        ' When the active material has a library material, the selection dialog is
                        ' limited to that material's voltage category; otherwise Nothing is passed
                        ' for the categories.
                        If _pnlDistribution.ActiveMaterial.LibMaterial IsNot Nothing Then Categories = New List(Of CategoryMultilingual) From {_pnlDistribution.ActiveMaterial.LibMaterial.Category.VoltageCategory}
                        If _pnlDistribution.frmLSM.ShowDialog(_ES.MaterialsManufacturer, Nothing, Libraries.Material.ApplicationsField.Undefined, True, False, Categories, Libraries.MaterialCategory.SelectionModes.DirectlyUsedForCircuits) = Windows.Forms.DialogResult.OK Then
                            Dim ParentOfMaterial As Elements.BusbarElement = _pnlDistribution.ActiveMaterial.ItemWithMaterials
                            ' The new SwitchgearMaterial is built for, and added to, the element
                            ' that owns the active material (ItemWithMaterials).
                            Dim ncmd As ElementCommand = _pnlDistribution.AddMaterialCommand(ParentOfMaterial,
                                                         New Elements.SwitchgearMaterial(ParentOfMaterial,
                                                                                         _pnlDistribution.frmLSM.Material,
                                                                                         _ES))
                            If ncmd IsNot Nothing Then
                                RaiseEvent DataChanged(ncmd, Me)
                                HandleUndoRedo("afterdo", ncmd)
                            End If
                        End If
                    End If

                Case "deletematerial"
                    If _pnlDistribution.ActiveMaterial IsNot Nothing Then
                        ' DeleteMaterialCommand may return Nothing, in which case no event is
                        ' raised.
                        Dim ncmd As ElementCommand = _pnlDistribution.DeleteMaterialCommand(_pnlDistribution.ActiveMaterial)
                        If ncmd IsNot Nothing Then
                            RaiseEvent DataChanged(ncmd, Me)
                            HandleUndoRedo("afterdo", ncmd)
                        End If
                    End If

                Case "editmaterial"
                    If _pnlDistribution.ActiveMaterial IsNot Nothing Then
                        ' The dialog opens on the current library material, and the chosen one
                        ' replaces it through ReplaceLibMaterialCommand. Unlike addmaterial, the
                        ' category filter is always built, so the active material must have a
                        ' library material.
                        If _pnlDistribution.frmLSM.ShowDialog(_ES.MaterialsManufacturer, _pnlDistribution.ActiveMaterial.LibMaterial, Libraries.Material.ApplicationsField.Undefined, True, False, New List(Of CategoryMultilingual) From {_pnlDistribution.ActiveMaterial.LibMaterial.Category.VoltageCategory}, Libraries.MaterialCategory.SelectionModes.DirectlyUsedForCircuits) = Windows.Forms.DialogResult.OK Then
                            Dim ncmd As ElementCommand = _pnlDistribution.ReplaceLibMaterialCommand(_pnlDistribution.ActiveMaterial, _pnlDistribution.frmLSM.Material)
                            If ncmd IsNot Nothing Then
                                RaiseEvent DataChanged(ncmd, Me)
                                HandleUndoRedo("afterdo", ncmd)
                            End If
                        End If
                    End If

                Case "protectivedevicesettings"
                    If _pnlDistribution.ActiveMaterial IsNot Nothing Then
                        If ActiveCircuit IsNot Nothing Then
                            ' The tripping-curve dialog needs both an active material and an
                            ' active circuit. It receives the circuit's cable Ia and opens in
                            ' overload-protection mode.
                            Dim frm As New frmTrippingCurve(ActiveCircuit, _pnlDistribution.ActiveMaterial, _ES, ActiveCircuit.Cable.Ia, frmTrippingCurve.Modes.ProtectionAgainstOverload)
                            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' The undo command holds a single change of the material's
                                ' Settings property, built from frm.NewSettings and the current
                                ' Settings.
                                Dim commandx As New Command(New UndoableChange(_pnlDistribution.ActiveMaterial, "Settings", frm.NewSettings, _pnlDistribution.ActiveMaterial.Settings))
                                RaiseEvent DataChanged(commandx, Me)
                                HandleUndoRedo("afterdo", commandx)
                                _pnlDistribution.UpdateCircuitDrawing(ActiveBusBarElement)
                            End If
                        End If
                    End If

                Case "movematerialup"
                    ' Both move-material cases need an active material and work on its position in
                    ' the owning element's list.
                    Dim busbarel As Elements.BusbarElement = _pnlDistribution.ActiveMaterial.ItemWithMaterials
                    Dim index As Integer = busbarel.Materials.IndexOf(_pnlDistribution.ActiveMaterial)

                    ' A material that is already first is left in place; Exit Select, unlike
                    ' Return, still reaches EnableDisableTools.
                    If index = 0 Then Exit Select

                    Dim ecommand As ElementCommand = _pnlDistribution.MoveMaterialTo(_pnlDistribution.ActiveMaterial, index - 1)
                    If ecommand IsNot Nothing Then
                        RaiseEvent DataChanged(ecommand, Me)
                        HandleUndoRedo("afterdo", ecommand)
                    End If

                Case "movematerialdown"
                    Dim busbarel As Elements.BusbarElement = _pnlDistribution.ActiveMaterial.ItemWithMaterials
                    Dim index As Integer = busbarel.Materials.IndexOf(_pnlDistribution.ActiveMaterial)

                    ' The last material stays in place: with 3 materials, index 2 meets 2 >= 2.
                    If index >= busbarel.Materials.Count - 1 Then Exit Select

                    Dim ecommand As ElementCommand = _pnlDistribution.MoveMaterialTo(_pnlDistribution.ActiveMaterial, index + 1)
                    If ecommand IsNot Nothing Then
                        RaiseEvent DataChanged(ecommand, Me)
                        HandleUndoRedo("afterdo", ecommand)
                    End If

                Case "materialproperties"
                    _pnlDistribution.EditMaterialProperties()

                Case "materialsicn"
                    _pnlDistribution.SetPinakasIcn()

                Case "cableproperties"
                    EditActiveCircuitCable()

                Case "cabledata"
                    If ActiveCircuit IsNot Nothing Then
                        ' The cable data form is modal and disposed after it closes; nothing is
                        ' raised or recorded for undo here.
                        Dim frmcab As New frmCableData(ActiveCircuit.Cable, _ES.Standard)
                        frmcab.ShowDialog()
                        frmcab.Dispose()
                    End If

                Case "cablereport"
                    Dim doc As VelmeMex.Documents.Document = New VelmeMex.Documents.Document("", Template.Reports, "VelmeMex", "", "", Date.Now)
                    doc.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
                    doc.IsWatermarked = License.Instance.Restrictions.WatermarkedReports

                    Dim CircuitsList As New ExtendedList(Of Circuit)
                    CircuitsList.AddRange(ActiveAndSelectedCircuits)
                    ' The calculation section follows the electrical standard, and IEC60364 and
                    ' ELOT60364 share one section type. Sections(0) below relies on one of these
                    ' cases matching.
                    Select Case _ES.Standard
                        Case ElectricalStandard.BS7671
                            doc.Sections.Add(New LineDetailedCalculationBS7671(doc, ActiveProject, CircuitsList))
                        Case ElectricalStandard.HD384
                            doc.Sections.Add(New LineDetailedCalculationHD384(doc, ActiveProject, CircuitsList))
                        Case ElectricalStandard.IEC60364, ElectricalStandard.ELOT60364
                            doc.Sections.Add(New LineDetailedCalculationIEC60364(doc, ActiveProject, CircuitsList))
                    End Select
                    doc.Title = doc.Sections(0).Title
                    doc.Sections(0).ForceEvenPageCount = False

                    ' No ".pdf" extension is appended to this name, unlike in the print case. The
                    ' name uses the active circuit's SingleLineNo, so a circuit must be active.
                    Dim filename As String = RemoveBadCharactersFromFileName($"{ActiveProject.Code} - {ActivePinakas.ShortName} - {Me("Circuit")}-{ActiveCircuit.SingleLineNo}-{doc.Title}")
                    Dim savepath As String = Dialogs.SaveFileAs(Nothing,
                                                      ActiveProject.PriorityExportFolder,
                                                      filename,
                                                      "PDF Files (*.pdf)|*.pdf")

                    ' ProduceAndShow receives the chosen path and the license watermark text.
                    PDFConverter.ProduceAndShow(doc, savepath, License.Instance.Restrictions.WatermarkText1)

                Case "syncronizecircuits"
                    If ActivePinakas IsNot Nothing Then
                        ' The synchronisation dialog builds its own undo command, which is raised
                        ' only when the dialog closes with OK.
                        Dim frm As New frmSyncronizePanel(ActivePinakas, ActiveProject.Building)
                        If frm.ShowDialog = DialogResult.OK Then
                            Dim cmd002 As ElementCommand = frm.GetUndoCommand
                            RaiseEvent DataChanged(cmd002, Me)
                            HandleUndoRedo("afterdo", cmd002)

                        End If
                    End If

                Case "afterundo", "afterredo"
                    ' Undo and redo return here with their command name and arg, both forwarded
                    ' unchanged.
                    HandleUndoRedo(cmd, arg)
            End Select

            ' Tool states are refreshed after each case that reaches this point, including command
            ' strings that matched no case.
            EnableDisableTools()

            Return True
        End Function

#End Region

    End Class

End Namespace
