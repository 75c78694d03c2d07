' Shows a grid of Engineer objects and lets the user add, edit and remove them, or copy them to
' and from the stored engineer library. In Project mode the grid edits a list the caller passes
' in; in Library mode it edits the list held by its own Engineers instance, which SaveChanges
' persists. Ribbon buttons and context-menu items both go through Action, which calls the matching
' worker method. The workers wrap list edits in undo Commands and raise DataChanged, then refresh
' the grid caption. Initialize builds the XControlList and the XGrid and must run before Strings,
' Localize or the tool-state logic give real results. It runs from the constructor, or later
' through ILazyInitializable. EnableDisableTools recomputes tool and menu states on every
' selection change and each time the context menu opens.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports VelmeMex.Models
Imports VelmeMex.Reflection
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Public Class pnlEngineers
	Implements IHasHelp, IDataChanger, ISetsHistoryCheckPoints, IHasToolSet, IReceivesActions, ILocalizable, ILazyInitializable

#Region "IHasToolset"
	''' <summary>
	''' Project edits the caller's list and shows the library-transfer tools; Library edits the
	''' library's own list and hides them.
	''' </summary>
	Public Enum PanelMode
		Project = 1
		Library = 2
	End Enum
	Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
	Public Event SetHistoryCheckPoint As ISetsHistoryCheckPoints.SetHistoryCheckPointEventHandler Implements ISetsHistoryCheckPoints.SetHistoryCheckPoint
	Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
	Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
	Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
	Private Event DeleteRibbonGroup As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
	Public Sub UpdateMyToolset(ByVal ToolKey As String, ByVal e As VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
		_Toolset.UpdateToolState(ToolKey, e)
	End Sub

	Private WithEvents _Toolset As VelmeMex.WindowsForms.Toolsets.Toolset
	Private WithEvents _Controls As XControlList
	Private _PanelMode As PanelMode
	Private _Engineers As IList(Of Engineer)      'λίστα ανάδοχου μηχανικού έργου (είτε αυτών της βαρέλας, είτε αυτών του έργου)
	''' <summary>
	''' Created on every construction. In Library mode its Engineers list is the one shown and
	''' saved. In Project mode it is only read to decide whether AddEngineerFromLibrary can be
	''' enabled.
	''' </summary>
	Private _lib As Engineers
	Private xEngineers As XGrid
	Dim tabName As String
	Sub New(ByVal PanelMode As PanelMode, Optional ByVal ProjectEngineers As IList(Of Engineer) = Nothing, _
  Optional ByVal tabName As String = "TabGeneral", Optional ByVal lazyInitialize As Boolean = False)

		' Αυτή η κλήση είναι απαιτούμενη από το Windows Form Designer.
		InitializeComponent()

		Fonts.SetFont(Me, True)

		Me.tabName = tabName
		_PanelMode = PanelMode

		'Αν είναι fomr του κατάλογου ανάδοχων μηχανικών
		_lib = New Engineers
		If PanelMode = PanelMode.Project Then
			_Engineers = ProjectEngineers
		Else
			_Engineers = _lib.Engineers
		End If

		' With lazyInitialize True, no grid or string lookup is set up until the host calls
		' Initialize.
		If Not lazyInitialize Then
			Me.Initialize()
		End If

	End Sub


	Public Sub Initialize() Implements ILazyInitializable.Initialize
		' _Controls is set only here, so a second call returns at once and Initialize runs its
		' setup a single time.
		If _Controls IsNot Nothing Then Exit Sub

		' The string key joins "Engineers\" and the panel's Name. For example, a panel named
		' pnlEngineers looks up "Engineers\pnlEngineers".
		_Controls = New XControlList(Me, $"Engineers\{Me.Name}", Application.Current.Language, False)
		_Controls.Localize()
		' This must follow the line above, because the grid takes _Controls.Translations. It binds
		' to _Engineers and shows only the keys from EngineerVisibleColums.
		xEngineers = New XGrid(Me.GridEngineers, GridMode.AllowSaveLayout, _Engineers, Application.Current.Language, _Controls.Translations, Me.Name, Me.EngineerVisibleColums, 1)
		xEngineers.Localize(Application.Current.Language, True)


		' The first ToolSet read inside this call builds the toolset through GetToolset. That
		' build needs Strings, so it has to come after _Controls exists.
		Me.EnableDisableTools()

		Me.SetGridEngineersText()
	End Sub

#Region "Μεταβλητές για την επικοινωνία με το xcontrolList"
	''' <summary>
	''' Before Initialize there is no XControlList, so any key comes back as a placeholder. For
	''' example, "Project" gives "Project not found!!".
	''' </summary>
	Private ReadOnly Property Strings(ByVal p1 As String, ByVal ParamArray param As String()) As String
		Get
			If _Controls IsNot Nothing Then
				Return _Controls.GetMergedString(p1, param)
			Else
				Return String.Format("{0} not found!!", p1)
			End If
		End Get
	End Property
#End Region


	Private _HelpTopic As String = "project\parameters\engineers"
	Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
		Get
			Return _HelpTopic
		End Get
	End Property

	Public ReadOnly Property ToolSet As Toolsets.Toolset Implements IHasToolSet.ToolSet
		Get
			' Built on first access only; GetToolset also assigns _Toolset itself.
			If _Toolset Is Nothing Then
				_Toolset = GetToolset()
			End If
			Return _Toolset
		End Get
	End Property

	''' <summary>
	''' Επιστρέφει το toolset που αντιστοιχεί σε αυτό το panel
	''' </summary>
	Private Function GetToolset() As Toolset

		'Εμφάνισε μενού περιβάλλοντος και κέντρο εργαλείων
		Dim EngineersGroup As RibbonGroup = New RibbonGroup("Engineers", Me.Strings("Project"))

		' The tool keys here match Action's cases once uppercased. For example, "NewEngineer"
		' becomes "NEWENGINEER".
		EngineersGroup.Tools.Add(New Button("NewEngineer", Me.Strings("NewEngineer"), Me.Strings("NewEngineerTip"), "Common\engineer_new_16x16.png", "Common\engineer_new_32x32.png", Tool.ToolSize.Large, "", True, True))
		EngineersGroup.Tools.Add(New Button("EditEngineer", Me.Strings("EditEngineer"), Me.Strings("EditEngineerTip"), "Common\engineer_edit_16x16.png", "Common\engineer_edit_32x32.png", Tool.ToolSize.Large, "", True, True))
		EngineersGroup.Tools.Add(New Button("RemoveEngineer", Me.Strings("RemoveEngineer"), Me.Strings("RemoveEngineerTip"), "Common\engineer_remove_16x16.png", "Common\engineer_remove_32x32.png", Tool.ToolSize.Large, "", True, True))

		Dim EngineersLibGroup As RibbonGroup = New RibbonGroup("EngineersLibrary", Me.Strings("Library"))
		EngineersLibGroup.Tools.Add(New Button("AddEngineerFromLibrary", Me.Strings("AddEngineerFromLibrary"), Me.Strings("AddEngineerFromLibraryTip"), "Common\engineer_addfromlib_16x16.png", "Common\engineer_addfromlib_32x32.png", Tool.ToolSize.Large, "", True, True))
		EngineersLibGroup.Tools.Add(New Button("AddEngineerToLibrary", Me.Strings("AddEngineerToLibrary"), Me.Strings("AddEngineerToLibraryTip"), "ConstructionTypes\construction_type_16_add_to_lib.png", "Common\engineer_addtolib_32x32.png", Tool.ToolSize.Large, "", True, True))

		Dim Tab As RibbonTab = Nothing
		' A panel that already shows the library hides the library group and both library
		' context-menu items.
		If Me._PanelMode = PanelMode.Library Then
			Tab = New RibbonTab("TabLibEngineers", "", "", True)
			EngineersLibGroup.Visible = False
			Me.cmnuAddFromLibrary.Visible = False
			Me.cmnuAddToLibrary.Visible = False
		Else
			' In Project mode the tools go on the tab named by the constructor's tabName, which
			' defaults to "TabGeneral".
			Tab = New RibbonTab(Me.tabName, "", "", True)
		End If
		Tab.Groups.Add(EngineersGroup)
		Tab.Groups.Add(EngineersLibGroup)

		_Toolset = New Toolset(Me.Name)
		_Toolset.Ribbon.Tabs.Add(Tab)

		Return _Toolset
	End Function
	''' <summary>
	''' The panel has no tree, so history checkpoints get Nothing here and an empty node name below.
	''' </summary>
	Public ReadOnly Property PanelTree As System.Windows.Forms.TreeView Implements ISetsHistoryCheckPoints.PanelTree
		Get
			Return Nothing
		End Get
	End Property
	Public ReadOnly Property PanelTree_SelectedNodeName As String Implements ISetsHistoryCheckPoints.PanelTree_SelectedNodeName
		Get
			Return ""
		End Get
	End Property

	''' <summary>
	''' Only Library mode writes anything here. Project-mode edits are reported through DataChanged
	''' as they happen.
	''' </summary>
	Private Sub SaveChanges()
		'Αποθήκευσε αυτό που κάνεις
		If _PanelMode = PanelMode.Library Then 'Αν είναι fomr του κατάλογου μηχανικών
			Me.UseWaitCursor = True
			Try
				_lib.Save()
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
			End Try
			Me.UseWaitCursor = False
		End If
	End Sub

	Private ReadOnly Property EngineerVisibleColums As String()
		Get
			' Passed to XGrid as the visible column keys; the dotted keys point into ContactInfo.
			Return New String() {"Lastname", "Firstname", "Profession", "ContactInfo.Address", "ContactInfo.City", "ContactInfo.Zip", "ContactInfo.Phone1", "ContactInfo.Phone2", "ContactInfo.MobilePhone", "ContactInfo.Fax", "ContactInfo.email", "Memo"}
		End Get
	End Property

	''' <summary>
	''' Ενεργοποιεί/μαυρίζει εργαλεία και το menustrip 
	''' </summary>
	Private Sub EnableDisableTools()

		' Every tool is disabled first, then only the ones that fit the selection are turned back
		' on. The two tooltips are reset to their base text, so the name appended below does not
		' pile up across calls.
		ToolSet.Disable()
		' Enabled only in Project mode, and only when the library already holds at least one
		' engineer.
		ToolSet.GetTool("AddEngineerFromLibrary").Enabled = _PanelMode = PanelMode.Project AndAlso _
		 _lib IsNot Nothing AndAlso ((_lib.Engineers).Count > 0)
		ToolSet.GetTool("AddEngineerToLibrary").Tooltip = Me.Strings("AddEngineerToLibrary")
		ToolSet.GetTool("RemoveEngineer").Tooltip = Me.Strings("RemoveEngineerTip")
		ToolSet.GetTool("NewEngineer").Enabled = True

		cmnuDelete.Visible = False
		cmnuAddToLibrary.Visible = False
		cmnuEdit.Visible = False

		'Αν δεν είναι επιλεγμένη κάποια γραμμή, δεν ενεργοποιείται τίποτα
		If SelectedEngineers.Count = 0 Then
			RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
			Exit Sub
		ElseIf SelectedEngineers.Count = 1 Then 'Αν μόνο μια σειρά είναι επιλεγμένη
			Dim eng As Engineer = SelectedEngineers.Item(0)
			ToolSet.GetTool("RemoveEngineer").Enabled = True
			ToolSet.GetTool("AddEngineerToLibrary").Enabled = True
			ToolSet.GetTool("EditEngineer").Enabled = True
			' The selected engineer's ToString text is appended in parentheses. For example, if it
			' reads X, the tooltip becomes the base text followed by " (X) ".
			ToolSet.GetTool("AddEngineerToLibrary").Tooltip &= $" ({eng.ToString()}) "
			ToolSet.GetTool("RemoveEngineer").Tooltip &= $" ({eng.ToString()}) "
			cmnuDelete.Visible = True
			If _PanelMode = PanelMode.Project Then cmnuAddToLibrary.Visible = True
			cmnuEdit.Visible = True
		ElseIf SelectedEngineers.Count > 1 Then 'Αν περισσότερες σειρές είναι επιλεγμένες
			' The selection count is merged into the template. For example, three selected rows
			' merge "3" into both tooltips.
			ToolSet.GetTool("AddEngineerToLibrary").Tooltip = StringFunctions.Merge(Me.Strings("AddSelectedEngineersToLibrary"), SelectedEngineers.Count.ToString())
			ToolSet.GetTool("RemoveEngineer").Tooltip = StringFunctions.Merge(Me.Strings("RemoveSelectedEngineers"), SelectedEngineers.Count.ToString())
			ToolSet.GetTool("RemoveEngineer").Enabled = True
			ToolSet.GetTool("AddEngineerToLibrary").Enabled = True
			cmnuDelete.Visible = True
			If _PanelMode = PanelMode.Project Then cmnuAddToLibrary.Visible = True
			' Editing works on one engineer at a time, so Edit stays hidden and disabled for
			' multiple rows.
			cmnuEdit.Visible = False
		End If
		RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)

	End Sub


	''' <summary>
	''' If no rows are explicitly selected, the active data row counts as the selection, so a
	''' focused row alone still enables the single-row tools. A new list is built on every read.
	''' </summary>
	Private ReadOnly Property SelectedEngineers() As List(Of Engineer)
		Get
			Dim result As New List(Of Engineer)
			If GridEngineers.Selected.Rows.Count = 0 Then
				If GridEngineers.ActiveRow IsNot Nothing AndAlso GridEngineers.ActiveRow.IsDataRow Then
					result.Add(DirectCast(GridEngineers.ActiveRow.ListObject, Engineer))
				End If
			Else
				For Each roww As Infragistics.Win.UltraWinGrid.UltraGridRow In GridEngineers.Selected.Rows
					result.Add(DirectCast(roww.ListObject, Engineer))
				Next
			End If
			Return result
		End Get
	End Property


	''' <summary>
	''' Προσθέτει στο έργο μηχανικούς από τη βάση
	''' </summary>
	Private Sub AddEngineersFromLibrary()
		'Πρόσθεσε μηχανικό από τη βαρέλα
		Dim [lib] As New Engineers()

		Dim liste As List(Of ComboBoxIDItem) = New List(Of ComboBoxIDItem)
		For Each eng As Engineer In [lib].Engineers
			liste.Add(New ComboBoxIDItem(eng.ToString(), eng.guid.ToString, eng))
		Next
		Dim frmsel As frmSelectFromList = New frmSelectFromList(Me.Strings("AddEngineerFromLibrary"), liste, True, "Common\engineer_addfromlib_16x16.png")
		Dim selapa As System.Windows.Forms.DialogResult = frmsel.ShowDialog()
		If selapa = Windows.Forms.DialogResult.OK Then

			Dim undos As List(Of Undo.UndoableChange) = New List(Of Undo.UndoableChange)
			For Each olditem As ComboBoxIDItem In frmsel.SelectedComboItems
				Dim engo As Engineer = olditem.Tag

				'Έλεγχος αν ο μηχανικός προϋπάρχει
				Dim PreExistingItem As Engineer = DirectCast(_Engineers, ExtendedList(Of Engineer)).GetItem(Function(item As Engineer) item.FullName.Trim().ToLowerInvariant() = engo.FullName.Trim().ToLowerInvariant() _
																																		Or item.guid = engo.guid)
				If PreExistingItem IsNot Nothing Then
					' Answering No skips only this engineer; answering Yes adds a copy anyway.
					If MsgBox(Me.Strings("Msg_EngineerAlreadyExistsInProject", engo.FullName), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Continue For
				End If

				' A copy is added, so the project and the library never share the same instance.
				engo = CopyUtil.GetCopy(engo)
				undos.Add(Undo.UndoableChange.AddToList(engo, _Engineers, Nothing, "", -1))
			Next

			' All chosen engineers go into one Command, so a single undo takes them all back out.
			' If nothing is chosen, no command is run and no event is raised.
			If undos.Count > 0 Then
				Dim comm As Command = New Undo.Command(undos, Me.Strings("AddEngineerFromLibrary"), Nothing, Nothing)
				comm.Execute(False)

				RaiseEvent DataChanged(comm, Me)
			End If
		End If
		Me.SetGridEngineersText()
	End Sub


	Private Sub AddNewEngineer()
		Dim eng As Engineer = New Engineer()
		' The default last name numbers the new entry after the current count. For example, with
		' two engineers it becomes the localized "Engineer" followed by 3.
		eng.Lastname = $"{SimpleLocalization.L("Engineer", "Μηχανικός")} {_Engineers.Count + 1}"

		Dim ef As frmEditEngineer = New frmEditEngineer(eng)

		' Only OK adds the engineer; on cancel the new object is dropped and the list is
		' untouched.
		If ef.ShowDialog() = Windows.Forms.DialogResult.OK Then
			Dim comm As Command = New Command(Undo.UndoableChange.AddToList(eng, _Engineers, Nothing, "", -1), "AddEngineer", Nothing, Nothing)
			comm.Execute(False)

			RaiseEvent DataChanged(comm, Me)
		End If

		Me.SetGridEngineersText()
	End Sub


	Private Sub RemoveEngineers()
		Dim selobjs As List(Of Object) = GetSelectedItems(Me.GridEngineers)
		' Nothing selected means no confirmation prompt and no command.
		If selobjs.Count = 0 Then Exit Sub

		If MsgBox(Me.Strings("Message_AreYouSureToDeleteEngineers"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub

		Dim undos As List(Of Undo.UndoableChange) = New List(Of Undo.UndoableChange)
		For Each obj In selobjs
			' Each removal is a separate change, but they all go into one Command, so one undo
			' restores every removed engineer.
			undos.Add(Undo.UndoableChange.RemoveFromList(obj, _Engineers, Nothing, "", -1))
		Next

		Dim comm As Command = New Undo.Command(undos, "RemoveSelectedEngineers", Nothing, Nothing)
		comm.Execute(False)

		RaiseEvent DataChanged(comm, Me)
		Me.SetGridEngineersText()

		' The removed rows can no longer be selected, so tool states are recomputed.
		EnableDisableTools()
	End Sub


	''' <summary>
	''' Προσθήκη του επιλεγμένου έργου μηχανικού στη βάση δεδομένων των μηχανικών
	''' </summary>
	Private Sub AddEngineersToLibrary()

		' Only explicitly selected rows count here; the active-row fallback in SelectedEngineers
		' is not used.
		If GridEngineers.Selected.Rows.Count = 0 Then Exit Sub

		Dim Smsg As String = Me.Strings("%%Message_AddEngineersToLibrary%%")
		If MsgBox(Smsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Me.ParentForm.Text) <> MsgBoxResult.Yes Then Exit Sub

		'Πρόσθεσε τον επιλεγμένο μηχανικό στο κατάστημα των μηχανικών
		Dim EngineersLibrary As New Engineers()
		Dim CountAdded As Integer = 0
		For Each roww As Infragistics.Win.UltraWinGrid.UltraGridRow In GridEngineers.Selected.Rows
			Dim eng As Engineer = CType(roww.ListObject, Engineer)

			'Έλεγχος αν ο μηχανικός προϋπάρχει
			Dim PreExistingItem As Engineer = EngineersLibrary.Engineers.GetItem(Function(item) item.FullName.Trim().ToLowerInvariant() = eng.FullName.Trim().ToLowerInvariant() _
																													Or item.guid = eng.guid)

			Dim Added As Boolean = True
			If PreExistingItem IsNot Nothing Then 'Προϋπάρχει ήδη ένα έργο με το ίδιο guid
				' No skips this engineer; Yes adds a copy even though a match already exists.
				If MsgBox(Me.Strings("EngineerAlreadyExists", eng.FullName), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Continue For
			End If

			CountAdded += 1
			eng = CopyUtil.GetCopy(eng)
			EngineersLibrary.Engineers.Add(eng)
		Next

		If CountAdded > 0 Then
			EngineersLibrary.Save()
			MsgBox(StringFunctions.Merge(Me.Strings("AddedToLibrary"), CountAdded.ToString), MsgBoxStyle.Information)
			' The library now has at least one entry, so adding from it becomes possible.
			ToolSet.GetTool("AddEngineerFromLibrary").Enabled = True
		End If

	End Sub


	Private Sub EditEngineerData()
		' Needs an active data row; group-by or other non-data rows are ignored.
		If GridEngineers.ActiveRow Is Nothing OrElse GridEngineers.ActiveRow.IsDataRow = False Then Exit Sub

		'Αρχικοποίηση με το επιλεγμένο έργο
		Dim myengineer As Engineer = DirectCast(GridEngineers.ActiveRow.ListObject, Engineer)
		'Επεξεργασία του έργου
		Dim ef As frmEditEngineer = New frmEditEngineer(myengineer)
		If ef.ShowDialog() = Windows.Forms.DialogResult.OK Then

			Dim undos As List(Of Undo.UndoableChange) = New List(Of Undo.UndoableChange)
			' Only executed commands are gathered, so undone steps inside the form are left out.
			For Each comm As Undo.Command In ef.undoController.Commands
				If comm.Executed Then
					undos.AddRange(comm.Changes)
				End If
			Next

			If undos.Count > 0 Then
				Dim comm As Undo.Command = New Undo.Command(undos, "", Nothing, Nothing)
				' Marked Executed instead of executed again, because the form has already applied
				' these changes to the engineer.
				comm.Executed = True
				RaiseEvent DataChanged(comm, New DataChangedSenderArgs(Me, Nothing, "EditEngineerData"))
			End If
			' The rows are reloaded so the edited values show in the grid.
			Me.GridEngineers.DisplayLayout.Rows.Refresh(Infragistics.Win.UltraWinGrid.RefreshRow.ReloadData)
		End If
	End Sub

	Private Sub SetGridEngineersText()
		' The row count is appended to the caption. For example, five rows add " (5)".
		Me.GridEngineers.Text = StringFunctions.Merge(Me.Strings("Message_Projects_Engineers"), $" ({Me.GridEngineers.Rows.Count})")
	End Sub

	Private Sub GridEngineers_AfterRowActivate(sender As Object, e As EventArgs) Handles GridEngineers.AfterRowActivate

	End Sub

	Private Sub GridEngineers_AfterSelectChange(sender As Object, e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles GridEngineers.AfterSelectChange
		EnableDisableTools()
	End Sub

	Private Sub GridEngineers_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridEngineers.DoubleClickRow
		If e.Row.IsDataRow Then EditEngineerData()
	End Sub

	Private Sub GridEngineers_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridEngineers.InitializeLayout
		' Sets single-line headers and visible row selectors, numbered by each row's visible
		' index.
		e.Layout.Bands(0).ColHeaderLines = 1
		e.Layout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Default
		e.Layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
		e.Layout.Bands.Item(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.VisibleIndex
	End Sub


	''' <summary>
	''' Relies on Initialize having created _Controls and xEngineers.
	''' </summary>
	Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
    _Controls.Localize(Language)
    Me.xEngineers.Localize(Language, True)
	End Sub

	Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
		' Matching is case-insensitive through ToUpper, so "new" and "NewEngineer" both reach
		' AddNewEngineer. Print and preview do nothing, and every path returns True.
		Select Case cmd.ToUpper()

			Case "PRINTCURRENT", "PRINT"

			Case "PREVIEWCURRENT", "PREVIEW"

			Case "SAVE"
				SaveChanges()
			Case "NEWENGINEER", "NEW"
				AddNewEngineer()
			Case "ADDENGINEERFROMLIBRARY", "ADDFROMLIBRARY"
				AddEngineersFromLibrary()
			Case "ADDENGINEERTOLIBRARY", "ADDTOLIBRARY"
				AddEngineersToLibrary()
			Case "EDITENGINEER", "EDIT"
				EditEngineerData()
			Case "REMOVEENGINEER", "REMOVE", "DELETE"
				RemoveEngineers()
			Case "GRIDEXPORTTOEXCEL"
				ExportDBGridToExcel(Me.GridEngineers, "")

			Case "GRIDAUTOSIZECOLUMNS"
				Me.GridEngineers.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)

			Case Else : Return True
		End Select
		Return True
	End Function

	Private Sub cmEngineers_Opening(sender As Object, e As CancelEventArgs) Handles cmEngineers.Opening
		' Runs before the menu shows, so item visibility matches the current selection.
		Me.EnableDisableTools()
	End Sub


	Private Sub cmnuMyTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuEdit.Click,
   cmnuAddFromLibrary.Click,
   cmnuAddToLibrary.Click,
  cmnuNew.Click,
   cmnuDelete.Click
		' Select Case True runs the first branch whose sender matches and passes the short
		' lowercase alias to Action.
		Select Case True
			Case sender Is cmnuNew
				Action("new")
			Case sender Is cmnuAddFromLibrary
				Action("addfromlibrary")
			Case sender Is cmnuAddToLibrary
				Action("addtolibrary")
			Case sender Is cmnuDelete
				Action("delete")
			Case sender Is cmnuEdit
				Action("edit")
		End Select
	End Sub

	Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
		' Ctrl+A selects every grid row; other keys are ignored.
		If lCtrl And KeyCode = Keys.A Then
			SelectAllDBGridRows(GridEngineers)
		End If
	End Sub

	Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
		' Edits made through localized controls are forwarded with the control itself as the
		' sender.
		RaiseEvent DataChanged(cmd, sender)
	End Sub

	''' <summary>
	''' Εφόσον το panel χρησιμοποιεί χειροκίνητες συμβολοσειρές, περιέχει όνομα αρχείου ή ονόματα αρχείων resx που 
	'''περιέχουν τις μεταφράσεις του στο support 
	''' </summary>
	''' <returns></returns>
	Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
		Get
			' The resx file names are looked up by the panel's Name.
			Return ResourceFiles.GetResxFiles(Me.Name)
		End Get
	End Property

#End Region

End Class
