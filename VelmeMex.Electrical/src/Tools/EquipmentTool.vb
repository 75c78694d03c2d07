' Places battery, inverter and PV-array equipment symbols on the building's active floor, and sets
' up the property grid for symbols that are already placed. The constructor loads localized
' strings, then builds the ribbon toolset and the context menu. Activate creates a preview symbol
' for the current Type and picks the mode. While the mouse moves, ActionDraw moves that preview to
' the ortho point and returns its sketch. A left mouse-up either adds a real symbol through an
' undoable command or, in other modes, only records the point. Escape and the Select item
' deactivate the tool, and Cancel resets it.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Reports
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Licensing
Imports VelmeMex.Products
Imports VelmeMex.Graphs
Imports VelmeMex.NationalStandards
Imports VelmeMex.Projects
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Geometry
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel

Imports VelmeMex.Applications

Imports VectorDraw.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Utilities
Imports VectorDraw.Geometry
Imports vdControls
Imports VDrawBaseControl
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Drawings
Imports System.Windows.Forms
Imports VelmeMex.Math
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.WindowsForms.XControls

Namespace Tools
Friend Class EquipmentTool
    Implements Architectural.Tools.ITool

#Region "Fields"

    ''' <summary>
    ''' Only the starting value of this field is set here; Reset and ContextMenu_Opened change the
    ''' control's cursor directly through SetCursor.
    ''' </summary>
    Private _MouseCursor As CursorType = CursorType.DrawEquipment
    Private _Name As String
    Private _StatusLabel As System.Windows.Forms.Label

    Private document As VectorDraw.Professional.vdObjects.vdDocument
    Private _vd As vdControls.vdFramedControl
    ''' <summary>
    ''' Points clicked in modes other than CreatePVString. The list is cleared by Activate, Reset
    ''' and each successful AddEquipmentElement. Its count decides which context-menu items
    ''' ContextMenu_Opening shows.
    ''' </summary>
    Private _Points As List(Of aPoint)
    Private _project As ElectricalProject
    Private _ContextMenu As ContextMenuStrip
    Private _CMCancel As ToolStripMenuItem
    Private _CMArrow As ToolStripMenuItem
    Private _ChangeByCode As Boolean = False 'This bool is used when we change a Control value by code...In order to disable event handlers
    ''' <summary>
    ''' Set when a right mouse-up opens the menu. The next MouseDown is then ignored, and the next
    ''' MouseUp only clears the flag, so the click that dismisses the menu does not place equipment.
    ''' Reset clears it too.
    ''' </summary>
    Private _ContextMenuIsVisible As Boolean

    Private _Strings As LocalizedStrings
    Private _Toolset As Toolset

    ''' <summary>
    ''' In CreatePVString each left click places one element; any other mode only collects points
    ''' into _Points.
    ''' </summary>
    Private _Mode As Mode = Mode.CreatePVString

#End Region
#Region "Enums"
    ''' <summary>
    ''' Only Battery_Symbol, Inverter_Symbol and PVArray_Symbol are handled by Activate,
    ''' AddEquipmentElement and GetActionDrawFigures. Any other value gets no preview, an empty
    ''' sketch and no new element.
    ''' </summary>
    Public Enum ElementType
        Inverter_Symbol = 0
        PVArray_Symbol = 1
        Transformer_Symbol = 2
        Generator_Symbol = 3
        UPS_Symbol = 4
        Pinakas_Symbol = 5
        Battery_Symbol = 6
    End Enum
    Public Enum Mode
        CreatePVString
        ChangeSize
    End Enum
    ''' <summary>
    ''' Used only to choose the message text in ShowRestrictionsMessage.
    ''' </summary>
    Public Enum RestrictionTypes
        Inverters = 3
        PVArrays = 4
    End Enum

