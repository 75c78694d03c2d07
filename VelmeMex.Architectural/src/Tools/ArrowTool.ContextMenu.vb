' Builds and drives the arrow tool's right-click menu, and implements several ITool members for
' it. InitializeContextMenu builds the items once, from the toolset's tool groups plus a fixed set
' of edit, zoom, lock and property commands. Each item is named so that ContextMenu_Opening can
' find it by name and set its enabled state, visibility and text from the clipboard, the active
' floor's selection and the lock state. ContextMenu_Click then matches the lowercased item name.
' It either forwards the request through Action, a simulated key press or GenericEvent, or builds
' lock and unlock changes and raises them as one UndoableCommand. All of this shares _ContextMenu,
' _ContextMenuIsVisible, _LockedElement and _Building.ActiveFloor, so InitializeContextMenu must
' run before the menu is first opened.
Imports System.ComponentModel
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools.Arrow
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Undo
Imports vdControls
Imports VectorDraw.Actions
Imports VectorDraw.Professional.ActionUtilities.ADigito
Imports VectorDraw.Professional.ActionUtilities.ActionCollection
Imports VectorDraw.Professional.PtrTools
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render
Imports VectorDraw.Serialize
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms
Imports System.Windows.Forms
Imports VelmeMex.Localization
Imports VelmeMex.Imaging
Imports VelmeMex.Math
Imports System.Collections.Generic
Imports VelmeMex.Geometry
Imports VelmeMex.Graphs
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Math.Util


