' Hosts the project's pipe accessory tables inside a docked pnlAccessoriesData and exposes them
' through a ribbon toolset and string-keyed actions. Setting Datasource passes the selected item
' to the inner panel, shows or hides the selection hint, and refreshes tool states. Each editing
' action gathers UndoableChange entries into a Command and raises DataChanged with it.
' ReloadAccessoriesNodes is passed to each Command as its after-undo callback, so the host's
' accessory tree is rebuilt through GenericEvent after every change, undo or redo. Library resets
' also raise AccessoryTableResetFromLibrary with the live change list, so handlers can add their
' own changes to the same command.
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
Public Class pnlProjectAccessories
    Implements IReceivesActions, IRaisesGenericEvent, IDataChanger, IHasHelp, IHasToolSet, ILocalizable, IPanelWithVdraw

#Region "Events"

    ''' <summary>
    ''' Carries every Command built by this panel, and also Commands forwarded unchanged from the
    ''' inner data panel.
    ''' </summary>
    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
#Region "IHasToolSet Events"
    ''' <summary>
    ''' Needed for events defined in ATbaseShowTools to work
    ''' </summary>
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

    ''' <summary>
    ''' Raised when from other parts of the software someone must get a reference of this tool
    ''' </summary>
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool

    ''' <summary>
    ''' Raised when a ribbonGroup changes visibility
    ''' </summary>
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset

    ''' <summary>
    ''' Tells ApplicationControl to delete RibbonGroup tools
    ''' </summary>
    ''' <param name="ToolSetKey">The key of the toolset that has the ribbons</param>
    ''' <param name="RibbonKey">The key of the ribbons that groups must be deleted</param>
    ''' <param name="ExcludeGroupKeys">Keys that should NOT be deleted</param>
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
#End Region

#Region "IRaisesGenericEvent Events"
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

#End Region

    ''' <summary>
    '''  This event is triggered when a pipe accessory table is reset from the library
    ''' </summary>
    ''' <param name="oldTable"></param>
    ''' <param name="newTable"></param>
    ''' <param name="changes">Changes applied</param>
    Public Event AccessoryTableResetFromLibrary(oldTable As PipeAccessoryTable, newTable As PipeAccessoryTable, changes As List(Of UndoableChange))

#End Region

#Region "Private Declarations"

    ''' <summary>
    ''' Built lazily by the ToolSet property. Any access to ToolSet, including the one in
    ''' EnableDisableTools, creates it on first use.
    ''' </summary>
    Private WithEvents _toolSet As WindowsForms.Toolsets.Toolset = Nothing
    Private WithEvents _Controls As XControlList

    Private WithEvents _pnlAccessoriesData As Products.UI.pnlAccessoriesData
    Private WithEvents _xFavorites As WindowsForms.XGrid
    Private _Datasource As Object

    Private _useClipSerializer As Boolean
    Private _xmlClipSerializer As New Serialization.WindowsForms.ClipboardSerializer
    Private _project As IProjectWithPiping
    Private _cmnuAccessories As ContextMenuStrip
    Private _RenderMode As Drawings.ViewTypes3D = Drawings.ViewTypes3D.Plan
#End Region

    ''' <summary>
    ''' Localizes the controls and then builds the inner data panel from the project's accessory
    ''' list and units. Project must not be Nothing, because its PipeAccessories and Units are read
    ''' here.
    ''' </summary>
    Public Sub New(Project As IProjectWithPiping, cmnuAccessories As ContextMenuStrip)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Controls = New XControlList(Me, Name)
        _Controls.Localize(Applications.Application.Current.Language)
        WindowsForms.Fonts.SetFont(Me)
        SetIcons()

        _project = Project
        _cmnuAccessories = cmnuAccessories

        If _pnlAccessoriesData Is Nothing Then
            'Εμφάνιση συστήματος υλικών της πρότυπης οικογένειας
            _pnlAccessoriesData = New Products.UI.pnlAccessoriesData(New List(Of Models.CategoryMultilingual), _project.PipeAccessories, _project.Units,, False)
            Me.Controls.Add(_pnlAccessoriesData)
            _pnlAccessoriesData.Dock = DockStyle.Fill
            ' The inner panel is docked to fill, so the hint label is brought to the front to stay
            ' visible over it.
            Me.LabelSelectAccessory.BringToFront()
        End If


    End Sub

    ''' <summary>
    ''' Can hold any object. Only a PipeAccessoryTable makes an accessory active (see
    ''' ActiveAccessory). Values of other types still reach the inner panel.
    ''' </summary>
    Public Property Datasource As Object
        Get
            Return _Datasource
        End Get
        Set(ByVal value)
            _Datasource = value

            _pnlAccessoriesData.Datasource = value
            ' The hint stays visible while nothing is selected, or when the host passes this panel
            ' itself as the value.
            LabelSelectAccessory.Visible = (value Is Nothing OrElse value.GetType Is Me.GetType)

            ' The help topic starts as "materials" and becomes "accessories" once a data source
            ' has been assigned.
            _HelpTopic = "accessories"

            EnableDisableTools()

            'Ορισμός του helpTpic για να προωθηθεί στις εφαρμογές που χρησιμοποιούν το εργαλείο
            _HelpTopic = MyClass.HelpTopic

        End Set
    End Property

#Region "Toolsets"

    ''' <summary>
    ''' This is the toolset that is supported by this control and potentially implemented externally in Toolsets
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ToolSet As WindowsForms.Toolsets.Toolset Implements IHasToolSet.ToolSet
        Get
            ' Built only once. Later calls return the same instance, so the tool keys used in
            ' EnableDisableTools must match the keys added here.
            If _toolSet Is Nothing Then
                _toolSet = WindowsForms.Toolsets.Toolset.GetToolset("TabGeneral", _Controls.GetString("TabGeneral"), "", {})

                Dim LibAccessoriesGroup As New WindowsForms.Toolsets.RibbonGroup("GroupProjectProducts", _Controls.GetString("GroupLibAccessories"))
                LibAccessoriesGroup.AddTool("AddAccessoryFromLib", _Controls.GetString("Tool_AddAccessoryFromLib"), _Controls.GetString("Tooltip_AddAccessoryFromLib"), Tool.ToolType.Button, "common\table_new_32.png", "common\table_new_32.png", Tool.ToolSize.Large, True)
                LibAccessoriesGroup.AddTool("DeleteAccessory", _Controls.GetString("Tool_DeleteAccessory"), _Controls.GetString("Tooltip_DeleteAccessory"), Tool.ToolType.Button, "common\table_delete_32.png", "common\table_delete_32.png", Tool.ToolSize.Large, True)

                LibAccessoriesGroup.AddTool("ResetFromLibrary", _Controls.GetString("Tool_ResetFromLibrary"), _Controls.GetString("ToolTip_ResetFromLibrary"), Tool.ToolType.Button, "Common\table_refresh_32.png", "Common\table_refresh_32.png", Tool.ToolSize.Large, True)
                ' The returned tool is kept so that its visibility can be set right after it is
                ' added.
                Dim removeUnusedPipeAcc = LibAccessoriesGroup.AddTool("RemoveUnusedPipeAcc", $"{_Controls.GetString("Tool_RemoveUnusedPipeAcc")} (EXPERIMENTAL)", $"{_Controls.GetString("ToolTip_RemoveUnusedPipeAcc")} (EXPERIMENTAL)", Tool.ToolType.Button, "Common\table_clean_32.png", "Common\table_clean_32.png", Tool.ToolSize.Large, True)

                ' Removing unused tables is offered only while a debugger is attached. Otherwise
                ' it can still be run through Action("removeunusedpipeacc").
                removeUnusedPipeAcc.Visible = Debugger.IsAttached

                _toolSet.Ribbon.Tab("TabGeneral").Groups.Add(LibAccessoriesGroup)
                ' The library export group is appended to the same tab as the accessory group.
                _toolSet.Ribbon.Tab("TabGeneral").Groups.Add(RibbonGroups.GetLibraryExportGroup(Applications.Application.Current.Language))
            End If

            Return _toolSet

        End Get
    End Property

#End Region

#Region "Actions"

    ''' <summary>
    ''' Used to execute commands invoked in another object
    ''' </summary>
    ''' <param name="cmd">The command to execute</param>
    ''' <param name="arg">The required parameters</param>
    ''' <returns>True if the command is executed otherwise false</returns>
    ''' <remarks></remarks>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' Stays Nothing for commands that change no data, such as export, autofit and print.
        Dim undoCmd As Command = Nothing

        ' Keys are compared in lower case, so "AddAccessoryFromLib" from the ribbon matches
        ' "addaccessoryfromlib". A key that matches no case still reaches EnableDisableTools and
        ' returns True.
        Select Case cmd.ToLowerInvariant
            Case "addaccessoryfromlib"
                Dim frmGetAccessories As New Products.UI.frmSelectAccessory(_project.Units)
                If frmGetAccessories.ShowDialog() = DialogResult.OK Then
                    ' Nothing here means every selected table is already in the project. In that
                    ' case nothing is raised and the action reports False.
                    undoCmd = GetAddAccessoriesCommand(frmGetAccessories.SelectedAccessories)

                    If undoCmd Is Nothing Then
                        frmGetAccessories.Dispose()
                        Return False
                    End If

                    undoCmd.AfterUndoOrRedo = AddressOf ReloadAccessoriesNodes
                    ' The data source at the time of the add becomes the tree node passed to the
                    ' reload after undo or redo.
                    undoCmd.AfterUndoActionParameter = Datasource
                    RaiseEvent DataChanged(undoCmd, Me)
                    ' The tree is reloaded right away as well, because the after-undo callback
                    ' covers only undo and redo.
                    ReloadAccessoriesNodes(Datasource)

                End If
                frmGetAccessories.Dispose()

            Case "deleteaccessory"
                If Not (ActiveAccessory Is Nothing) Then
                    ' A table that is referenced anywhere in the building is kept, and the user is
                    ' only told why.
                    If IsAccessoryInUse(ActiveAccessory) Then
                        MessageBox.Show(_Controls.GetString("AccessoryInUseMsg"), _Controls.GetString("AccessoryInUseTitle"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        Dim Changes = New List(Of UndoableChange)

                        Changes.Add(UndoableChange.RemoveFromList(ActiveAccessory, _project.PipeAccessories))

                        ' The removed table is the after-undo parameter, so an undo reloads the
                        ' tree with that table as the node tag.
                        undoCmd = New Command(Changes, "", AddressOf ReloadAccessoriesNodes, ActiveAccessory)

                        RaiseEvent DataChanged(undoCmd, Me)
                        ReloadAccessoriesNodes()
                    End If

                End If

            Case "resetfromlibrary"
                ' The reset applies only to a selected table; with no selection the action returns
                ' False before the final tool refresh.
                If ActiveAccessory Is Nothing Then
                    Return False
                End If
                ResetPipeAccessoriesTableFromLibrary()

            Case "resetallfromlibrary"
                ' A selection is required even though the loop below resets every project table,
                ' not only the selected one.
                If ActiveAccessory Is Nothing Then
                    Return False
                End If

                Dim accLib As PipeAccessoriesLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessory, VelmeMex.Libraries.LibraryType.Standard, _project.Units)
                Dim ChangedProjectAccessories = New List(Of TSystem.Tuple(Of PipeAccessoryTable, PipeAccessoryTable))

                For Each projectAccessory In _project.PipeAccessories
                    ' Tables are matched to the standard library by guid. Project tables with no
                    ' library entry are left as they are.
                    Dim libraryFamily As PipeAccessoryTable = accLib.GetTable(projectAccessory.guid)

                    If libraryFamily IsNot Nothing Then
                        ' The library table is copied, not shared. Its guid is set again so that
                        ' the copy keeps the library identity.
                        Dim familyCopy As PipeAccessoryTable = Reflection.CopyUtil.GetCopy(libraryFamily)
                        familyCopy.guid = libraryFamily.guid
                        ChangedProjectAccessories.Add(New TSystem.Tuple(Of PipeAccessoryTable, PipeAccessoryTable)(projectAccessory, familyCopy))
                    End If
                Next

                Dim Changes = New List(Of UndoableChange)

                For Each changedProjectAccessory In ChangedProjectAccessories
                    ' The position is read from the list as it is now, before any change runs, so
                    ' the replacement can be placed at the old table's index.
                    Dim accessoryIndex As Integer = _project.PipeAccessories.IndexOf(changedProjectAccessory.A)

                    Changes.Add(UndoableChange.RemoveFromList(changedProjectAccessory.A, _project.PipeAccessories))
                    Changes.Add(UndoableChange.AddToList(changedProjectAccessory.B, _project.PipeAccessories, Nothing, , accessoryIndex))

                    ' Raised once per replaced table with the shared, growing Changes list. Later
                    ' handlers therefore see the changes added for earlier tables too.
                    RaiseEvent AccessoryTableResetFromLibrary(changedProjectAccessory.A, changedProjectAccessory.B, Changes)
                Next

                ' A single Command covers every replacement, so one undo restores all replaced
                ' tables at once.
                undoCmd = New Command(Changes, "", AddressOf ReloadAccessoriesNodes, ActiveAccessory)

                RaiseEvent DataChanged(undoCmd, Me)
                ReloadAccessoriesNodes()

                If ChangedProjectAccessories.Count > 0 Then
                    ' The "@" in the localized text is replaced by the count; for example, 3
                    ' replaced tables turn "@" into "3". No message is shown when no table
                    ' matched.
                    MsgBox(_Controls.GetString("AccessoriesUpdated").Replace("@", ChangedProjectAccessories.Count.ToString), MsgBoxStyle.OkOnly, _Controls.GetString("AccessoriesUpdate"))
                End If

            Case "removeunusedpipeacc"
                RemoveUnusedPipeAccessories()

            Case "exportexcel", "gridexporttoexcel"
                _pnlAccessoriesData.ExportExcel()

            Case "columnautofit", "gridautosizecolumns"
                _pnlAccessoriesData.AutoSizeColumns()

            Case "print", "printpreview"
                _pnlAccessoriesData.PrintReport()

        End Select

        EnableDisableTools()

        Return True

    End Function


    ''' <summary>
    ''' Asks for confirmation, looks up the selected table in the standard library by guid, and
    ''' swaps the project's table for a copy of the library one.
    ''' </summary>
    Private Sub ResetPipeAccessoriesTableFromLibrary()

        'Show the Reset Material to Library form
        Dim resetCaption As String = Applications.SimpleLocalization.L("Reset accessories family from BIM Accessories Library", "Επαναφορά οικογένειας εξαρτημάτων από Βιβλιοθήκη ΒΙΜ εξαρτημάτων")
        Dim askText As String

        askText = $"{Applications.SimpleLocalization.L("Reset accessories family ", "Επαναφορά οικογένειας εξαρτημάτων ")} : {ActiveAccessory.Name} ?"

        ' Answering No ends the reset with no change and no event.
        If MsgBox(askText, MsgBoxStyle.Question + MsgBoxStyle.YesNo, resetCaption) = MsgBoxResult.No Then Return

        'Get current accessories family table from material library
        Dim accLib As PipeAccessoriesLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessory, VelmeMex.Libraries.LibraryType.Standard, _project.Units)
        Dim libraryFamily As PipeAccessoryTable = accLib.GetTable(ActiveAccessory.guid)

        'Check if accessory family exists
        If libraryFamily Is Nothing Then
            askText = $"{Applications.SimpleLocalization.L("The accessories family ", "H οικογένεια εξαρτημάτων ")} : {ActiveAccessory.Name} {Applications.SimpleLocalization.L("not found in BIM Accessorie Libraries ", "δεν βρέθηκε στη Βιβλιοθήκες BIM Εξαρτημάτων")}"
            MsgBox(askText, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, resetCaption)
            Return

        End If

        ' The copy keeps the library's guid so that later resets and additions still match it by
        ' guid.
        Dim familyCopy As PipeAccessoryTable = Reflection.CopyUtil.GetCopy(libraryFamily)
        familyCopy.guid = libraryFamily.guid
        libraryFamily = familyCopy

        Dim Changes = New List(Of UndoableChange)

        Changes.Add(UndoableChange.RemoveFromList(ActiveAccessory, _project.PipeAccessories))
        ' Unlike the reset-all path, no index is given, so the replacement's position in the list
        ' is left to AddToList.
        Changes.Add(UndoableChange.AddToList(libraryFamily, _project.PipeAccessories))

        ' Raised before the Command is built, so changes that handlers add to the list become part
        ' of the same undo step.
        RaiseEvent AccessoryTableResetFromLibrary(ActiveAccessory, libraryFamily, Changes)

        Dim undoCmd As Command = New Command(Changes, $"Msg_ResetTableUndo : {ActiveAccessory.Name}", AddressOf ReloadAccessoriesNodes, ActiveAccessory)
        ' This path runs the Command itself before raising DataChanged. The add, delete and
        ' reset-all paths only raise it.
        undoCmd.Execute()

        RaiseEvent DataChanged(undoCmd, Me)
        ReloadAccessoriesNodes()

        'μήνυμα ότι η οικογένεια ανανεώθηκε
        askText = $"{Applications.SimpleLocalization.L("The family ", "H οικογένεια ")} : {libraryFamily.Name} {Applications.SimpleLocalization.L("successfully reset", "επαναφέρθηκε με επιτυχία")}"
        MsgBox(askText, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, resetCaption)

    End Sub

    ''' <summary>
    ''' Builds one removal per table reported by the project as unused. An empty result produces no
    ''' Command and no message.
    ''' </summary>
    Private Sub RemoveUnusedPipeAccessories()
        Dim UndoChanges As New List(Of UndoableChange)

        For Each pipeAcc In _project.UnusedPipeAccessories
            UndoChanges.Add(UndoableChange.RemoveFromList(pipeAcc, _project.PipeAccessories))
        Next

        If UndoChanges.Count > 0 Then
            Dim cmdRemovedPipeAcc As New Command(UndoChanges, _Controls.GetString("RemovedUnusedPipeAcc"), AddressOf ReloadAccessoriesNodes)

            ' ReloadAccessoriesNodes is passed to the Command as a callback only. It is not called
            ' directly here.
            RaiseEvent DataChanged(cmdRemovedPipeAcc, Me)

            MsgBox(_Controls.GetString("RemovedPipeAcc").Replace("@", UndoChanges.Count.ToString), MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' Builds one AddToList change per selected table whose guid is not yet present. Returns
    ''' Nothing for an empty list, or when every table is already present.
    ''' </summary>
    Public Function GetAddAccessoriesCommand(AccessoriesToAdd As List(Of PipeAccessoryTable)) As Command
        Dim bAdd As Boolean
        Dim Changes = New List(Of UndoableChange)

        For Each accessory In AccessoriesToAdd

            bAdd = True
            Dim existing As PipeAccessoryTable = Nothing
            For Each accTable In _project.PipeAccessories
                ' Guids are compared by their string form, so a library table matches the project
                ' copy that shares its guid, even though the two are different objects.
                If accTable.guid.ToString = accessory.guid.ToString Then
                    existing = accTable
                    Exit For
                End If
            Next

            If existing Is Nothing Then
                ' Also checks tables already queued in this batch. For example, if two selected
                ' tables share a guid that is not in the project, only the first is added.
                For Each change In Changes
                    If change.ChangeType = UndoableChange.ChangeTypes.AddToList Then
                        Dim existingTable = TryCast(change.DataObject, PipeAccessoryTable)

                        If existingTable Is Nothing Then Continue For

                        If existingTable.guid.ToString = accessory.guid.ToString Then
                            existing = existingTable
                            Exit For
                        End If
                    End If
                Next
            End If

            If existing Is Nothing Then
                'Αποθηκεύω την οικογένεια εξαρτημάτων
                existing = Reflection.CopyUtil.GetCopy(accessory)
                existing.guid = accessory.guid
                Changes.Add(UndoableChange.AddToList(existing, _project.PipeAccessories))

            End If

        Next

        If Changes.Count = 0 Then
            Return Nothing
        End If

        ' The Command has no description and no after-undo callback; the caller sets these when
        ' needed.
        Return New Command(Changes, "")

    End Function

#End Region

#Region "Event Listeners"

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    ''' <summary>
    ''' Passes the state change to the toolset, then applies this panel's own visibility and enabled
    ''' rules on top of it.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ToolSet.UpdateToolState(ToolKey, e)
        EnableDisableTools()
    End Sub

#End Region

#Region "Properties"

    Private _HelpTopic As String = "materials"
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' Resource files are looked up by the control's Name, so renaming the control changes
            ' which files are found.
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

#End Region

#Region "Interfaces"

    ''' <summary>
    ''' To be called when VdAction has completed. Returned entities with DrawAction as Erase will be erased
    ''' </summary>
    Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction
        _pnlAccessoriesData.EndVDAction()
    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub
#End Region

    ''' <summary>
    ''' The reload request goes to the host through GenericEvent with the key
    ''' "reloadaccessoriesnodes". When no node is given, this panel is sent as the tag.
    ''' </summary>
    Private Sub ReloadAccessoriesNodes(Optional NodeTag As Object = Nothing)
        If NodeTag Is Nothing Then
            NodeTag = Me
        End If

        RaiseEvent GenericEvent(Me, "reloadaccessoriesnodes", NodeTag)
    End Sub

    ''' <summary>
    ''' Runs after every Datasource change, action and tool update. The add and delete tools are
    ''' always hidden here, so those actions can only be reached through Action.
    ''' </summary>
    Private Sub EnableDisableTools()

        ToolSet.GetTool("AddAccessoryFromLib").Visible = False
        ToolSet.GetTool("DeleteAccessory").Visible = False
        ' Reset is enabled only when the data source is a PipeAccessoryTable.
        ToolSet.GetTool("ResetFromLibrary").Enabled = ActiveAccessory IsNot Nothing
        ToolSet.GetTool("PrintPreview").Visible = False
        ' Tells the host to refresh the ribbon after the visibility and enabled changes above.
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

    Private Sub SetIcons()

    End Sub

    ''' <summary>
    ''' Compares by reference (Is), not by guid. It checks pipes, then fittings, then elements that
    ''' hold accessory lists, and finally asks the project, stopping at the first hit.
    ''' </summary>
    Private Function IsAccessoryInUse(Accessory As PipeAccessoryTable) As Boolean
        For Each pipe In _project.Building.GetPipes
            For Each conAccessory In pipe.GetAllAccessories
                If conAccessory.Table Is Accessory Then
                    Return True
                End If
            Next
        Next

        For Each fitting As PipeFitting In _project.Building.GetElements(GetType(PipeFitting), Nothing)
            If fitting.AccessoryTable Is Accessory Then
                Return True
            End If
        Next

        ' Covers elements whose accessories sit in several lists; every list is searched.
        For Each pipeConnection As IPipeConnectableWithAccessories In _project.Building.GetElements(GetType(IPipeConnectableWithAccessories))
            For Each pipeAccCollection In pipeConnection.ListsWithAccessories
                For Each conAccessory In pipeAccCollection
                    If conAccessory.Table Is Accessory Then
                        Return True
                    End If
                Next
            Next
        Next

        ' Reached only when no building element uses the table, so the project's own check decides
        ' the result.
        Return _project.AccessoryInUse(Accessory)
    End Function

    Private ReadOnly Property ActiveAccessory As PipeAccessoryTable
        Get
            If Me.Datasource Is Nothing Then
                Return Nothing
            Else
                ' TryCast yields Nothing for any data source that is not an accessory table, which
                ' disables reset and makes the reset actions return False.
                Return TryCast(Me.Datasource, PipeAccessoryTable)
            End If
        End Get
    End Property

    Private Property ActiveMaterialDetail As PipeAccessoryModel
        Get
            ' A detail model is returned only while the details grid has focus; otherwise the
            ' result is Nothing.
            If _pnlAccessoriesData.GridDetails.Focused Then
                Return _pnlAccessoriesData.ActiveMaterialModel
            Else
                Return Nothing
            End If
        End Get
        Set(value As PipeAccessoryModel)
            _pnlAccessoriesData.ActiveMaterialModel = value
        End Set
    End Property

    Private Sub pnlLibAccessories_VisibleChanged(sender As Object, e As EventArgs) Handles MyClass.VisibleChanged
        If Me.Visible Then
            _HelpTopic = MyClass.HelpTopic
        End If
    End Sub

    ''' <summary>
    ''' Edits made inside the inner panel are passed on with their original sender, so the host
    ''' receives them just as it receives this panel's own Commands.
    ''' </summary>
    Private Sub _pnlAccessoriesData_DataChanged(cmd As Command, sender As Object) Handles _pnlAccessoriesData.DataChanged
        RaiseEvent DataChanged(cmd, sender)
    End Sub


End Class
End Namespace