#End Region
#Region "Construction and Initialization"
    ''' <summary>
    ''' _Strings must be loaded before InitializeToolset and InitializeContextMenu, because both
    ''' read localized labels from it. The resource key includes the current application language.
    ''' The document starts as the control's active document and can be replaced later through
    ''' SetDocument.
    ''' </summary>
    Public Sub New(vd As vdControls.vdFramedControl, Project As ElectricalProject, Type As ElementType, StatusLabel As System.Windows.Forms.Label, toolName As String)
        _Name = toolName
        _Type = Type
        _project = Project

        _vd = vd
        _Strings = New LocalizedStrings($"Electrical\EquipmentTool_{VelmeMex.Applications.Application.Current.Language}")
        document = vd.BaseControl.ActiveDocument
        _Points = New List(Of aPoint)
        _StatusLabel = StatusLabel
        InitializeToolset()
        InitializeContextMenu()

    End Sub
    ''' <summary>
    ''' Battery and inverter previews are created once and then reused, but the PV-array preview is
    ''' rebuilt on every activation. GetActionDrawFigures relies on the preview for the current Type
    ''' having been created here.
    ''' </summary>
    Public Sub Activate(Optional Args As Object = Nothing) Implements Architectural.Tools.ITool.Activate
        _StatusLabel.Text = _Strings.LocalizedString("CreateNewPV_String")
        _Points.Clear()

        Select Case Type
            Case ElementType.Battery_Symbol
                If BatteryPreview Is Nothing Then
                    BatteryPreview = New Battery_Symbol(New VelmeMex.Geometry.Point(0, 0, 0), _project)
                End If
            Case ElementType.Inverter_Symbol
                If InverterPreview Is Nothing Then
                    InverterPreview = New Inverter_Symbol(New VelmeMex.Geometry.Point(0, 0, 0), _project)
                End If
            Case ElementType.PVArray_Symbol
                PVArrayPreview = New PVArray_Symbol(New VelmeMex.Geometry.Point(0, 0, 0), _project)

        End Select


        ' Only a boxed Mode value switches the mode; Nothing or an argument of any other type
        ' falls back to CreatePVString.
        If Not Args Is Nothing AndAlso Args.GetType Is GetType(Mode) Then
            _Mode = CType(Args, Mode)
        Else
            _Mode = Mode.CreatePVString

        End If

    End Sub
    ''' <summary>
    ''' The tool raises Deactivate with no elements and leaves the switch of tool to the event's
    ''' handler.
    ''' </summary>
    Public Sub DeactivateTool() Implements Architectural.Tools.ITool.DeactivateTool
        RaiseEvent Deactivate(Nothing)
    End Sub
    ''' <summary>
    ''' Returns the tool to its starting state: no collected points, the Add cursor, the menu flag
    ''' cleared, and the document redrawn.
    ''' </summary>
    Public Sub Reset() Implements Architectural.Tools.ITool.Reset
        _StatusLabel.Text = _Strings.LocalizedString("CreateNewPV_String")
        SetCursor(CursorType.Add)
        _Points.Clear()
        _ContextMenuIsVisible = False
        RedrawDocument()
    End Sub
    Private Sub RedrawDocument()
        document.Redraw(True)

    End Sub

    ''' <summary>
    ''' Builds the list of property names from the type of a single selected symbol, then calls
    ''' pg.Initialize. Afterwards it tunes only the properties that made it into the grid, which is
    ''' why every editor setup below is guarded by ContainsKey. For example, one selected
    ''' Inverter_Symbol gets the PVInverters category image and an Inverter combobox. A PV array
    ''' keeps the default PV_String image for its ModelName button.
    ''' </summary>
    Public Sub InitializePropertyGrid(pg As VelmeMex.WindowsForms.XPropertyGrid, Selection As List(Of Architectural.Elements.Element)) Implements Architectural.Tools.ITool.InitializePropertyGrid

        Dim imageName As String = "electrical\PV_String.png"

        Dim Props As New List(Of String)

        If Selection.Count = 1 Then

            If TypeOf Selection(0) Is Battery_Symbol Then
                imageName = Manager.Instance.ImageName(VelmeMex.Products.Categories.Batteries)
                Props.AddRange({"Name", "Room", "Battery", "ManufacturerName", "ModelSeries", "ModelFamily", "ModelName", "ModelDimensions",
                               "Weight", "Capacity", "NumberOfModules", "RatedVoltage", "VoltageRange",
                               "Point", "Elevation", "Angle",
                               "Color", "Transparency", "LegendVisible", "LegendAngle", "LegendPoint", "LegendTextHeight"})

            ElseIf TypeOf Selection(0) Is Inverter_Symbol Then
                imageName = Manager.Instance.ImageName(VelmeMex.Products.Categories.PVInverters)
                Props.AddRange({"Name", "Room", "Inverter", "ManufacturerName", "ModelSeries", "ModelFamily", "ModelName", "ModelDimensions", "Weight", "P_dcr",
                                "NumberOfMPPTs", "InputsPerMPPT",
                                "V_dcr", "MPPT_DCVoltageRange", "V_start", "P_MPPT_max", "I_MPPT_max", "I_MPPT_scmax", "P_acr", "Smax", "I_AC_max", "V_acr", "Efficiency",
                               "Point", "Elevation", "Angle",
                               "Color", "Transparency", "LegendVisible", "LegendAngle", "LegendPoint", "LegendTextHeight"})


            ElseIf TypeOf Selection(0) Is PVArray_Symbol Then
                Props.AddRange({"Name", "PVStrings_Names", "DefaultPVStringColor", "NoOfModulesPerRow", "NoOfRows", "ModulePosition", "XAxisAngle", "NoOfPVModules", "PVModulesArea", "kWp", "AzimuthAngle",
                                "ManufacturerName", "ModelSeries", "ModelFamily", "ModelName", "ModelDimensions", "Weight", "P_MPP_STC", "U_MPP_STC", "I_MPP_STC", "U_oc_STC", "I_sc_STC", "P_MPP_NOCT", "U_MPP_NOCT", "I_MPP_NOCT", "U_oc_NOCT", "I_sc_NOCT",
                               "Point", "Elevation", "Angle",
                               "Color", "Transparency", "LegendVisible", "LegendAngle", "LegendPoint", "LegendTextHeight"})

            End If

        Else
            ' Zero or several selected elements get only shared layout properties. Room, Point,
            ' Battery, Inverter and model entries are then absent, and their setup below is
            ' skipped.
            Props.AddRange({"Elevation", "Angle", "LegendVisible", "Color", "Transparency", "Elevation"})

        End If

        pg.Initialize(Props, True)


        If Selection.Count = 1 Then

            ' The "-" entry carries Nothing so the user can clear the room. Only rooms of the
            ' building's active floor are offered.
            If pg.Properties.ContainsKey("Room") Then
                With pg.Properties("Room")
                    .Category = "Cat_General"
                    .EditorType = EditorTypes.Combobox
                    .ComboBoxItems.Clear()
                    .ComboBoxItems.Add(New XComboItem("-", Nothing))
                    .ComboBoxItems.AddRange(From r As Room In _project.Building.GetRooms(_project.Building.ActiveFloor) Select New XComboItem(r.Name, r))

                End With
            End If


        End If


        ' Point is shown as a sub-object so that X and Y can be edited separately.
        If pg.Properties.ContainsKey("Point") Then
            With pg.Properties("Point")
                .EditorType = EditorTypes.SubObject
                .Category = "Cat_Layout"

                .AddSubProperties({"X", "Y"}, True)

            End With
        End If
        If pg.Properties.ContainsKey("LegendPoint") Then
            With pg.Properties("LegendPoint")
                .EditorType = EditorTypes.SubObject
                .Category = "Cat_LegendBox"

                .AddSubProperties({"X", "Y"}, True)


            End With
        End If

        ' "Battery" is added to the list only for a single Battery_Symbol, so Selection(0) is that
        ' symbol here.
        If pg.Properties.ContainsKey("Battery") Then
            Dim B As Battery_Symbol = Selection(0)

            With pg.Properties("Battery")
                .Category = "Cat_General"
                .EditorType = EditorTypes.Combobox
                .ComboBoxItems.Clear()
                .ComboBoxItems.Add(New XComboItem("-", Nothing))
                .ComboBoxItems.AddRange(From i As Battery In _project.GetPVBatteries Select New XComboItem(i.ShortName, i))
                ' UnboundValue is set to the symbol's current battery so the combobox opens
                ' showing it. ValueType tells the grid to treat the chosen item as a Battery.
                .UnboundValue = B.Battery
                .ValueType = GetType(Battery)
            End With
        End If

        ' "Inverter" exists only for a single Inverter_Symbol selection, so the cast of
        ' Selection(0) matches. The choices come from the project's SolarPowerSources.
        If pg.Properties.ContainsKey("Inverter") Then
            Dim Inv As Inverter_Symbol = Selection(0)

            With pg.Properties("Inverter")
                .Category = "Cat_General"
                .EditorType = EditorTypes.Combobox
                .ComboBoxItems.Clear()
                .ComboBoxItems.Add(New XComboItem("-", Nothing))
                .ComboBoxItems.AddRange(From i As Inverter In _project.SolarPowerSources Select New XComboItem(i.ShortName, i))
                .UnboundValue = Inv.Inverter
                .ValueType = GetType(Inverter)
            End With
        End If

        ' PVStrings_Names gets a button editor instead of a text field.
        If pg.Properties.ContainsKey("PVStrings_Names") Then
            With pg.Properties("PVStrings_Names")
                .Category = "Cat_General"
                .ButtonImage = VelmeMex.Imaging.Utils.GetImage("electrical\PV_String.png")
                .EditorType = EditorTypes.Button

            End With
        End If


        ' imageName was chosen above from the selection's type, so the ModelName button icon
        ' matches the product category.
        If pg.Properties.ContainsKey("ModelName") Then
            With pg.Properties("ModelName")
                .ButtonImage = VelmeMex.Imaging.Utils.GetImage(imageName)
                .EditorType = EditorTypes.Button

            End With
        End If


        ' ModelFamily uses a button editor with a PDF icon.
        If pg.Properties.ContainsKey("ModelFamily") Then
            With pg.Properties("ModelFamily")

                .ButtonImage = VelmeMex.Imaging.Utils.GetImage("common\PDF.png")
                .EditorType = EditorTypes.Button

            End With
        End If

    End Sub