Namespace Tools
Partial Public Class ArrowTool
    Implements ITool

    ''' <summary>
    ''' Builds the whole menu once. The tool-group submenus are filled only with tools whose Visible
    ''' flag is set when this runs, so tools that change visibility later keep their original place
    ''' in the menu.
    ''' </summary>
    Private Sub InitializeContextMenu(ByVal BuildingModelToolset As Toolset)
        _ContextMenu = New ContextMenuStrip()
        AddHandler _ContextMenu.Opening, New CancelEventHandler(AddressOf Me.ContextMenu_Opening)
        AddHandler _ContextMenu.Closing, AddressOf ContextMenu_Closing
        Dim ItAdd = New ToolStripMenuItem(_Strings.LocalizedString("Add"), Utils.GetImage("Common/pencil_16.png"))
        ItAdd.Name = "cmnuAddElement"
        Dim ItArch = New ToolStripMenuItem(_Strings.LocalizedString("Architectural"))
        Dim GrpArchTools = BuildingModelToolset.GetGroup("GroupArchTools")
        For Each x In GrpArchTools.Tools
            If x.Visible Then
                ' Each tool item is named by its tool key. No Case in ContextMenu_Click matches a
                ' tool key, so the key is forwarded through GenericEvent.
                Dim cmnuTool = New ToolStripMenuItem(x.Tooltip, x.IconSmall, AddressOf ContextMenu_Click)
                cmnuTool.Name = x.Key
                ItArch.DropDownItems.Add(cmnuTool)
            End If
        Next
        ItAdd.DropDownItems.Add(ItArch)
        Dim ItAnn = New ToolStripMenuItem(_Strings.LocalizedString("Annotation"))
        Dim GrpEditeurs = BuildingModelToolset.GetGroup("GroupGeneralTools")
        For Each x In GrpEditeurs.Tools
            ' The zoom, arrow and geometry tools are left out of the Annotation submenu; geometry
            ' tools get their own submenu built from the GeometryTool popup below.
            Select Case x.Key.ToLowerInvariant()
                Case "zoomtool", "arrowtool", "geometrytool"
                    Continue For
            End Select
            If x.Visible Then
                Dim cmnuTool = New ToolStripMenuItem(x.Tooltip, x.IconSmall, AddressOf ContextMenu_Click)
                cmnuTool.Name = x.Key
                ItAnn.DropDownItems.Add(cmnuTool)
            End If
        Next
        ' The direct cast assumes the toolset's GeometryTool entry is a PopupMenu; any other type
        ' throws InvalidCastException here.
        Dim pmGeom = CType(BuildingModelToolset.GetTool("GeometryTool"), PopupMenu)
        Dim ItGeom = New ToolStripMenuItem(_Strings.LocalizedString("Geometry"))
        For Each x In pmGeom.Tools
            Dim cmnuTool = New ToolStripMenuItem(x.Caption, x.IconSmall, AddressOf ContextMenu_Click)
            cmnuTool.Name = x.Key
            ItGeom.DropDownItems.Add(cmnuTool)
        Next
        ItAdd.DropDownItems.Add(ItArch)
        ItAdd.DropDownItems.Add(ItAnn)
        ItAdd.DropDownItems.Add(ItGeom)
        ' Each visible extra ribbon group becomes one more submenu under Add, listing every tool
        ' in that group.
        For Each ribbonGroup As RibbonGroup In _ExtraTools.ExtraEditor2DTools.Where(Function(group) group.Visible).ToList()
            Dim cmnuToolsetGroup = New ToolStripMenuItem(ribbonGroup.Caption)
            For Each toolItem As Tool In ribbonGroup.Tools
                Dim cmnuTool = New ToolStripMenuItem(toolItem.Tooltip, toolItem.IconSmall, AddressOf ContextMenu_Click)
                cmnuTool.Name = toolItem.Key
                cmnuToolsetGroup.DropDownItems.Add(cmnuTool)
            Next
            ItAdd.DropDownItems.Add(cmnuToolsetGroup)
        Next
        _ContextMenu.Items.Add(ItAdd)
        _ContextMenu.Items.Add(New ToolStripSeparator())
        ' The last constructor argument sets the item's Name. ContextMenu_Opening looks items up
        ' by these exact names, and ContextMenu_Click matches their lowercased form, so a renamed
        ' item must be renamed in both places.
        Dim mnItem = New ToolStripMenuItem(_Strings.LocalizedString("Cut"), Utils.GetImage("Common\cut_16.png"), AddressOf ContextMenu_Click, "Cut")
        _ContextMenu.Items.Add(mnItem)
        mnItem = New ToolStripMenuItem(_Strings.LocalizedString("Copy"), Utils.GetImage("Common\copy_16.png"), AddressOf ContextMenu_Click, "Copy")
        _ContextMenu.Items.Add(mnItem)
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("PasteS"), Utils.GetImage("Common\paste.png"), AddressOf ContextMenu_Click, "Paste"))
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("PasteOriginal"), Utils.GetImage("Common\paste_basepoint.png"), AddressOf ContextMenu_Click, "PasteWithBasePoint"))

        _ContextMenu.Items.Add(New ToolStripSeparator())
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("ZoomExtends"), Utils.GetImage("Drawings\zoom_extends_16.png"), AddressOf ContextMenu_Click, "ZoomExtends"))
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("ZoomWindow"), Utils.GetImage("Drawings\zoom_window_16.png"), AddressOf ContextMenu_Click, "ZoomWindow"))
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("Pan"), Utils.GetImage("Drawings\pan_16.png"), AddressOf ContextMenu_Click, "Pan"))
        ' Its name, SelectAndFocusElementByName, matches no explicit Case in ContextMenu_Click, so
        ' a click on it is forwarded through GenericEvent.
        _ContextMenu.Items.Add(New ToolStripMenuItem(
            SimpleLocalization.L("Select and focus by name", "Επιλογή και εστίαση με όνομα"), Utils.GetImage("Drawings\zoom-focus-element-16.png"), AddressOf ContextMenu_Click, "SelectAndFocusElementByName"))
        ' Named so the separators can be found by name; ContextMenu_Opening shows or hides
        ' SeparateLock along with the lock items.
        Dim separateDelete As New ToolStripSeparator() With {.Name = "SeparateDelete"}
        _ContextMenu.Items.Add(separateDelete)
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("Delete"), Utils.GetImage("Common\DeleteRed_16x16.png"), AddressOf ContextMenu_Click, "Delete"))


        Dim separateLock As New ToolStripSeparator() With {.Name = "SeparateLock"}
        _ContextMenu.Items.Add(separateLock)

        Dim setTransparencyText = SimpleLocalization.L("Opacity", "Διαφάνεια")
        _ContextMenu.Items.Add(New ToolStripMenuItem(setTransparencyText, Utils.GetImage("common\eye16.png"), AddressOf ContextMenu_Click, "EditOpacity2D"))
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("Lock"), Utils.GetImage("Common\lock_16.png"), AddressOf ContextMenu_Click, "Lock"))
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("Unlock"), Utils.GetImage("Common\unlock_16.png"), AddressOf ContextMenu_Click, "Unlock"))
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("UnlockAll"), Utils.GetImage("Common\unlock_16.png"), AddressOf ContextMenu_Click, "UnlockAll"))
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("LockAllArch"), Utils.GetImage("Common\lock_16.png"), AddressOf ContextMenu_Click, "LockAllArch"))

        _ContextMenu.Items.Add(New ToolStripSeparator())
        _ContextMenu.Items.Add(New ToolStripMenuItem(_Strings.LocalizedString("Properties"), Utils.GetImage("Common\property_grid_16.png"), AddressOf ContextMenu_Click, "ShowPropertyGrid"))

    End Sub

    Private Sub ContextMenu_Closing(sender As Object, e As CancelEventArgs)
    End Sub
    ''' <summary>
    ''' Scans only the active floor's elements, not Building.Rooms, and returns at the first
    ''' architectural or annotation element that is not locked. This decides whether LockAllArch is
    ''' offered.
    ''' </summary>
    Private Function HasUnlockedArchitecturalElements() As Boolean
        For Each x In _Building.GetFloorElements(_Building.ActiveFloor)
            If x.Domain = Element.Domains.Architectural Or x.Domain = Element.Domains.Annotation Then
                If Not x.Locked Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Runs on every opening, so the enabled states, visibility and captions always reflect the
    ''' current clipboard and selection.
    ''' </summary>
    Private Sub ContextMenu_Opening(sender As Object, e As CancelEventArgs)
        ' While ViewAction is set, cancelling the event keeps the menu from being shown.
        If ViewAction Then
            e.Cancel = True
        End If
        _ContextMenuIsVisible = True


        ' Paste and paste-at-base-point share one clipboard check; Cut and Copy share one
        ' selection check.
        Dim clipboardCanPaste As Boolean = HaveDataForPaste()
        Dim mnItem = _ContextMenu.Items("Paste")
        mnItem.Enabled = clipboardCanPaste
        _ContextMenu.Items("PasteWithBasePoint").Enabled = clipboardCanPaste
        Dim canCopyAndCut = CanCopySelection()
        _ContextMenu.Items("Cut").Enabled = canCopyAndCut
        _ContextMenu.Items("Copy").Enabled = canCopyAndCut

        Dim itDelete = _ContextMenu.Items("Delete")
        Dim itLock = _ContextMenu.Items("Lock")
        Dim itUnlock = _ContextMenu.Items("Unlock")
        Dim itUnlockAll = _ContextMenu.Items("UnlockAll")
        Dim itLockAllArch = _ContextMenu.Items("LockAllArch")
        Dim itSeparateLock = _ContextMenu.Items("SeparateLock")

        Dim lockedElements = GetLockedElements()
        itUnlockAll.Visible = lockedElements.Count > 0
        ' The caption embeds the count between two localized parts; with 3 locked elements it
        ' reads UnlockAllPar, then 3, then ElementsPar.
        itUnlockAll.Text = _Strings.LocalizedString("UnlockAllPar") & lockedElements.Count & _Strings.LocalizedString("ElementsPar")
        itLockAllArch.Visible = HasUnlockedArchitecturalElements()
        ' The Unlock item appears only while _LockedElement is set, and its caption names that
        ' element.
        If _LockedElement IsNot Nothing Then
            itUnlock.Visible = True
            itUnlock.Text = _Strings.LocalizedString("UnlockPar") + _LockedElement.Name + ")"
        Else
            itUnlock.Visible = False
            itUnlock.Text = _Strings.LocalizedString("Unlock")
        End If
        ' With no selection, Delete is disabled and Lock is hidden. With one element, both
        ' captions name it. With more, they show the count, so a selection of 4 gives DeletePar,
        ' then 4, then a closing parenthesis and Elements, followed by the Del shortcut hint.
        If (_Building.ActiveFloor.Selection.Count = 0) Then
            itDelete.Enabled = False
            itLock.Visible = False
            itDelete.Text = _Strings.LocalizedString("Delete")
            itLock.Text = _Strings.LocalizedString("LockS")
        ElseIf (_Building.ActiveFloor.Selection.Count = 1) Then
            itDelete.Enabled = True
            itDelete.Text = _Strings.LocalizedString("DeletePar") + _Building.ActiveFloor.Selection(0).Name + ")     Del"
            itLock.Visible = True
            itLock.Text = _Strings.LocalizedString("LockPar") + _Building.ActiveFloor.Selection(0).Name + ")    Ctrl+L"
        Else
            itDelete.Enabled = True
            itDelete.Text = _Strings.LocalizedString("DeletePar") & _Building.ActiveFloor.Selection.Count & ")" & _Strings.LocalizedString("Elements") & "     Del"
            itLock.Visible = True
            itLock.Text = _Strings.LocalizedString("LockPar") & _Building.ActiveFloor.Selection.Count & ") " & _Strings.LocalizedString("Elements") & "     Ctrl+L"
        End If
        _ContextMenu.Items("Delete").Enabled = _Building.ActiveFloor.Selection.Count > 0

        ' The lock separator is shown only when at least one of the four lock-related items is
        ' visible, so no empty group is left behind.
        itSeparateLock.Visible = (itLock.Visible OrElse itUnlock.Visible OrElse itUnlockAll.Visible) OrElse itLockAllArch.Visible
    End Sub

    ''' <summary>
    ''' Dispatches on the lowercased name of the clicked item; a sender that is not a
    ''' ToolStripMenuItem does nothing.
    ''' </summary>
    Private Sub ContextMenu_Click(sender As Object, e As EventArgs)
        _ContextMenuIsVisible = False

        If TypeOf sender Is ToolStripMenuItem Then
            Select Case DirectCast(sender, ToolStripMenuItem).Name.ToLowerInvariant()
                Case "zoomextends"
                    _vd.BaseControl.ActiveDocument.ZoomExtents()
                    _vd.BaseControl.ActiveDocument.Redraw(True)
                Case "copy"
                    Me.Action("copy", Nothing)
                Case "zoomfocuselement"
                    Me.Action("zoomfocuselement", Nothing)
                Case "cut"
                    Me.Action("cut", Nothing)
                Case "paste"
                    ' Plain paste passes the current point as the target. PasteWithBasePoint
                    ' passes Nothing instead.
                    Me.Action("paste", Me.GetCurrentPoint())
                Case "pastewithbasepoint"
                    Me.Action("paste", Nothing)
                Case "delete"
                    ' Deletion is sent as a simulated Delete key press, so it follows the same
                    ' path as pressing Delete with the canvas focused.
                    ProcessKeyStroke(False, False, False, Keys.Delete)
                Case "undo"
                    RaiseEvent GenericEvent("Undo", Nothing)
                Case "redo"
                    RaiseEvent GenericEvent("Redo", Nothing)
                Case "lock"
                    Me.Action("Lock", Nothing)


                Case "unlock"
                    Dim changes = New List(Of UndoableChange)
                    ' Judging by the lock-all case, which passes el.Locked as the fourth argument,
                    ' the third argument is the value to apply and the fourth the current one, so
                    ' this change turns Locked from True to False.
                    changes.Add(New UndoableChange(_LockedElement, "Locked", False, True, Nothing, ""))
                    Dim unLockCommand = New Command(changes, _Strings.LocalizedString("UnlockS") + _LockedElement.Name, Nothing, Nothing)
                    ' The element is selected before the command is raised. _LockedElement is
                    ' cleared afterwards, so the next opening hides the Unlock item.
                    _Building.ActiveFloor.SetSelected(New List(Of Element) From {_LockedElement}, SelectionModifier.ReplaceCurrentSelection, True)
                    RaiseEvent UndoableCommand(unLockCommand)
                    _LockedElement = Nothing

                Case "unlockall"
                    Dim changes = New List(Of UndoableChange)
                    Dim unLockAllCommand As Command
                    For Each el In _Building.GetFloorElements(_Building.ActiveFloor)
                        If el.Locked Then
                            changes.Add(New UndoableChange(el, "Locked", False, True, Nothing, ""))
                        End If
                    Next
                    ' Rooms are collected separately from Building.Rooms, and only those on the
                    ' active floor are included.
                    For Each el In _Building.Rooms

                        If el.Floor Is _Building.ActiveFloor Then
                            If el.Locked Then
                                changes.Add(New UndoableChange(el, "Locked", False, True, Nothing, ""))
                            End If
                        End If
                    Next


                    ' The description embeds the number of changes; two locked elements and one
                    ' locked room give a count of 3.
                    unLockAllCommand = New Command(changes, _Strings.LocalizedString("UnlockS") & changes.Count & _Strings.LocalizedString("Elements"), Nothing, Nothing)
                    RaiseEvent UndoableCommand(unLockAllCommand)

                Case "lockallarch"
                    Dim changes = New List(Of UndoableChange)
                    Dim clearLockedAllArchCommand As Command
                    For Each el In _Building.GetFloorElements(_Building.ActiveFloor)
                        If el.Domain = Element.Domains.Architectural OrElse el.Domain = Element.Domains.Annotation Then
                            ' Every architectural or annotation element gets a change, even one
                            ' that is already locked; for those the old and new values are both
                            ' True.
                            changes.Add(New UndoableChange(el, "Locked", True, el.Locked, Nothing, ""))
                        End If

                    Next

                    For Each el In _Building.Rooms
                        If el.Floor Is _Building.ActiveFloor Then
                            changes.Add(New UndoableChange(el, "Locked", True, el.Locked, Nothing, ""))
                        End If
                    Next

                    clearLockedAllArchCommand = New Command(changes, _Strings.LocalizedString("LockAllArch"), Nothing, Nothing)
                    ' The selection is cleared before the lock command is raised.
                    _Building.ActiveFloor.SetSelected(Nothing, SelectionModifier.ReplaceCurrentSelection, True)
                    RaiseEvent UndoableCommand(clearLockedAllArchCommand)

                Case "showpropertygrid"
                    RaiseEvent GenericEvent("ShowPropertyGrid", True)
                Case Else
                    RaiseEvent GenericEvent(DirectCast(sender, ToolStripMenuItem).Name, sender)
            End Select
            Return
        End If

    End Sub

    Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
        Get
            ' A new empty list is returned on each call, so this tool reports no commands.
            Return New List(Of String)
        End Get

    End Property

    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

    End Sub

    Public Sub InitializePropertyGrid(proGrid As WindowsForms.XPropertyGrid, Selection As List(Of Element)) Implements ITool.InitializePropertyGrid

    End Sub

    ''' <summary>
    ''' Changes.First() throws on an empty change list, so cmd must carry at least one change. The
    ''' Door and Window test compares exact types, so subclasses of either are not routed to
    ''' OpeningTool.
    ''' </summary>
    Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand
        If cmd.Changes.First().DataObject.[GetType]() Is GetType(Door) OrElse cmd.Changes.First().DataObject.[GetType]() Is GetType(Window) Then
            OpeningTool.PrefilterCommand(cmd)
        End If
        ' ToList completes each batch of extra changes before it is appended, so no query over
        ' cmd.Changes is still running while the list grows. The skylight query runs after the
        ' slab-elevation changes have been added.
        cmd.Changes.AddRange(SlabTool.GetSlabElevationExtraChanges(cmd).ToList())
        cmd.Changes.AddRange(SlabTool.GetSkylightDeletionExtraChanges(cmd).ToList())

    End Sub

    Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
        Get
            Return Nothing
        End Get
    End Property

    Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
        Me.document = document
    End Sub

    Public Sub MouseLeave(ByVal e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

    End Sub

    ''' <summary>
    ''' Raising an empty preview list clears any sketch preview first. The from and to points are
    ''' wrapped as undefined-type aPoints with index -1, and Mover builds a single command for the
    ''' whole active-floor selection from them.
    ''' </summary>
    Private Sub MoveSelectionByDisplacement(parameters As DisplacementParameters)
        Dim moveCommand As ArchElementCommand
        RaiseEvent SketchAsPreview(New List(Of Element))
        moveCommand = Me.Mover.GetMovedPointCommand(_Building.ActiveFloor.Selection, New aPoint(parameters.FromPoint, Nothing, aPoint.PointType.Undefined, -1, Nothing), New aPoint(parameters.ToPoint, Nothing, aPoint.PointType.Undefined, -1, Nothing))
        RaiseEvent UndoableCommand(moveCommand)
    End Sub

    ''' <summary>
    ''' A Nothing acceptor ends point input by resetting the action to None; any other acceptor
    ''' switches the tool to SelectPoint and stores the requested point type in
    ''' _currentActionParameters.
    ''' </summary>
    Private Sub RequestPointInput(pointType As String, pointAcceptor As IPointInputAcceptor)
        If pointAcceptor Is Nothing Then
            _currentAction = ActionType.None
        Else
            _currentAction = ActionType.SelectPoint
        End If
        pointInputAcceptor = pointAcceptor
        _currentActionParameters = pointType
    End Sub

#Region "RaiseEvent"


#End Region
End Class
End Namespace
