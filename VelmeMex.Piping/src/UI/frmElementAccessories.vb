' Edits the pipe-accessory assembly lists attached to the links of one element or one pipe, and
' shows them in a grid beside a 3D preview. Construction copies each link's accessories into a
' working PipeAccessoryCollection kept in _accessoriesPerPipeLink. PostInit runs on Load, or
' directly under unit tests, and fills the port combo, which selects ActiveLink and
' ActiveAssemblyList, before the first draw. Every edit resizes the active list and then calls
' UpdateDrawing and EnableDisableControls. UpdateDrawing rebuilds the scene and _FigureMap, and
' the mouse-up handler uses that map to turn a clicked figure back into a link and row. Lists can
' also be saved to and imported from the user library.
Imports VelmeMex.Undo

Imports VelmeMex.Reflection
Imports VelmeMex.Units

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Reflection.TypeMembers
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.XControls
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace UI
Public Class frmElementAccessories
	Implements IDataChanger

	''' <summary>
	''' Set to True only by SetSelectedPipe. When True, UpdateDrawing shortens each preview pipe
	''' stub by the combined length of all the lists.
	''' </summary>
	Private _CalledForPipe As Boolean = False
	Private _Project As IProjectWithPiping
	''' <summary>
	''' Stays False until PostInit has finished its setup. UpdateDrawing checks it, so the
	''' CheckedChanged and ValueChanged events raised during setup draw nothing.
	''' </summary>
	Private _initialized As Boolean = False
	Private _RenderMode As ViewTypes3D = ViewTypes3D.RealisticShaded
	''' <summary>
	''' Optional camera passed in by the caller. When it is Nothing, PostInit uses a fixed LookAt
	''' instead.
	''' </summary>
	Private _viewMatrix As Matrix = Nothing
	''' <summary>
	''' Link whose port should be preselected in the combo. FillComboBoxes matches it by port
	''' position, not by reference.
	''' </summary>
	Private _defaultLink As PipeLink
	''' <summary>
	''' Links whose Accessories were not Nothing, in the order they were found. This order drives
	''' both the combo entries and the drawing loop.
	''' </summary>
	Private _pipeLinks As New List(Of PipeLink)
	''' <summary>
	''' ActiveLink and ActiveAssemblyList are always set together in
	''' ComboAccessoriesList_SelectedIndexChanged. ActiveAssemblyList is also the grid's data
	''' source.
	''' </summary>
	Private ActiveLink As PipeLink
	Private ActiveAssemblyList As PipeAccessoryCollection
	''' <summary>
	''' Working copies keyed by the original PipeLink. Every edit in the form goes to these new
	''' collections, and callers read them through GetNewAccessories.
	''' </summary>
	Private _accessoriesPerPipeLink As New Dictionary(Of PipeLink, PipeAccessoryCollection)
	''' <summary>
	''' Maps each drawn accessory, pipe-stub and arrow figure to the link's original Accessories
	''' collection, plus the accessory it shows or Nothing. Figures from the element sketch are not
	''' added.
	''' </summary>
	Private _FigureMap As New Dictionary(Of vdFigure, Tuple(Of PipeAccessoryCollection, PipeAccessory))
	Private _Doc As Drawings.Document
	Private _lastAccFlow As ModelConnection.Directions
	''' <summary>
	''' Raised by the mouse-up handler while it switches the combo and grid row, so that the events
	''' this fires skip drawing. The handler then draws once at the end.
	''' </summary>
	Private _lPreventRedraw As Boolean = False
	''' <summary>
	''' Built from an icon on the first draw and reused after that.
	''' </summary>
	Private _arrowCursor As Cursor = Nothing
	Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged


	''' <summary>
	''' Created only under unit tests. It then stands in for the vd control's document wherever
	''' Document or _Doc is used.
	''' </summary>
	Private dc As vdDocumentComponent
	Private _userLib As PipeAccessoriesLibrary = Nothing
	Private WithEvents _xGrid As XGrid
	Private WithEvents _Controls As XControlList

	''' <summary>
	''' Fetches the cached user library of pipe accessories on first use and keeps it in _userLib.
	''' </summary>
	Private ReadOnly Property UserLib As PipeAccessoriesLibrary
		Get
			If _userLib Is Nothing Then _userLib = CType(VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.User), PipeAccessoriesLibrary)
			Return _userLib
		End Get
	End Property

	''' <summary>
	''' The element constructor runs PreInit before SetSelectedElement, because SetSelectedElement
	''' reads localized strings from _Controls. Under unit tests no Load event fires, so PostInit is
	''' called here with an off-screen document component.
	''' </summary>
	Sub New(project As IProjectWithPiping, element As Elements.IPipeConnectableElement, Optional SelectedLink As PipeLink = Nothing, Optional viewMatrix As Matrix = Nothing)

		' This call is required by the designer.
		InitializeComponent()
		SetTooltips()
		' Add any initialization after the InitializeComponent() call.
		PreInit(project)
		SetSelectedElement(element, SelectedLink, viewMatrix)
		If UnitTestsUtil.InUnitTests Then
			dc = New vdDocumentComponent
			PostInit()
		End If
	End Sub

	Private Sub SetTooltips()
		ToolTip1.SetToolTip(ButtonImport, SimpleLocalization.L("Import assembly list from Library", "Εισαγωγή λίστας συναρμολόγησης από Βιβλιοθήκη"))
		ToolTip1.SetToolTip(ButtonSave, SimpleLocalization.L("Save assembly list to Library", "Αποθήκευση λίστας συναρμολόγησης στη Βιβλιοθήκη"))


		ToolTip1.SetToolTip(ButtonAddDialog, SimpleLocalization.L("Add a pip-eaccessory at the bottom of assembly list", "Προσθέτει ένα εξάρτημα στον πάτο της λίστας συναρμολόγησης"))
		ToolTip1.SetToolTip(ButtonDown, SimpleLocalization.L("Shifts downwards the selected pipe accessory", "Ολισθαίνει προς τα κάτω το επιλεγμένο εξάρτημα"))
		ToolTip1.SetToolTip(ButtonUp, SimpleLocalization.L("Shifts upwards the selected pipe accessory", "Ολισθαίνει προς τα πάνω το επιλεγμένο εξάρτημα"))
		ToolTip1.SetToolTip(ButtonDelete, SimpleLocalization.L("Subtracts from the list the selected pipe accessory ", "Αφαιρεί από την λίστας συναρμολόγησης το επιλεγμένο εξάρτημα "))
		ToolTip1.SetToolTip(ButtonReplace, SimpleLocalization.L("Replace the selected pipe accessory ", "Αντικαθιστά το επιλεγμένο εξάρτημα σωλήνα"))
	End Sub

	Sub New(project As IProjectWithPiping, pipe As ConnectionPipe, Optional SelectedLink As PipeLink = Nothing, Optional viewMatrix As Matrix = Nothing)

		' This call is required by the designer.
		InitializeComponent()
		' Add any initialization after the InitializeComponent() call.
		PreInit(project)
		SetSelectedPipe(pipe, SelectedLink, viewMatrix)
		If UnitTestsUtil.InUnitTests Then
			dc = New vdDocumentComponent
			PostInit()
		End If
	End Sub


	''' <summary>
	''' Creates _Controls first, because SetIcons reads menu texts through _Strings and the XGrid
	''' takes its translations. InitializeDBGrids is registered as the grid's layout initializer.
	''' </summary>
	Private Sub PreInit(project As IProjectWithPiping)
		_Project = project
		_Controls = New XControlList(Me, $"Heating\{Name}", False)
		_Controls.Localize(Application.Current.Language)

		Fonts.SetFont(Me, True)
		SetIcons()

		_xGrid = New XGrid(GridAccessories, Grids.GridMode.SingleChildren, Application.Current.Language, _Controls.Translations, Name,
												{"UNBOUND_Image", "Table", "RotationOnAxis", "InvertDirection", "Model", "DetailSizing"}, 1)
		_xGrid.SetInitiateGridMethod(AddressOf InitializeDBGrids)
		_xGrid.AllowRowReorder = True
		GridAccessories.Text = "List of port Accessories "
		Grids.SetDBGridColorsAndStyles(GridAccessories.DisplayLayout)

		VdInit.SetGlobalProperties(vd)
	End Sub


	''' <summary>
	''' Toolbar buttons are added only while the toolstrip is empty, so a repeated call does not
	''' duplicate them. This method needs FillComboBoxes to select an item, because that selection
	''' is what sets ActiveLink, which the lookup below depends on.
	''' </summary>
	Private Sub PostInit()
		If vdToolstrip.Items.Count = 0 Then
			ToolsHandler.AddViewButtons(vdToolstrip, Document, AddressOf ToolstripClick)
			Document.RenderMode = vdRender.Mode.Render
			_RenderMode = ViewTypes3D.RealisticShaded
		End If
		FillComboBoxes()
		' The sizing port is the pipe route model's Port1. It stays Nothing when the active link
		' has no pipe.
		Dim pc As ModelConnection = Nothing
		If ActiveLink IsNot Nothing AndAlso ActiveLink.Pipe IsNot Nothing Then
			pc = ActiveLink.Pipe.PipeRoute.Model.Port1
		End If
		_accessoriesPerPipeLink(ActiveLink).SizeAccessories(pc, True)
		_accessoriesPerPipeLink(ActiveLink).CheckForErrors()
		' These settings raise change handlers, but UpdateDrawing ignores them until _initialized
		' is set just below.
		CheckDrawBothLists.Checked = True
		CheckAssembledView.Checked = True
		' The default spacing is 0.04 in base length units, converted for display. PartsClearance
		' converts it back.
		NumericSpacing.Value = ConvertFromBaseUnit(0.04, Units.eUnitType.Length)

		_initialized = True
		UpdateDrawing()
		' With no caller matrix, the camera looks from (1.5, -1.5, 1.5) toward (-0.5, 0, 0.4).
		If _viewMatrix Is Nothing Then
			Document.CommandAction.LookAt(New gPoint(1.5, -1.5, 1.5), New gPoint(-0.5, 0.0, 0.4))
		Else
			Document.World2ViewMatrix = _viewMatrix
		End If

		' First fits all the entities into view, then applies a 1.2 zoom scale.
		Document.ZoomExtents()
		Document.ZoomScale(1.2)

		' Saved control settings are loaded after the defaults above, so any stored values replace
		' them.
		ControlsSettings.LoadSettings(Me)
		LabelNoAccessories.BackColor = Color.White
		PictureNoAccessories.BackColor = Color.White
	End Sub

	''' <summary>
	''' Under unit tests this returns the off-screen document; otherwise it returns the vd control's
	''' active document.
	''' </summary>
	Public ReadOnly Property Document As vdDocument
		Get
			If UnitTestsUtil.InUnitTests Then
				Return dc.Document
			Else
				Return vd.ActiveDocument
			End If
		End Get
	End Property

	''' <summary>
	''' Links whose Accessories is Nothing are skipped completely. They get no working copy, no
	''' combo entry and no drawing.
	''' </summary>
	Private Sub SetSelectedElement(element As Elements.IPipeConnectableElement, Optional SelectedLink As PipeLink = Nothing, Optional viewMatrix As Matrix = Nothing)
		_viewMatrix = viewMatrix
		_defaultLink = SelectedLink
		_CalledForPipe = False
		Dim ae As Element = element
		' Geometry is updated before the links are read, so that port positions are current.
		ae.UpdateGeometry(Nothing)

		Dim strPipe As String = ""

		For Each pipeLink As PipeLink In element.PipeLinks
			If pipeLink.Accessories Is Nothing Then
			Else
				_accessoriesPerPipeLink.Add(pipeLink, New PipeAccessoryCollection(pipeLink.Accessories))
				_pipeLinks.Add(pipeLink)
				' This is overwritten on each link that has a pipe, so the title shows the pipe
				' model of the last such link.
				If pipeLink.Pipe IsNot Nothing Then strPipe = $", {_Controls.GetString("PipeModel")}: {pipeLink.Pipe.PipeRoute.Model.Name}"
			End If
		Next
		' The AddedItem handler is attached to every working copy, so reducer orientation is
		' checked on each add.
		For Each pipeLink As KeyValuePair(Of PipeLink, PipeAccessoryCollection) In _accessoriesPerPipeLink
			AddHandler pipeLink.Value.AddedItem, AddressOf AccessoryAddedHandler
		Next
		Text = $"{_Controls.GetString("Title")} : {ae.Name} {strPipe}"
	End Sub
	''' <summary>
	''' Collects the link at each end of the pipe, found on the From and To connectables by
	''' GetLinkByPipe. That gives up to two working copies.
	''' </summary>
	Private Sub SetSelectedPipe(pipe As ConnectionPipe, Optional SelectedLink As PipeLink = Nothing, Optional viewMatrix As Matrix = Nothing)
		_viewMatrix = viewMatrix
		_defaultLink = SelectedLink
		_CalledForPipe = True
		Text = $"{_Controls.GetString("Title")} : {pipe.Name}"
		pipe.UpdateGeometry(Nothing)

		Dim pl1 As PipeLink = pipe.FromIPipeConnectable.PipeLinks.GetLinkByPipe(pipe)
		If pl1 IsNot Nothing AndAlso pl1.Accessories IsNot Nothing Then
			_accessoriesPerPipeLink.Add(pl1, New PipeAccessoryCollection(pl1.Accessories))
			_pipeLinks.Add(pl1)
		End If
		Dim pl2 As PipeLink = pipe.ToIPipeConnectable.PipeLinks.GetLinkByPipe(pipe)
		If pl2 IsNot Nothing AndAlso pl2.Accessories IsNot Nothing Then
			_accessoriesPerPipeLink.Add(pl2, New PipeAccessoryCollection(pl2.Accessories))
			_pipeLinks.Add(pl2)
		End If

		For Each port As KeyValuePair(Of PipeLink, PipeAccessoryCollection) In _accessoriesPerPipeLink
			AddHandler port.Value.AddedItem, AddressOf AccessoryAddedHandler
		Next

	End Sub

	''' <summary>
	''' Compares the active list with each library list as a concatenation of table GUIDs in order.
	''' For example, tables A then B match a library list of A then B, but not B then A. Models,
	''' rotation, inversion and sizing are ignored in the comparison.
	''' </summary>
	Private Function IsThisCollectionInUserLibrary() As Boolean
		Dim userAsslist As String

		userAsslist = String.Empty
		ActiveAssemblyList.ToList.ForEach(Sub(pa) userAsslist += pa.Table.guid.ToString())
		For Each list In UserLib.AssemblyLists
			Dim libAsslist As String

			libAsslist = String.Empty
			list.Details.ToList.ForEach(Sub(d) libAsslist += d.TableGuid.ToString())
			If userAsslist = libAsslist Then
				Return True
			End If
		Next
		Return False
	End Function

	''' <summary>
	''' Sets the orientation of a two-way straight reducer as it is added. The first item in the
	''' list, and adds made while the active link has no pipe, are left alone. Note that the active
	''' link's pipe is used whichever collection raised the event.
	''' </summary>
	Private Sub AccessoryAddedHandler(sender As IList(Of PipeAccessory), item As PipeAccessory)
		Dim newCollection = CType(sender, PipeAccessoryCollection)
		If newCollection.FirstItem Is item Then
			'skip
		ElseIf ActiveLink Is Nothing OrElse ActiveLink.Pipe Is Nothing Then
			'skip
		ElseIf item.Table.Function = PipeAccessoryTable.PrimaryFunction.PipeFittings AndAlso item.Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER Then
			' For example, take an Inlet port (ascending True) and a reducer that is not inverted.
			' The Xor is True, so TestDN is the inlet DN, say DN20. If the pipe's Port1 DN is
			' DN25, then 25 > 20 and InvertDirection becomes True. The comparison uses the DN
			' enum's ordering.
			Dim ascending = newCollection.ElementPort.FlowDirection = ModelConnection.Directions.Inlet
			Dim TestDN = item.OutletPort.DN_Enum
			If ascending Xor item.InvertDirection Then TestDN = item.InletPort.DN_Enum

			item.InvertDirection = ActiveLink.Pipe.PipeRoute.Model.Port1.DN_Enum > TestDN
		End If
	End Sub

	Private Sub CheckForErrors()
		For Each port As KeyValuePair(Of PipeLink, PipeAccessoryCollection) In _accessoriesPerPipeLink
			port.Value.CheckForErrors()
		Next
	End Sub

	''' <summary>
	''' Returns the live dictionary of working copies, keyed by the original PipeLink.
	''' </summary>
	Public ReadOnly Property GetNewAccessories As Dictionary(Of PipeLink, PipeAccessoryCollection)
		Get
			Return _accessoriesPerPipeLink
		End Get
	End Property

	''' <summary>
	''' Each combo label is the port name and its model connection. Any label containing "virtual",
	''' in any case, is left out. The default entry is the port within 0.001 of _defaultLink's port
	''' point, or else the first entry. Setting SelectedItem raises SelectedIndexChanged, which sets
	''' the active link.
	''' </summary>
	Private Sub FillComboBoxes()
		ComboAccessoriesList.Items.Clear()
		Dim defaultListItem As Object = Nothing

		For Each pipeLink As PipeLink In _pipeLinks
			Dim s As String = $"{pipeLink.Accessories.ElementPort.Name} , {pipeLink.Accessories.ElementPort.ModelConnection}"
			If s.ToLowerInvariant.Contains("virtual") Then
				'Use only real ports 
			Else
				ComboAccessoriesList.Items.Add(New XComboItem(s, pipeLink))
				If _defaultLink IsNot Nothing AndAlso pipeLink.PortOnElement.Point.Equals3D(_defaultLink.PortOnElement.Point, 0.001) Then
					defaultListItem = ComboAccessoriesList.Items(ComboAccessoriesList.Items.Count - 1)
				End If
			End If
		Next
		If defaultListItem Is Nothing AndAlso ComboAccessoriesList.Items.Count > 0 Then
			defaultListItem = ComboAccessoriesList.Items.Item(0)
		End If
		ComboAccessoriesList.SelectedItem = defaultListItem
	End Sub

	''' <summary>
	''' OK and Cancel differ only in DialogResult. Both save control settings, and neither touches
	''' the working copies.
	''' </summary>
	Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
		DialogResult = Windows.Forms.DialogResult.OK
		ControlsSettings.SaveSettings(Me)
		Close()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
		DialogResult = Windows.Forms.DialogResult.Cancel
		ControlsSettings.SaveSettings(Me)
		Close()
	End Sub

	''' <summary>
	''' Returns an empty string while _Controls has not been created yet.
	''' </summary>
	Private ReadOnly Property _Strings(p1 As String, ParamArray param As String()) As String
		Get
			If _Controls IsNot Nothing Then
				Return _Controls.GetMergedString(p1, param)
			Else
				Return String.Empty
			End If
		End Get
	End Property

	Private Sub SetIcons()
		Icon = Imaging.Utils.GetIcon("Products\ballvalve16.png")
		PictureNoAccessories.Image = GetImage("common\about_32.png")
		cmnuAddToPipe.Image = GetImage("Common\ArrowNext_16x16.png")
		cmnuAddFromLibrary.Image = GetImage("Common\LibraryBrowse16.png")
		cmnuDelete.Image = GetImage("Common\Delete.png")
		cmnuReplace.Image = GetImage("Common\pencil_16.png")
		cmnuMoveDown.Image = GetImage("Common\ArrowBlueDown16.png")
		cmnuMoveUp.Image = GetImage("Common\ArrowBlueUp16.png")
		cmnuCut.Image = GetImage("Common\cut_16.png")
		cmnuCopy.Image = GetImage("Common\copy_16.png")
		cmnuPaste.Image = GetImage("Common\paste.png")
		cmnuAddFromLibrary.Text = _Strings("cmnuAddFromLibrary")
		cmnuAddToPipe.Text = _Strings("cmnuAddToPipe")
		cmnuDelete.Text = _Strings("cmnuDelete")
		cmnuReplace.Text = _Strings("cmnuReplace")
		cmnuMoveDown.Text = _Strings("cmnuMoveDown")
		cmnuMoveUp.Text = _Strings("cmnuMoveUp")
		cmnuCut.Text = _Strings("cmnuCut")
		cmnuCopy.Text = _Strings("cmnuCopy")
		cmnuPaste.Text = _Strings("cmnuPaste")


		ButtonToggleLib.Image = GetImage("Common\Library16.png")
		ButtonUp.Image = GetImage("Common\ArrowBlueUp16.png")
		ButtonDown.Image = GetImage("Common\ArrowBlueDown16.png")
		ButtonDelete.Image = GetImage("Common\Delete.png")
		ButtonReplace.Image = GetImage("Common\pencil_16.png")
		ButtonAddDialog.Image = GetImage("Common\Add.png")
		ButtonSave.Image = GetImage("Common\Import_lib_32x32.png")
		ButtonImport.Image = GetImage("Common\tools_32x32.png")
		ButtonToggleLib.Text = ""
		ButtonUp.Text = ""
		ButtonDown.Text = ""
		ButtonDelete.Text = ""
		ButtonReplace.Text = ""
		ButtonAddDialog.Text = ""
		ButtonSave.Text = ""
		ButtonImport.Text = ""
	End Sub

	''' <summary>
	''' Zero in assembled view, so parts touch. Otherwise it is the spacing converted to base length
	''' units, for example 0.04 with the default value.
	''' </summary>
	Private ReadOnly Property PartsClearance As Double
		Get
			If CheckAssembledView.Checked Then Return 0
			Return ConvertToBaseUnit(NumericSpacing.Value, Units.eUnitType.Length)
		End Get
	End Property

	''' <summary>
	''' Rebuilds the whole preview from scratch. For each link drawn, it adds the accessory figures,
	''' then a short pipe stub, then a flow arrow if the port is not plugged, then the element
	''' sketch once per element. It is skipped before PostInit and while the mouse-up handler
	''' switches rows.
	''' </summary>
	Private Sub UpdateDrawing()
		If Not _initialized Then Exit Sub
		If _lPreventRedraw Then Exit Sub
		Dim lDrawBothAssembliesOfTheLink As Boolean = CheckDrawBothLists.Checked
		' The Drawings.Document wrapper is created once and reused on later draws.
		If _Doc Is Nothing Then
			If UnitTestsUtil.InUnitTests Then
				_Doc = New Drawings.Document(dc.Document)
			Else
				_Doc = New Drawings.Document(vd)
			End If
		End If

		' The old entities are cleared here, and _FigureMap is cleared below, so that picking
		' never finds figures from an earlier draw.
		_Doc.ClearEntities(False)
		vd.BringToFront()
		Document.EnableAutoGripOn = False

		Document.ActiveLayOut.BkColorEx = Color.White
		Document.ShowUCSAxis = False

		If _arrowCursor Is Nothing Then
			Using bmp As Bitmap = GetIcon("cursors\black_arrow.png", -1).ToBitmap
				_arrowCursor = New Cursor(bmp.GetHicon())
			End Using
		End If
		vd.SetCustomMousePointer(_arrowCursor)

		Dim DrawnPipesFromBothDirections As New List(Of ConnectionPipe)
		Dim DrawnElements As New List(Of Element)
		_FigureMap.Clear()

		For Each pipeLink In _pipeLinks
			' With "draw both lists" unchecked, only the active link is drawn.
			If Not lDrawBothAssembliesOfTheLink AndAlso pipeLink IsNot ActiveLink Then Continue For
			Dim pipeAssemblies As PipeAccessoryCollection = _accessoriesPerPipeLink(pipeLink)
			pipeAssemblies.UpdateGeometry(pipeLink.Accessories.ElementPort, False, 0)

			Dim map As New Dictionary(Of vdFigure, PipeAccessory)
			' Get3DFigures fills map with figure-to-accessory pairs. Each figure is then stored
			' against the link's original collection so the mouse-up handler can find its combo
			' entry.
			For Each obj3D In pipeAssemblies.Get3DFigures(Document, PartsClearance, CheckAssembledView.Checked, _Project.Building.ViewSettings.CylinderResolution, ViewTypes3D.RealisticShaded, False, Nothing, SelectedPipingAccessory, map)
				Document.Model.Entities.Add(obj3D)
				_FigureMap.Add(obj3D, New Tuple(Of PipeAccessoryCollection, PipeAccessory)(pipeLink.Accessories, map(obj3D)))
			Next

			' The stub length h is 0 with no pipe, so no stub is drawn, and 0.1 with a pipe. When
			' the form is opened for a pipe, it is capped by what remains of the pipe. For
			' example, a pipe of length 1.0 with lists of 0.3 (2 items) and 0.4 (3 items) and a
			' clearance of 0.04 leaves 1.0 - 0.42 - 0.56 = 0.02, so h = 0.02.
			Dim h As Double = 0.0
			If pipeLink.Pipe IsNot Nothing Then
				h = 0.1
				If _CalledForPipe Then
					Dim newHeigth As Double = pipeLink.Pipe.Length
					For Each accessorie In _accessoriesPerPipeLink.Values
						newHeigth -= accessorie.Length + (accessorie.Count + 1) * PartsClearance
					Next
					h = Math.Min(newHeigth, h)
				End If
			End If

			If h > 0 Then
				Dim d As Double = pipeLink.Pipe.d1U
				' The fillet radius is stored in small length units and is converted to the
				' building's length unit.
				Dim filletRadius As Double = Units.UnitConverter.Convert(pipeLink.Pipe.FilletRadius, Units.eUnitType.LengthSmall, _Project.Building.LengthUnit)
				Dim StrokeWidth As Double = Units.UnitConverter.Convert(0.005, Units.eUnitType.LengthSmall, pipeLink.Pipe.Project.Building.LengthUnit)
				Dim newColor As Color = pipeLink.Pipe.Color
				Dim pipeFigures As New List(Of vdFigure)
				' If the stub geometry cannot be resolved, the stub is left out, and the link's
				' accessories and arrow are still drawn.
				Try
					Dim pl = pipeAssemblies.GetPreviewPipeCore(PartsClearance, h)
					pipeFigures.AddRange(Sketches.PipeSketcher.GetPipe3DFigures(_Doc.vdDoc, pl, d, filletRadius, newColor, _Project.Building.ViewSettings.CylinderResolution, StrokeWidth))
				Catch ex As Exception
					'do not draw this pipe(cannot resolve geometry)
				End Try
				For Each vdf In pipeFigures
					Document.Model.Entities.Add(vdf)
					_FigureMap.Add(vdf, New Tuple(Of PipeAccessoryCollection, PipeAccessory)(pipeLink.Accessories, Nothing))
				Next
			End If

			' The active link's arrow is pure green; other arrows use the port's vector color.
			' Arrow and stub figures are mapped with no accessory, so clicking them only selects
			' the link.
			If pipeAssemblies.IsPlugged = False Then
				Dim col As Color
				col = pipeAssemblies.ElementPort.VectorColor
				If pipeLink Is ActiveLink Then col = Color.FromArgb(0, 255, 0)

				For Each gr In pipeAssemblies.GetFinalArrow3DFigures(_Doc.vdDoc, _Project.Building.LengthUnit, h, PartsClearance, h, _Project.Building.ViewSettings.CylinderResolution, col)
					Document.Model.Entities.Add(gr)
					_FigureMap.Add(gr, New Tuple(Of PipeAccessoryCollection, PipeAccessory)(pipeLink.Accessories, Nothing))
				Next
			End If

			' An element with several links is sketched once. Where it supports accessories, its
			' sketch leaves them out, so only the edited lists appear in the preview.
			If Not DrawnElements.Contains(pipeLink.Element) Then
				Dim pip As IPipeConnectableWithAccessories
				pip = pipeLink.IPipeConnectableWithAccessories
				If pip IsNot Nothing Then
					For Each ent In pip.GetSketch3DWithoutPipeAccessories(_Doc.vdDoc, False, False, False).Figures
						Document.Model.Entities.Add(ent)
					Next
				Else
					For Each gr In pipeLink.Element.GetSketch3D(_Doc.vdDoc, False).Figures
						Document.Model.Entities.Add(gr)
					Next
				End If
				DrawnElements.Add(pipeLink.Element)
			End If
		Next
		Document.Redraw(True)
	End Sub

	Private ReadOnly Property SelectedPipingAccessory As PipeAccessory
		Get
			If GridAccessories.ActiveRow Is Nothing Then Return Nothing
			Return CType(GridAccessories.ActiveRow.ListObject, PipeAccessory)
		End Get
	End Property

	''' <summary>
	''' Combines the selected rows with the active row, then sorts them by their position in the
	''' active list, so cut and copy keep the list order.
	''' </summary>
	Private ReadOnly Property SelectedPipingAccessories As List(Of PipeAccessory)
		Get
			Dim res As New List(Of PipeAccessory)
			For Each ugr As UltraGridRow In GridAccessories.Selected.Rows
				res.Add(CType(ugr.ListObject, PipeAccessory))
			Next
			If Not res.Contains(SelectedPipingAccessory) Then res.Add(SelectedPipingAccessory)
			res.Sort(New AccessoriesComparer(ActiveAssemblyList))
			Return res
		End Get
	End Property

	''' <summary>
	''' Move up is disabled on the first item and move down on the last. Paste items depend on the
	''' clipboard. The empty-list label and picture appear only when the active list has no items.
	''' </summary>
	Private Sub EnableDisableControls()
		Dim selected As Boolean = GridAccessories.ActiveRow IsNot Nothing
		Dim selectedIsFirst As Boolean = selected AndAlso ActiveAssemblyList.FirstItem Is SelectedPipingAccessory
		Dim selectedIsLast As Boolean = selected AndAlso ActiveAssemblyList.LastItem Is SelectedPipingAccessory

		NumericSpacing.Visible = Not CheckAssembledView.Checked
		LabelSpacing.Visible = Not CheckAssembledView.Checked
		cmnuMoveUp.Enabled = selected AndAlso Not selectedIsFirst
		ButtonUp.Enabled = selected AndAlso Not selectedIsFirst
		cmnuMoveDown.Enabled = selected AndAlso Not selectedIsLast
		ButtonDown.Enabled = selected AndAlso Not selectedIsLast
		cmnuDelete.Enabled = selected
		ButtonDelete.Enabled = selected
		ButtonReplace.Enabled = selected
		cmnuCut.Enabled = SelectedPipingAccessory IsNot Nothing
		cmnuCopy.Enabled = SelectedPipingAccessory IsNot Nothing
		cmnuPaste.Enabled = ClipboardCanPaste
		cmnuPasteToAllPorts.Enabled = ClipboardCanPaste
		ButtonAddDialog.Enabled = True
		LabelNoAccessories.Visible = ActiveAssemblyList IsNot Nothing AndAlso ActiveAssemblyList.Count = 0
		PictureNoAccessories.Visible = ActiveAssemblyList IsNot Nothing AndAlso ActiveAssemblyList.Count = 0
	End Sub

	''' <summary>
	''' A single serializer instance is shared by all forms of this type.
	''' </summary>
	Private Shared _xmlClipSerializer As New Serialization.WindowsForms.ClipboardSerializer(Nothing)

	''' <summary>
	''' The format name checked here is the type name "PipeAccessory", which is the same literal
	''' that cut, copy and paste use.
	''' </summary>
	Private ReadOnly Property ClipboardCanPaste As Boolean
		Get
			Return VelmeMex.WindowsForms.Util.ClipboardContainsData(GetType(PipeAccessory).Name)
		End Get
	End Property

	''' <summary>
	''' Handles both cut and copy; the sender decides whether the copied items are also removed from
	''' the active list.
	''' </summary>
	Private Sub Tool_Cut(sender As Object, e As EventArgs) Handles cmnuCut.Click, cmnuCopy.Click
		Dim doCut As Boolean = (sender Is cmnuCut)
		_lastAccFlow = ActiveAssemblyList.ElementPort.FlowDirection

		If SelectedPipingAccessories.Count = 0 Then Return
		_xmlClipSerializer.SendToClipboard("PipeAccessory", SelectedPipingAccessories)
		If doCut Then
			ActiveAssemblyList.RemoveRange(SelectedPipingAccessories)
		End If
	End Sub

	''' <summary>
	''' Appends the clipboard items to the active list. Entries that could not resolve their Table
	''' or Model are skipped, or cause an exception when a debugger is attached. Each Add raises
	''' AddedItem, which sets reducer orientation.
	''' </summary>
	Private Sub Tool_Paste(sender As Object, e As EventArgs) Handles cmnuPaste.Click
		If Not ClipboardCanPaste Then Exit Sub
		Dim objList = _xmlClipSerializer.GetListFromClipboard(Of PipeAccessory)("PipeAccessory")

		If objList IsNot Nothing Then
			For Each pipeAccessory In objList
				If pipeAccessory.Table Is Nothing OrElse pipeAccessory.Model Is Nothing Then
					If Debugger.IsAttached Then Throw New Exception("Pipe Accessory data strored by differenct xmlSerialalizer. Unable to resolve library references")
					Continue For
				End If
				pipeAccessory.Project = _Project
				ActiveAssemblyList.Add(pipeAccessory)
			Next
		End If
		EnableDisableControls()
		UpdateDrawing()
	End Sub

	''' <summary>
	''' Replaces the lists of every flat or main manifold secondary port except the active one. Each
	''' target list is cleared first. The clipboard is deserialized again for each target, so no two
	''' lists share accessory instances.
	''' </summary>
	Private Sub Tool_PasteToAllPorts(sender As Object, e As EventArgs) Handles cmnuPasteToAllPorts.Click
		If Not ClipboardCanPaste Then Exit Sub

		Dim objList = (From pipeLink In _accessoriesPerPipeLink.Keys
									 Where pipeLink.PortOnElement.ConnectionType = ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts Or
													 pipeLink.PortOnElement.ConnectionType = ConnectionPort.ConnectionTypes.MainManifold_SecondaryPorts
									 Select _accessoriesPerPipeLink(pipeLink)).
								 Where(Function(o) Not o.Equals(ActiveAssemblyList)).ToList

		objList.ForEach(Sub(o)
												o.Clear()
												Dim objlist2 = _xmlClipSerializer.GetListFromClipboard(Of PipeAccessory)("PipeAccessory")
												Dim pasteList = (From a In objlist2 Where a.Table IsNot Nothing AndAlso a.Model IsNot Nothing).ToList
												If pasteList Is Nothing OrElse pasteList.Count = 0 Then
													If Debugger.IsAttached Then Throw New Exception("Pipe Accessory data strored by differenct xmlSerialalizer. Unable to resolve library references")
												Else
													pasteList.ToList.ForEach(Sub(a)
																									 a.Project = _Project
																								 End Sub)
													o.AddRange(pasteList)
												End If
											End Sub)

		EnableDisableControls()
		UpdateDrawing()
	End Sub


#Region "Grids"
	''' <summary>
	''' Value lists are created only if they do not exist yet, so repeated calls do not duplicate
	''' them. Column styling is applied only once a data source is bound.
	''' </summary>
	Private Sub InitializeDBGrids(layout As UltraGridLayout)
		With layout
			.Grid.Text = "... Assembly list ...."
			.CaptionVisible = DefaultableBoolean.True
			.EmptyRowSettings.ShowEmptyRows = False
			.Override.HeaderClickAction = HeaderClickAction.Select
			.Override.SelectTypeCol = SelectType.None
			.Override.RowSelectors = DefaultableBoolean.[True]
			.Override.SelectTypeRow = SelectType.[Default]
			.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.VisibleIndex
			.Override.CellClickAction = CellClickAction.EditAndSelectText
			.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical

			' Sorting is cleared so that row order matches list order, which the move and delete
			' buttons rely on.
			.Bands(0).SortedColumns.Clear()
			.Grid.Rows.Refresh(RefreshRow.FireInitializeRow)

			Dim ValList As ValueList
			If Not .ValueLists.Exists("ProjectAccessories") Then
				ValList = .ValueLists.Add("ProjectAccessories")
				For Each pat In _Project.PipeAccessories
					ValList.ValueListItems.Add(pat, pat.Name)
				Next
			End If

			' These offer RotationOnAxis choices in 45 degree steps.
			If Not .ValueLists.Exists("Degrees") Then
				ValList = .ValueLists.Add("Degrees")
				ValList.ValueListItems.Add(0, "0°")
				ValList.ValueListItems.Add(45, "45°")
				ValList.ValueListItems.Add(90, "90°")
				ValList.ValueListItems.Add(135, "135°")
				ValList.ValueListItems.Add(180, "180°")
				ValList.ValueListItems.Add(225, "225°")
				ValList.ValueListItems.Add(270, "270°")
				ValList.ValueListItems.Add(315, "315°")
			End If

			If Not .ValueLists.Exists("Invert") Then
				ValList = .ValueLists.Add("Invert")
				ValList.ValueListItems.Add(False, _Controls.GetString("NotInverted"))
				ValList.ValueListItems.Add(True, _Controls.GetString("Inverted"))
			End If

			If Not .ValueLists.Exists("DetailSizing") Then
				ValList = .ValueLists.Add("DetailSizing")
				ValList.ValueListItems.Add(Sizing.Auto, "Auto")
				ValList.ValueListItems.Add(Sizing.ByUser, "ByUser")
			End If

			' Left empty here; GridAccessories_BeforeCellListDropDown fills it per row.
			If Not layout.ValueLists.Exists("Models") Then
				ValList = .ValueLists.Add("Models")
			End If

			If _xGrid.Datasource IsNot Nothing Then
				With .Bands(0)
					' The unbound image column is added once. DBGrids_InitializeRow fills it for
					' each row.
					If Not .Columns.Exists("UNBOUND_Image") Then
						.Columns.Add("UNBOUND_Image").DataType = GetType(System.Drawing.Image)
					End If
					.Columns("UNBOUND_Image").MaxWidth = 100

					If .Columns.Exists("Table") Then
						With .Columns("Table")
							.CellAppearance.TextHAlign = HAlign.Left
							.CellMultiLine = DefaultableBoolean.True
							' The Table column cannot be edited; it changes only through Replace.
							.CellActivation = Activation.Disabled
						End With
					End If

					If .Columns.Exists("Model") Then
						With .Columns("Model")
							.CellAppearance.TextHAlign = HAlign.Left
							.Style = ColumnStyle.DropDownList
							.ButtonDisplayStyle = ButtonDisplayStyle.Always
							.ValueList = layout.ValueLists("Models")
						End With
					End If

					If .Columns.Exists("DetailSizing") Then
						With .Columns("DetailSizing")
							.CellAppearance.TextHAlign = HAlign.Left
							.Style = ColumnStyle.DropDownList
							.ButtonDisplayStyle = ButtonDisplayStyle.Always
							.ValueList = layout.ValueLists("DetailSizing")
						End With
					End If

					If .Columns.Exists("RotationOnAxis") Then
						With .Columns("RotationOnAxis")
							.CellAppearance.TextHAlign = HAlign.Left
							.Style = ColumnStyle.DropDownList
							.ButtonDisplayStyle = ButtonDisplayStyle.Always
							.ValueList = layout.ValueLists("Degrees")
						End With
					End If
					If .Columns.Exists("InvertDirection") Then
						With .Columns("InvertDirection")
							.CellAppearance.TextHAlign = HAlign.Left
							.Style = ColumnStyle.DropDownList
							.ButtonDisplayStyle = ButtonDisplayStyle.Always
							.ValueList = layout.ValueLists("Invert")
						End With
					End If
				End With
			End If
		End With


	End Sub

	''' <summary>
	''' Runs after any grid edit. It resizes the active list against the pipe's Port1, then redraws
	''' and refreshes the buttons.
	''' </summary>
	Private Sub _xGrid_ChangedData(sender As XControl, cmd As VelmeMex.Undo.Command) Handles _xGrid.ChangedData
		Dim pc As ModelConnection = Nothing
		If ActiveLink IsNot Nothing AndAlso ActiveLink.Pipe IsNot Nothing Then
			pc = ActiveLink.Pipe.PipeRoute.Model.Port1
		End If
		ActiveAssemblyList.SizeAccessories(pc, True)
		UpdateDrawing()
		EnableDisableControls()
	End Sub

	''' <summary>
	''' Leaves edit mode as soon as a list closes, so the choice is applied at once. For the
	''' DetailSizing column, Auto locks the Model cell and shows it in blue; ByUser unlocks it and
	''' shows it in red.
	''' </summary>
	Private Sub GridAccessories_AfterCellListCloseUp(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridAccessories.AfterCellListCloseUp
		e.Cell.EditorResolved.ExitEditMode(True, True)
		If e.Cell.Column.Key = "DetailSizing" Then
			Dim pat = CType(e.Cell.Row.ListObject, PipeAccessory)
			If pat.DetailSizing = Sizing.Auto Then
				e.Cell.Row.Cells("Model").Activation = Activation.Disabled
				e.Cell.Row.Cells("Model").Appearance.ForeColor = Color.Blue
			Else
				e.Cell.Row.Cells("Model").Activation = Activation.AllowEdit
				e.Cell.Row.Cells("Model").Appearance.ForeColor = Color.Red
			End If
		End If
	End Sub

	Private Sub GridAccessories_AfterRowActivate() Handles GridAccessories.AfterRowActivate
		UpdateDrawing()
		EnableDisableControls()
	End Sub


	''' <summary>
	''' The shared "Models" value list is refilled with the row's own table models each time it
	''' drops down. For Auto rows the drop-down is cancelled.
	''' </summary>
	Private Sub GridAccessories_BeforeCellListDropDown(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles GridAccessories.BeforeCellListDropDown
		If (e.Cell.Column.Key = "Model") Then
			Dim pat = CType(e.Cell.Row.ListObject, PipeAccessory)
			If pat.DetailSizing = Sizing.Auto Then
				e.Cancel = True
			Else
				Dim pa = CType(e.Cell.Row.ListObject, PipeAccessory)
				With CType(sender, UltraGrid)
					Dim vl = .DisplayLayout.ValueLists("Models")
					vl.ValueListItems.Clear()
					For Each model In pa.Table.Models
						vl.ValueListItems.Add(CType(model, PipeAccessoryModel))
					Next
				End With
			End If
		End If

	End Sub

	''' <summary>
	''' The row image is loaded from the Accessories folder only when the table names an image. The
	''' Model cell colors match the AfterCellListCloseUp handler.
	''' </summary>
	Private Sub DBGrids_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridAccessories.InitializeRow

		Dim pat = CType(e.Row.ListObject, PipeAccessory)
		If pat.Table.Image <> "" Then
			e.Row.Cells("UNBOUND_Image").Value = GetImage($"Accessories\{pat.Table.Image}")
		End If
		If pat.DetailSizing = Sizing.Auto Then
			e.Row.Cells("Model").Appearance.ForeColor = System.Drawing.Color.Blue
		Else
			e.Row.Cells("Model").Appearance.ForeColor = System.Drawing.Color.Red
		End If
	End Sub

	''' <summary>
	''' A right-click activates the cell or row under the mouse first, so the context menu acts on
	''' it. The type tests require exact types.
	''' </summary>
	Private Sub Grids_OnMouseDown(sender As Object, e As MouseEventArgs) Handles GridAccessories.MouseDown
		If e.Button = Windows.Forms.MouseButtons.Right Then
			Dim ugrid As UltraGrid = CType(sender, UltraGrid)
			Dim uElmnt As UIElement = ugrid.DisplayLayout.UIElement.ElementFromPoint(e.Location)
			If uElmnt Is Nothing Then Exit Sub
			Dim sItem As Infragistics.Shared.ISelectableItem = uElmnt.SelectableItem
			If sItem IsNot Nothing AndAlso sItem.GetType() Is GetType(UltraGridCell) Then
				ugrid.ActiveCell = sItem
			ElseIf sItem IsNot Nothing AndAlso sItem.GetType() Is GetType(UltraGridRow) Then
				ugrid.ActiveRow = sItem
			End If
			EnableDisableControls()
		End If
	End Sub
#End Region

	''' <summary>
	''' Does nothing for an empty list, and warns when the same table sequence is already in the
	''' library. Otherwise it asks for confirmation, showing the table names, and builds a new
	''' library list. The list itself and all its details are added inside one undoable Command,
	''' which is executed before DataChanged is raised and the library is saved.
	''' </summary>
	Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
		Dim s As String = SimpleLocalization.L("Library of Pipe Accessories Assembly Lists", "Βιβλιοθήκη Λιστών Συναρμολόγησης Εξαρτημάτων Σωλήνα")
		Dim s1 As String = SimpleLocalization.L("Save below list to library", "Να αποθηκευτεί η παρακάτω λίστα στη Βιβλιοθήκη")
		If ActiveAssemblyList.Count = 0 Then Exit Sub
		If IsThisCollectionInUserLibrary() Then
			s1 = SimpleLocalization.L("Already exists in Library this assembly list ", "Υπάρχει ήδη στη Βιβλιοθήκη αυτή η λίστα συναρμολόγησης")
			MsgBox(s1, vbOKOnly + vbExclamation, s)
		Else
			s1 = $"{s1}{vbNewLine}"
			For Each pa In ActiveAssemblyList
				s1 = $"{s1}{vbNewLine}- {pa.Table.Name}"
			Next
			If MsgBox(s1, vbQuestion + vbYesNo, s) = vbNo Then Exit Sub

			Dim elementType = ActiveLink.Element.GetType.Name
			Dim flowDirection As ModelConnection.Directions = ActiveLink.PortOnElement.FlowDirection
			' The element code is made of the element type name, the port's flow direction and its
			' model connection.
			Dim elCode = $"{elementType}, {flowDirection}, {ActiveLink.PortOnElement.ModelConnection}"
			' For example, with 3 lists already in the library, the new name is "Assembly list No
			' 4".
			Dim listName = $"Assembly list No {UserLib.AssemblyLists.Count + 1}"
			Dim newList As New PipeAccessoryAssemblyList(listName, elCode)

			Dim cmd = New Command(UndoableChange.AddToList(newList, UserLib.AssemblyLists, Nothing, "", -1), "Added Assembly list", Nothing, Nothing)

			For Each pa In ActiveAssemblyList
				Dim paD As New PipeAccessoryAssemblyListDetail(newList)
				paD.TableGuid = pa.Table.guid.ToString
				paD.ModelGuid = pa.Model.guid.ToString
				paD.Description = pa.Table.Name
				paD.DetailSizing = pa.DetailSizing
				paD.InvertDirection = pa.InvertDirection
				paD.RotationOnAxis = pa.RotationOnAxis


				cmd.Changes.Add(UndoableChange.AddToList(paD, newList.Details, Nothing, "", -1))
			Next
			cmd.Execute(False)
			RaiseEvent DataChanged(cmd, Me)
			If UserLib IsNot Nothing Then UserLib.Save()
			s1 = $"{SimpleLocalization.L("The list saved by", "Αποθηκευτηκε με")}"
			s1 = $"{s1}{vbNewLine}-{SimpleLocalization.L("Code", "Κωδικό")} : {listName}"
			s1 = $"{s1}{vbNewLine}-{SimpleLocalization.L("Name", "Όνομα")} : {elCode}"
			MsgBox(s1, vbOKOnly + vbInformation, s)
		End If
	End Sub
	''' <summary>
	''' Replaces the active list with the chosen library list, asking first if the current list is
	''' not empty. InvertDirection is copied before Add, but the AddedItem handler may still change
	''' it for reducers.
	''' </summary>
	Private Sub ButtonImport_Click(sender As Object, e As EventArgs) Handles ButtonImport.Click
		Dim dlg As New Products.UI.frmSelectAccessoryAssemblyList(_Project.Units)
		dlg.StartPosition = FormStartPosition.CenterParent
		If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
			If dlg.SelectedAssemblyList IsNot Nothing Then
				If ActiveAssemblyList.Count > 0 Then
					Dim msg As String = SimpleLocalization.L("Pipe accessories to current connection port shall be deleted", "Θα αντικατασταθεί η λίστα συναρμολόγησης στην τρέχουσα θύρα σύνδεσης"), caption As String = SimpleLocalization.L("Import from Library of Pipe Accessories Assembly Lists", "Εισαγωγή από Βιβλιοθήκη Λιστών Συναρμολόγησης Εξαρτημάτων Σωλήνα")
					If MsgBox(msg, vbQuestion + vbCritical + vbYesNo, caption) = vbNo Then
						dlg.Dispose()
						Exit Sub
					End If
				End If
				ActiveAssemblyList.Clear()
				For Each dlad As PipeAccessoryAssemblyListDetail In dlg.SelectedAssemblyList.Details
					Dim acc As New PipeAccessory(_Project, dlad.Table, False)
					acc.Model = dlad.Model
					acc.DetailSizing = dlad.DetailSizing
					acc.RotationOnAxis = dlad.RotationOnAxis
					acc.InvertDirection = dlad.InvertDirection
					ActiveAssemblyList.Add(acc)
				Next
				Dim pc As ModelConnection = Nothing
				If ActiveLink IsNot Nothing AndAlso ActiveLink.Pipe IsNot Nothing Then
					pc = ActiveLink.Pipe.PipeRoute.Model.Port1
				End If
				ActiveAssemblyList.SizeAccessories(pc, True)
				EnableDisableControls()
				UpdateDrawing()
			End If
		End If
		dlg.Dispose()
	End Sub

	''' <summary>
	''' Makes the chosen port's working copy active and binds it to the grid. An explicit redraw is
	''' made here only when that list is empty.
	''' </summary>
	Private Sub ComboAccessoriesList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboAccessoriesList.SelectedIndexChanged
		ActiveLink = CType(CType(ComboAccessoriesList.SelectedItem, XComboItem).Item, PipeLink)
		ActiveAssemblyList = _accessoriesPerPipeLink(ActiveLink)
		_xGrid.Datasource = ActiveAssemblyList
		GridAccessories.Text = SimpleLocalization.L("Assembly list of pipe accessories", "Λίστα συναρμολόγησης από εξαρτήματα σωλήνα")
		If ActiveAssemblyList.Count = 0 Then UpdateDrawing()
		EnableDisableControls()
	End Sub

	''' <summary>
	''' Cancels any running view action and toggles mouse capture off. Exceptions are ignored so
	''' that closing always goes ahead.
	''' </summary>
	Private Sub frmSelectPipeAccessories_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		Try
			Document.CommandAction.Cancel()
			Document.ActionControl.Capture = True
			Document.ActionControl.Capture = False
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' The wireframe, hide and render buttons, matched by lower-case name, set the render mode and
	''' redraw. Any other button is passed on with the document stored in its Tag.
	''' </summary>
	Private Sub ToolstripClick(sender As Object, e As EventArgs)
		If sender.GetType Is GetType(ToolStripButton) Then
			Dim buttonAction As ToolStripButton = CType(sender, ToolStripButton)
			Dim vdDoc As vdDocument = CType(buttonAction.Tag, vdDocument)
			Select Case buttonAction.Name.ToLowerInvariant
				Case "wireframe"
					Document.RenderMode = vdRender.Mode.Wire2d
					_RenderMode = ViewTypes3D.WireFrame
					UpdateDrawing()
				Case "hide"
					Document.RenderMode = vdRender.Mode.Hide
					_RenderMode = ViewTypes3D.Hidden
					UpdateDrawing()
				Case "render"
					Document.RenderMode = vdRender.Mode.Render
					_RenderMode = ViewTypes3D.RealisticShaded
					UpdateDrawing()
				Case Else
					ToolsHandler.VDrawToolAction(buttonAction.Name, vdDoc, Nothing)
			End Select


		End If
	End Sub

	''' <summary>
	''' Only the Table is replaced; SizeAccessories then sizes it again. The image cell is set by
	''' hand and ResetBindings refreshes the grid texts.
	''' </summary>
	Private Sub ButtonReplace_Click(sender As Object, e As EventArgs) Handles ButtonReplace.Click, cmnuReplace.Click
		If SelectedPipingAccessory Is Nothing Then Exit Sub
		Dim dlg As New Products.UI.frmSelectAccessory(_Project.Units, False, Nothing)
		dlg.StartPosition = FormStartPosition.CenterParent
		If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
			If dlg.SelectedAccessoryModel IsNot Nothing Then
				SelectedPipingAccessory.Table = dlg.SelectedAccessoryModel.PipeAccessoryTable
				Dim pc As ModelConnection = Nothing
				If ActiveLink IsNot Nothing AndAlso ActiveLink.Pipe IsNot Nothing Then
					pc = ActiveLink.Pipe.PipeRoute.Model.Port1
				End If
				ActiveAssemblyList.SizeAccessories(pc, True)
				If GridAccessories.ActiveRow IsNot Nothing Then GridAccessories.ActiveRow.Cells("UNBOUND_Image").Value = GetImage($"Accessories\{SelectedPipingAccessory.Table.Image}")
				ActiveAssemblyList.ResetBindings()
				EnableDisableControls()
				UpdateDrawing()
			End If
		End If
		dlg.Dispose()
	End Sub

	''' <summary>
	''' Moves the item one place up by removing it and reinserting it at pos - 1; for example, index
	''' 2 becomes index 1. The button is disabled on the first item, so pos - 1 is never negative.
	''' The row is then activated again so the selection follows the item.
	''' </summary>
	Private Sub ButtonUp_Click(sender As Object, e As EventArgs) Handles ButtonUp.Click, cmnuMoveUp.Click
		If SelectedPipingAccessory Is Nothing Then Exit Sub
		Dim selAss As PipeAccessory = SelectedPipingAccessory
		Dim pos = ActiveAssemblyList.IndexOf(selAss)
		_lastAccFlow = ActiveAssemblyList.ElementPort.FlowDirection
		ActiveAssemblyList.Remove(selAss)
		ActiveAssemblyList.Insert(pos - 1, selAss)
		Grids.ActivateGridRow(GridAccessories, selAss)
		Dim pc As ModelConnection = Nothing
		If ActiveLink IsNot Nothing AndAlso ActiveLink.Pipe IsNot Nothing Then
			pc = ActiveLink.Pipe.PipeRoute.Model.Port1
		End If
		ActiveAssemblyList.SizeAccessories(pc, True)
		EnableDisableControls()
		UpdateDrawing()
	End Sub

	''' <summary>
	''' Same as move up, but reinserts at pos + 1. The button is disabled on the last item.
	''' </summary>
	Private Sub ButtonDown_Click(sender As Object, e As EventArgs) Handles ButtonDown.Click, cmnuMoveDown.Click
		If SelectedPipingAccessory Is Nothing Then Exit Sub
		Dim selAss = SelectedPipingAccessory
		Dim pos = ActiveAssemblyList.IndexOf(selAss)
		_lastAccFlow = ActiveAssemblyList.ElementPort.FlowDirection
		ActiveAssemblyList.Remove(selAss)
		ActiveAssemblyList.Insert(pos + 1, selAss)
		Grids.ActivateGridRow(GridAccessories, selAss)
		Dim pc As ModelConnection = Nothing
		If ActiveLink IsNot Nothing AndAlso ActiveLink.Pipe IsNot Nothing Then
			pc = ActiveLink.Pipe.PipeRoute.Model.Port1
		End If
		ActiveAssemblyList.SizeAccessories(pc, True)
		EnableDisableControls()
		UpdateDrawing()
	End Sub

	''' <summary>
	''' Picks the row to activate once the item is gone: the next item, or the previous one when
	''' deleting the last. For example, with 4 items and index 3 deleted, pos 4 equals the count, so
	''' it becomes 2. With a single item nothing is activated.
	''' </summary>
	Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click, cmnuDelete.Click
		If SelectedPipingAccessory Is Nothing Then Exit Sub
		Dim selectedAss As PipeAccessory = Nothing
		If ActiveAssemblyList.Count > 1 Then
			Dim pos As Integer = ActiveAssemblyList.IndexOf(SelectedPipingAccessory) + 1
			If ActiveAssemblyList.Count = pos Then pos -= 2
			selectedAss = ActiveAssemblyList.Item(pos)
		End If

		ActiveAssemblyList.Remove(SelectedPipingAccessory)
		Grids.ActivateGridRow(GridAccessories, selectedAss)
		Dim pc As ModelConnection = Nothing
		If ActiveLink IsNot Nothing AndAlso ActiveLink.Pipe IsNot Nothing Then
			pc = ActiveLink.Pipe.PipeRoute.Model.Port1
		End If
		ActiveAssemblyList.SizeAccessories(pc, True)
		EnableDisableControls()
		UpdateDrawing()
	End Sub

	Private Sub ButtonToggleLib_Click(sender As Object, e As EventArgs) Handles ButtonToggleLib.Click
		SplitAccessoresAndLib.Panel1Collapsed = Not SplitAccessoresAndLib.Panel1Collapsed
	End Sub

	Private Sub CheckDrawEntirePipes_CheckedChanged(sender As Object, e As EventArgs) Handles CheckDrawEntirePipes.CheckedChanged
		EnableDisableControls()
		UpdateDrawing()
	End Sub

	Private Sub CheckDrawBothLists_CheckedChanged(sender As Object, e As EventArgs) Handles CheckDrawBothLists.CheckedChanged, CheckAssembledView.CheckedChanged
		EnableDisableControls()
		UpdateDrawing()
	End Sub

	Private Sub NumericSpacing_ValueChanged(sender As Object, e As EventArgs) Handles NumericSpacing.ValueChanged
		UpdateDrawing()
	End Sub
	''' <summary>
	''' Appends the chosen table as a new accessory at the bottom, resizes the list and activates
	''' its row.
	''' </summary>
	Private Sub ButtonAddDialog_Click(sender As Object, e As EventArgs) Handles ButtonAddDialog.Click
		Dim dlg As New Products.UI.frmSelectAccessory(_Project.Units, False, Nothing)
		dlg.StartPosition = FormStartPosition.CenterParent
		If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
			If dlg.SelectedAccessoryModel IsNot Nothing Then
				Dim acc As New PipeAccessory(_Project, dlg.SelectedAccessoryModel.PipeAccessoryTable, False)
				ActiveAssemblyList.Add(acc)
				Dim pc As ModelConnection = Nothing
				If ActiveLink IsNot Nothing AndAlso ActiveLink.Pipe IsNot Nothing Then
					pc = ActiveLink.Pipe.PipeRoute.Model.Port1
				End If
				ActiveAssemblyList.SizeAccessories(pc, True)
				Grids.ActivateGridRow(GridAccessories, acc)
			End If
		End If
		dlg.Dispose()
	End Sub

	''' <summary>
	''' Picks the figures under the mouse (GetEntitiesFromPoint is given 10) and uses the first one.
	''' TryGetValue sets linkAndAcc to Nothing when the figure is not in _FigureMap, which is how
	''' element sketches are ignored.
	''' </summary>
	Private Sub vdMouseUpHandler(sender As Object, e As MouseEventArgs) Handles vd.MouseUp
		Dim actionMngr = TryCast(_Doc.vdDoc.ActiveLayOut.ActiveAction, ActionManager)
		If actionMngr Is Nothing Then Exit Sub
		Dim pt = actionMngr.GdiMousePos
		Dim ent = _Doc.GetEntitiesFromPoint(pt, 10)
		If ent.Count = 0 Then Exit Sub

		Dim linkAndAcc As New Tuple(Of PipeAccessoryCollection, PipeAccessory)(Nothing, Nothing)
		_FigureMap.TryGetValue(ent(0), linkAndAcc)
		If linkAndAcc Is Nothing Then Exit Sub

		For Each link As XComboItem In ComboAccessoriesList.Items
			Dim plink = CType(link.Item, PipeLink)
			' Matches by reference against the original Accessories collection, which is the
			' collection UpdateDrawing stored in _FigureMap.
			If plink.Accessories Is linkAndAcc.A Then
				_lPreventRedraw = True
				ComboAccessoriesList.SelectedItem = link
				' Activates the clicked accessory's row. For a stub or arrow, it activates the
				' first row instead, if there is one.
				If linkAndAcc.B IsNot Nothing Then
					Grids.ActivateGridRow(GridAccessories, linkAndAcc.B)
				ElseIf linkAndAcc.A.Count > 0 Then
					Grids.ActivateGridRow(GridAccessories, linkAndAcc.A.Item(0))
				End If
				_lPreventRedraw = False
				UpdateDrawing()
				Exit For
			End If
		Next

	End Sub


	''' <summary>
	''' Runs PostInit on Load, outside unit tests.
	''' </summary>
	Private Sub frmElementAccessories_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		PostInit()
	End Sub

	''' <summary>
	''' Orders accessories by their index in the containing list. Items not in the list get
	''' Integer.MaxValue, so they sort last and compare equal to each other. For example, sorting
	''' [c, x, a] against the list [a, b, c] gives [a, c, x].
	''' </summary>
	Public Class AccessoriesComparer
		Implements IComparer(Of PipeAccessory)

		Private _ContainingList As PipeAccessoryCollection

		Sub New(ContainingList As PipeAccessoryCollection)
			_ContainingList = ContainingList
		End Sub
		Public Function Compare(x As PipeAccessory, y As PipeAccessory) As Integer Implements IComparer(Of PipeAccessory).Compare
			Dim ix As Integer = Integer.MaxValue
			Dim iy As Integer = Integer.MaxValue
			If _ContainingList.Contains(x) Then ix = _ContainingList.IndexOf(x)
			If _ContainingList.Contains(y) Then iy = _ContainingList.IndexOf(y)
			Return ix.CompareTo(iy)
		End Function

	End Class
End Class

End Namespace