#End Region
#Region "Public Functions"



    ''' <summary>
    ''' No command is filtered or changed here.
    ''' </summary>
    Public Sub PrefilterCommand(cmd As Command) Implements Architectural.Tools.ITool.PrefilterCommand

    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Set by the constructor. It chooses the preview, the kind of element created, and the name
    ''' prefix and undo tag used in AddEquipmentElement.
    ''' </summary>
    Public Property Type As ElementType


#End Region
#Region "Private Functions"

    Public Sub ClearActionDrawFigures() Implements Architectural.Tools.ITool.ClearActionDrawFigures

    End Sub

#End Region
#Region "Architectural.Tools.ITool Interface"

    Public ReadOnly Property Name As String Implements Architectural.Tools.ITool.Name
        Get
            Return _Name
        End Get
    End Property


    ''' <summary>
    ''' A new empty list is returned on every call, so the tool declares no commands.
    ''' </summary>
    Public ReadOnly Property CommandSet As List(Of String) Implements Architectural.Tools.ITool.CommandSet
        Get
            Return New List(Of String)
        End Get
    End Property
    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements Architectural.Tools.ITool.ContextMenu
        Get
            Return _ContextMenu
        End Get
    End Property
    ''' <summary>
    ''' True when the layout's active action is not an ActionManager. MouseUp and ActionDraw then do
    ''' nothing, because they need an ActionManager to read the current point.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            If Not TypeOf document.ActiveLayOut.ActiveAction Is ActionManager Then Return True

            Return False
        End Get

    End Property

    ''' <summary>
    ''' All three symbol types are reported as the common base type Equipment_Symbol.
    ''' </summary>
    Public ReadOnly Property TypeOfElementsCreated As System.Type Implements Architectural.Tools.ITool.TypeOfElementsCreated
        Get
            Return GetType(Equipment_Symbol)
        End Get
    End Property
    Public Sub SetDocument(document As VectorDraw.Professional.vdObjects.vdDocument) Implements Architectural.Tools.ITool.SetDocument
        Me.document = document
    End Sub


    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseLeave

    End Sub

#End Region
#Region "Toolset"

    ''' <summary>
    ''' Built once, guarded by the Nothing check. The toolset has a single Model tab whose Tools
    ''' group holds the tabular and polar array buttons. AddEquipmentElement later shows this tab
    ''' through Ribbon.Tabs(0).
    ''' </summary>
    Private Sub InitializeToolset()
        If (Me._Toolset Is Nothing) Then

            Me._Toolset = New Toolset("EquipmentSymbolsTool")
            Dim tab As New RibbonTab("TabModel", "Model", "", True)
            Me._Toolset.Ribbon.Tabs.Add(tab)
            Dim grp As New RibbonGroup("GroupSelection", _Strings.LocalizedString("Tools"))

            Dim BntTable As New WindowsForms.Toolsets.Button("ArrayTabular", _Strings.LocalizedString("ArrayTabular"),
                                        _Strings.LocalizedString("ArrayTabular_Tooltip"),
                                        "architectural\array_tabular_16.png",
                                        "architectural\array_tabular_32.png", Tool.ToolSize.Large,
                                         "")

            Dim BntPolar As New WindowsForms.Toolsets.Button("ArrayPolar", _Strings.LocalizedString("ArrayPolar"),
                                        _Strings.LocalizedString("ArrayPolar_Tooltip"),
                                         "architectural\array_polar_16.png",
                                        "architectural\array_polar_32.png", Tool.ToolSize.Large,
                                         "")
            grp.AddTool(BntTable)
            grp.AddTool(BntPolar)


            tab.Groups.Add(grp)

        End If
    End Sub

    ReadOnly Property Toolset As Toolset Implements Architectural.Tools.ITool.Toolset
        Get
            Return _Toolset
        End Get
    End Property
    ''' <summary>
    ''' Passes the state change to the toolset and reads the tool's value, leaving early when there
    ''' is none. No further action is taken for any key.
    ''' </summary>
    Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements Architectural.Tools.ITool.UpdateMyToolset
        Me.Toolset.UpdateToolState(toolkey, e)
        Dim Value = Me.Toolset.GetToolValue(toolkey, e)
        If Value Is Nothing Then Exit Sub
        Dim ChangeValue As Boolean = False

    End Sub

#End Region

#Region "Messages functions"
    Public Sub Action(cmd As String, arg As Object) Implements Architectural.Tools.ITool.Action

    End Sub
    Public Sub Delete()


    End Sub

    ''' <summary>
    ''' Shows a warning box when a trial limit is reached. For a value not listed in the Select, the
    ''' message text stays empty but the box is still shown.
    ''' </summary>
    Public Sub ShowRestrictionsMessage(RestrictionReached As RestrictionTypes)

        Dim msg = ""

        Select Case RestrictionReached
            Case RestrictionTypes.Inverters
                msg = _Strings.LocalizedString("MaxInvertersSymbolsPerProject")
            Case RestrictionTypes.PVArrays
                msg = _Strings.LocalizedString("MaxPVArraysPerProject")


        End Select

        MessageBox.Show(msg, _Strings.LocalizedString("RestrictionTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

#End Region
#Region "MouseClicks"

    ''' <summary>
    ''' Builds one symbol of the current Type at pt and hands it to the host as an undoable
    ''' addition. The undo tag is "Added_" plus the type name, for example "Added_Inverter_Symbol".
    ''' Names number from the current count: with two inverter symbols already in the building, the
    ''' new one is "INVERTER-3".
    ''' </summary>
    Private Sub AddEquipmentElement(pt As aPoint)
        Dim Changes As New List(Of UndoableChange)

        Dim Equipment As Equipment_Symbol = Nothing


        Dim TagText = "Added_" & Type.ToString


        Select Case Type
            Case ElementType.Battery_Symbol

                For Each Inv As Inverter In _project.SolarPowerSources
                    For Each SubEl In Inv.SubNodes
                        If TypeOf SubEl Is Battery Then
                        End If
                    Next
                Next

                ' The name uses the count of battery symbols in the building plus one, and the
                ' symbol is placed on the active floor.
                Dim NewSymbol As New Battery_Symbol(pt, _project) With {.Name = "BATTERY-" & (_project.GetBuildingBatterySymbols.Count + 1).ToString, .Floor = _project.Building.ActiveFloor}


                Equipment = CType(NewSymbol, Equipment_Symbol)


            Case ElementType.Inverter_Symbol
                ' The edition name is compared in lowercase, so any casing of "trial" counts. In a
                ' trial, once one inverter symbol exists, the restriction message replaces
                ' creation and Equipment stays Nothing.
                If (Licensing.License.Instance.Edition.ToLowerInvariant = "trial") AndAlso (_project.GetBuildingInverterSymbols.Count >= 1) Then
                    ShowRestrictionsMessage(RestrictionTypes.Inverters)

                Else
                    Dim NewSymbol As New Inverter_Symbol(pt, _project) With {.Name = "INVERTER-" & (_project.GetBuildingInverterSymbols.Count + 1).ToString, .Floor = _project.Building.ActiveFloor}

                    Equipment = CType(NewSymbol, Equipment_Symbol)

                End If
            Case ElementType.PVArray_Symbol

                ' The same trial limit of one applies to PV arrays in the building.
                If (Licensing.License.Instance.Edition.ToLowerInvariant = "trial") AndAlso (_project.GetBuildingPVArrays.Count >= 1) Then
                    ShowRestrictionsMessage(RestrictionTypes.PVArrays)

                Else
                    Dim NewSymbol As New PVArray_Symbol(pt, _project)
                    ' A new array takes its module layout (modules per row, rows, module position)
                    ' from the project's electrical settings rather than from the preview.
                    NewSymbol.NoOfModulesPerRow = _project.ElectricalSettings.NoOfModulesPerRow
                    NewSymbol.NoOfRows = _project.ElectricalSettings.NoOfRows
                    NewSymbol.ModulePosition = _project.ElectricalSettings.ModulePosition
                    NewSymbol.Name = $"PV-Array-{_project.GetBuildingPVArrays.Count + 1}"
                    NewSymbol.Floor = _project.Building.ActiveFloor

                    Equipment = NewSymbol


                End If
        End Select

        ' This is reached when a trial limit blocked creation or Type is not one of the three
        ' handled kinds. No command is raised and _Points is left as it was.
        If Equipment Is Nothing Then Exit Sub

        ' The addition goes to Building.Elements through an event carrying an ArchElementCommand,
        ' so the host performs it and can undo it. The element is not added to the list directly
        ' here.
        RaiseEvent UndoableCommand( _
            New UndoCommands.ArchElementCommand(
                UndoableChange.AddToList(Equipment, _project.Building.Elements), TagText))

        ' Makes this tool's Model tab visible once something has been placed.
        RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)

        _Points.Clear()
        Equipment.UpdateGeometry()

    End Sub

    ''' <summary>
    ''' Mouse-downs are ignored while the context menu is open. The right button also does nothing
    ''' here, because the menu is opened on mouse-up.
    ''' </summary>
    Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseDown

        If _ContextMenuIsVisible Then
            Exit Sub

        End If

        If e.Button = System.Windows.Forms.MouseButtons.Right Then

        End If
    End Sub

    ''' <summary>
    ''' A right mouse-up opens the context menu at the screen cursor. A left mouse-up reads the
    ''' ortho point and acts according to _Mode, but only when an ActionManager is the active
    ''' action. The mouse-up that closes an open menu is used up by clearing the flag.
    ''' </summary>
    Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements Architectural.Tools.ITool.MouseUp

        If _ContextMenuIsVisible Then
            _ContextMenuIsVisible = False
            Exit Sub

        End If

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            _ContextMenuIsVisible = True
            _ContextMenu.Show(System.Windows.Forms.Cursor.Position)


        Else
            If ViewAction Then Exit Sub
            Dim act As ActionManager = CType(document.ActiveLayOut.ActiveAction, ActionManager)
            Dim pt1 As aPoint = GetCurrentPoint(act)


            ' In CreatePVString each click adds an element immediately; every other mode stores
            ' the point and redraws.
            Select Case _Mode

                Case Mode.CreatePVString
                    'Add the element


                    AddEquipmentElement(pt1)

                    RedrawDocument()

                Case Else

                    _Points.Add(pt1)
                    RedrawDocument()

            End Select


        End If


    End Sub

    ''' <summary>
    ''' Linear search that returns the first point whose Tag equals tag, or Nothing when none
    ''' matches.
    ''' </summary>
    Private Function GetAPointByTag(tag As String, points As List(Of aPoint)) As aPoint

        For Each point In points
            If point.Tag = tag Then Return point

        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Called while the cursor moves during the action. It places the preview at the current ortho
    ''' point, returns the preview's sketch figures for drawing, and writes the point's description
    ''' to the status label.
    ''' </summary>
    Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements Architectural.Tools.ITool.ActionDraw
        If ViewAction Then Return ActionDrawResult.Empty
        Dim act As BaseAction = CType(action, VectorDraw.Professional.Actions.ActionManager)
        Dim pt1 As aPoint = GetCurrentPoint(act)

        Dim draw = GetActionDrawFigures(pt1, act)

        _StatusLabel.Text = pt1.Description()

        Return (New ActionDrawResult(draw, "", Nothing)).Drawn(act)
    End Function
    ''' <summary>
    ''' Clears the document tooltip and wraps the action's ortho-constrained point in an aPoint
    ''' using the building's length unit.
    ''' </summary>
    Public Function GetCurrentPoint(act As BaseAction) As aPoint


        document.ToolTipText = ""

        Return New aPoint(act.OrthoPoint, _project.Building.LengthUnit)
    End Function

    Private Sub SetCursor(Cursor As CursorType)
        _vd.SetCursor(Cursor)
    End Sub

    Private Sub ClearSuggestedRoutes()

    End Sub
    ''' <summary>
    ''' The Select menu item ends this tool through DeactivateTool.
    ''' </summary>
    Private Sub ArrowClick(sender As Object, e As EventArgs)
        ClearSuggestedRoutes()

        DeactivateTool()

    End Sub
    ''' <summary>
    ''' The Cancel menu item keeps the tool active and returns it to its starting state through
    ''' Reset.
    ''' </summary>
    Private Sub Cancel_Click(sender As Object, e As EventArgs)
        ClearSuggestedRoutes()

        Reset()

    End Sub

    Private Sub ContextMenu_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs)

    End Sub

    ''' <summary>
    ''' Switches to the default arrow cursor while the menu is open.
    ''' </summary>
    Private Sub ContextMenu_Opened(sender As Object, e As EventArgs)
        SetCursor(CursorType.Default)
    End Sub
    ''' <summary>
    ''' Both items are hidden first, then one is chosen by the number of collected points. With no
    ''' points only Select is shown; with one or more only Cancel is shown. _ChangeByCode is raised
    ''' around these changes.
    ''' </summary>
    Private Sub ContextMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        _ChangeByCode = True
        Dim pt1 As gPoint = document.ActiveLayOut.ActiveActionRender.CurrentMatrix.Transform(document.ActiveLayOut.OverAllActiveAction.MouseLocation)

        _CMArrow.Visible = False
        _CMCancel.Visible = False

        'Γνωστοί ελεγχοι για να αποφάσίσουμε ποια Item θα εμφανίσουμε στο Context Menu
        If _Points.Count = 0 Then
            _CMArrow.Visible = True

        ElseIf _Points.Count = 1 Then

            _CMCancel.Visible = True
        Else
            _CMCancel.Visible = True

        End If


        _ChangeByCode = False

    End Sub

    ''' <summary>
    ''' Both menu items are created once and kept. Their visibility is decided each time the menu
    ''' opens by ContextMenu_Opening.
    ''' </summary>
    Private Sub InitializeContextMenu()
        _ContextMenu = New ContextMenuStrip

        AddHandler _ContextMenu.Opening, AddressOf ContextMenu_Opening
        AddHandler _ContextMenu.Opened, AddressOf ContextMenu_Opened
        AddHandler _ContextMenu.Closed, AddressOf ContextMenu_Closed


        _CMCancel = New ToolStripMenuItem(_Strings.LocalizedString("Cancel"))
        _ContextMenu.Items.Add(_CMCancel)

        _CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("Select"), VelmeMex.Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
        _ContextMenu.Items.Add(_CMArrow)

        '     Add handlers
        AddHandler _CMCancel.Click, AddressOf Cancel_Click
        AddHandler _CMArrow.Click, AddressOf ArrowClick


    End Sub

    ''' <summary>
    ''' Each check requires that no modifier is held. Delete calls Delete; Escape resets the tool
    ''' and then raises Deactivate. Ctrl+G is recognised but has no action.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements Architectural.Tools.ITool.ProcessKeyStroke

        If Not lAlt And Not lCtrl And Not lShift And KeyCode = Keys.Delete Then
            Delete()
        End If

        If Not lAlt And Not lCtrl And Not lShift And KeyCode = Keys.Escape Then
            Reset()
            RaiseEvent Deactivate(Nothing)
        End If

        If KeyCode = Keys.G AndAlso lCtrl Then

        End If

    End Sub

#End Region

#Region "Move Functionality Future Use"

    ''' <summary>
    ''' Returns the figures to draw while a symbol is being dragged. If the drag started on the
    ''' legend (by point type or inside the legend box), a text of the symbol's FinalText is drawn
    ''' at the current point, with height 0.1, in the symbol's color. Otherwise the symbol's
    ''' bounding box is shifted along the line from DownPoint to CurrentPoint and drawn as a closed
    ''' gray polyline.
    ''' </summary>
    Public Shared Function GetMovePreview(vd As vdControls.vdFramedControl, DownPoint As aPoint, CurrentPoint As aPoint, eq As Inverter_Symbol) As List(Of vdFigure)

        Dim ReturnValue As New List(Of vdFigure)

        If DownPoint.Type = aPoint.PointType.Legend OrElse eq.LegendBoundingBox.IsPointInside(DownPoint, 0) Then
            Dim Text As New vdText
            Text.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
            Text.setDocumentDefaults()
            Text.TextString = eq.FinalText

            Text.Height = 0.1

            Text.InsertionPoint = CurrentPoint.TogPoint
            Text.HorJustify = 0
            Text.VerJustify = 100

            Text.PenColor.SystemColor = eq.Color
            ReturnValue.Add(Text)
        Else

            Dim b As Geometry.Polyline = eq.BoundingBox.ToPolyline.GetDisplaced(New Line(DownPoint, CurrentPoint))

            ReturnValue.Add(b.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Gray, 0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False))

        End If

        Return ReturnValue

    End Function


    ''' <summary>
    ''' Turns a drag into undoable property changes. A drag that starts on the legend moves only
    ''' LegendPoint. Any other drag moves Point and sets Room to the first room on the same floor
    ''' whose outline includes the new point, or Nothing when no room does. New positions come from
    ''' GetDisplaced with FromPoint and ToPoint.
    ''' </summary>
    Public Shared Function GetMoveChanges(FromPoint As aPoint, ToPoint As aPoint, symbol As Equipment_Symbol) As List(Of UndoableChange)

        Dim ReturnValue As New List(Of UndoableChange)

        If FromPoint.Type = aPoint.PointType.Legend OrElse symbol.LegendBoundingBox.IsPointInside(FromPoint, 0) Then
            Dim LegendBoxNewPoint As Geometry.Point = symbol.LegendPoint.GetDisplaced(FromPoint, ToPoint)

            ' The new position is wrapped in a new Point, so the change does not share an instance
            ' with the value GetDisplaced returned.
            ReturnValue.Add(New UndoableChange(symbol, NameOf(symbol.LegendPoint), New VelmeMex.Geometry.Point(LegendBoxNewPoint), symbol.LegendPoint))

        Else
            Dim ObjectNewPoint As Geometry.Point = symbol.Point.GetDisplaced(FromPoint, ToPoint)
            Dim LegendBoxNewPoint As Geometry.Point = symbol.LegendPoint.GetDisplaced(FromPoint, ToPoint)

            ReturnValue.Add(New UndoableChange(symbol, NameOf(symbol.Point), New VelmeMex.Geometry.Point(ObjectNewPoint), symbol.Point))

            Dim NewRoom = symbol.Floor.Building.Rooms.Where(Function(r) r.Floor Is symbol.Floor AndAlso r.Polyline.Includes(ObjectNewPoint)).FirstOrDefault
            ReturnValue.Add(New UndoableChange(symbol, NameOf(symbol.Room), NewRoom, Nothing, "Move to new room"))

        End If

        Return ReturnValue

    End Function


#End Region

#Region "Create actions functionality"


    ''' <summary>
    ''' Each call moves the single shared preview for the current Type to pt, hides its legend and
    ''' returns its sketch figures. For any other Type the list comes back empty.
    ''' </summary>
    Private Function GetActionDrawFigures(pt As aPoint, act As BaseAction) As List(Of vdFigure)

        Dim ActionDrawFigures As New List(Of vdFigure)


        Select Case Type
            Case ElementType.Battery_Symbol

                BatteryPreview.Point = pt

                BatteryPreview.LegendVisible = False
                ActionDrawFigures.AddRange(BatteryPreview.GetSketch(document).Figures)

            Case ElementType.Inverter_Symbol

                InverterPreview.Point = pt

                InverterPreview.LegendVisible = False
                ActionDrawFigures.AddRange(InverterPreview.GetSketch(document).Figures)


            Case ElementType.PVArray_Symbol
                PVArrayPreview.Point = pt

                PVArrayPreview.LegendVisible = False
                ActionDrawFigures.AddRange(PVArrayPreview.GetSketch(document).Figures)


        End Select

        Return ActionDrawFigures

    End Function

    ''' <summary>
    ''' Preview symbols are created by Activate and updated on every ActionDraw. They are only
    ''' sketched and are never added to the building.
    ''' </summary>
    Private BatteryPreview As Battery_Symbol
    Private InverterPreview As Inverter_Symbol
    Private PVArrayPreview As PVArray_Symbol



#End Region

    ''' <summary>
    ''' The host handles this event to carry out and record each placement so it can be undone.
    ''' </summary>
    Public Event UndoableCommand(cmd As Command) Implements Architectural.Tools.ITool.UndoableCommand

    ''' <summary>
    ''' Raised with the toolset's first ribbon tab after a symbol has been placed.
    ''' </summary>
    Public Event UpdateVisualisedToolset(Tab As Object, IsVisible As Boolean) Implements Architectural.Tools.ITool.UpdateVisualisedToolset

    ''' <summary>
    ''' Raised with Nothing from DeactivateTool and on Escape.
    ''' </summary>
    Public Event Deactivate(Elements As List(Of Architectural.Elements.Element)) Implements Architectural.Tools.ITool.Deactivate

End Class
End Namespace
