' Supplies heating-project editing tools to a host editor through IEditingTools: ribbon groups of
' state buttons for heat generators, boiler-room equipment, emitters, DX air conditioners and
' more, plus a project-tree context menu with add, rename and delete items. The constructor stores
' the project, reads the application language, loads localized strings and translations, and only
' then builds the context menu, because the menu captions come from those strings. The host
' assigns the tree view, drawing controls and status label through properties, and the ProjectTree
' setter moves the label-edit handler to each newly assigned tree. The declared events let these
' tools send requests back to the host.
Imports vdControls
Imports System.Windows.Forms.Design
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VectorDraw.Geometry
Imports VelmeMex.Units
Imports VelmeMex.Piping
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms
Imports VelmeMex.Products
Imports System.Linq
Imports VelmeMex.Floorheating
Imports VelmeMex.Weather
Imports VelmeMex.Climatisation
Imports VelmeMex.UndoSystem
Imports VelmeMex.Undo
Imports VelmeMex.Piping.UI
Imports VelmeMex.Piping.Interfaces
Imports VelmeMex.Heating.Products
Imports VelmeMex.Climatisation.Products
Imports VelmeMex.Localization

Namespace Tools


    Partial Public Class HeatingExtraTools
        Implements IEditingTools

        ''' <summary>
        ''' Project being edited; every unit-description property reads its Units, so it must be set
        ''' before any of those properties is read.
        ''' </summary>
        Private _project As HeatingProject
        Private _Language As String
        Private _StatusLabel As System.Windows.Forms.Label
        Private _VDControl As vdFramedControl
        Private _VDControl3D As VectorDraw.Professional.Control.VectorDrawBaseControl
        ''' <summary>
        ''' The empty dictionary created here is replaced in the constructor by the set loaded from
        ''' the Heating\ExtraTools resource.
        ''' </summary>
        Private _Translations As New Dictionary(Of String, Dictionary(Of String, String))
        ''' <summary>
        ''' Caption lookup for the current language, used for menu items, group titles and most
        ''' button texts.
        ''' </summary>
        Private _Strings As LocalizedStrings

        Public ReadOnly Property Project As HeatingProject
            Get
                Return _project
            End Get
        End Property

        ''' <summary>
        ''' Explicit interface implementation that hands the same object out as the base
        ''' Projects.Project type, so the public Project property can keep the heating-specific
        ''' type.
        ''' </summary>
        Private ReadOnly Property IEditingTools_Project As Projects.Project Implements IEditingTools.Project
            Get
                Return _project
            End Get
        End Property

        ''' <summary>
        ''' Unit properties are recomputed on every read, so a change to the project's unit settings
        ''' shows up in the next caption built from them.
        ''' </summary>
        Private ReadOnly Property UnitP As String
            Get
                Return UnitConverter.GetUnitDescription(_project.Units.Unit_Power, False)
            End Get
        End Property

        Private ReadOnly Property UnitArea As String
            Get
                Return UnitConverter.GetUnitDescription(_project.Units.Unit_Area, False)
            End Get
        End Property

        Private ReadOnly Property UnitVolume As String
            Get
                Return UnitConverter.GetUnitDescription(_project.Units.Unit_Volume, False)
            End Get
        End Property

        ''' <summary>
        ''' Declared without an access modifier, so it is Public by VB's default for class members,
        ''' unlike the three private unit properties above.
        ''' </summary>
        ReadOnly Property UnitL As String
            Get
                Return UnitConverter.GetUnitDescription(_project.Units.Unit_Length, False)
            End Get
        End Property


        Sub New(p As HeatingProject)
            _project = p
            _Language = Application.Current.Language
            ' The resource name is built from the language code, so a language of "en" gives
            ' "Heating\ExtraTools_en".
            _Strings = New LocalizedStrings(String.Format("Heating\ExtraTools_{0}", _Language))
            _Translations = ResourceFiles.GetTranslations("Heating\ExtraTools")
            InitializeContextMenus()
        End Sub

        ''' <summary>
        ''' Each item gets a fixed Name key that does not depend on its localized caption, so code
        ''' can find an item by key in any language.
        ''' </summary>
        Private Sub InitializeContextMenus()
            _CMenuProjectTree = New ContextMenuStrip
            ' The Opening handler runs each time before the menu appears, which gives it a chance
            ' to adjust the items for the clicked node.
            AddHandler _CMenuProjectTree.Opening, AddressOf ContextMenu_Opening

            Dim mi As New ToolStripMenuItem(_Strings.LocalizedString("AddFlat"), VelmeMex.Imaging.Utils.GetImage("Common\Add.png"), AddressOf AddFlat)
            mi.Name = "AddFlat"
            _CMenuProjectTree.Items.Add(mi)

            mi = New ToolStripMenuItem(_Strings.LocalizedString("Rename"), VelmeMex.Imaging.Utils.GetImage("Common\rename2.png"), AddressOf RenameTreeNode)
            mi.Name = "RenameFlat"
            _CMenuProjectTree.Items.Add(mi)

            mi = New ToolStripMenuItem(_Strings.LocalizedString("Delete"), VelmeMex.Imaging.Utils.GetImage("Common\remove_16.png"), AddressOf RemoveTreeNode)
            mi.Name = "DeleteFlat"
            _CMenuProjectTree.Items.Add(mi)
        End Sub
        ''' <summary>
        ''' Each read builds new RibbonGroup and StateButton objects, so two reads never return the
        ''' same instances.
        ''' </summary>
        Public ReadOnly Property ExtraEditor2DTools As List(Of RibbonGroup) Implements IEditingTools.ExtraEditor2DTools
            Get
                'Αυτό δουλεύει ανάποδα βασικά. Έιναι η σειρά από δεξιά προς τα αριστερά και πάνω προς τα κάτω
                Return {GetHeatGeneratorsGroup(), GetPipingGroup(), GetBoilerRoomGroup(), GetHeatEmittersGroup(), GetDXAirConditionersGroup(), GetUFHDryGroup(), GetDuctedFanCoilUnitsGroup(), GetDuctDesignerGroup(), GetVariousGroup()}.ToList
            End Get
        End Property

        'Tool Groups
        Private Function GetHeatGeneratorsGroup() As RibbonGroup
            ' The first argument is a fixed key and the second is the localized caption, so
            ' renaming a caption does not change the key.
            Dim GroupHeatGenerators As RibbonGroup = New RibbonGroup("GroupHeatGenerators", _Strings.LocalizedString("GroupHeatGenerators"))

            ' The icon name comes from the product manager for the product category, and the same
            ' name is passed to StateButton for both image arguments.
            Dim Mkod = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.HeatPump_Mono)
            GroupHeatGenerators.Tools.Add(New StateButton("HeatPumpMonoTool", "", _Strings.LocalizedString("Tool_HeatPumpMono"), Mkod, Mkod))

            ' The split heat pump uses a fixed image path rather than a category lookup.
            Dim SPkod = "common\heatpump_split_16.png"
            GroupHeatGenerators.Tools.Add(New StateButton("HeatPumpSplitTool", "", _Strings.LocalizedString("Tool_HeatPumpSplit"), SPkod, SPkod))

            Dim Bkod = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.BoilerCond)
            GroupHeatGenerators.Tools.Add(New StateButton("WallhungBoilerTool", "", _Strings.LocalizedString("Tool_WallhungBoiler"), Bkod, Bkod))

            Dim BStdkod = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.BoilerStandar)
            GroupHeatGenerators.Tools.Add(New StateButton("HeatingBoilerTool", "", _Strings.LocalizedString("Tool_HeatingBoiler"), BStdkod, BStdkod))

            ' Vertical layout stacks the group's four buttons instead of placing them side by
            ' side.
            GroupHeatGenerators.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical
            Return GroupHeatGenerators
        End Function

        Private Function GetBoilerRoomGroup() As RibbonGroup
            Dim GroupApparatus As RibbonGroup = New RibbonGroup("GroupApparatus", _Strings.LocalizedString("GroupBoilerRoom"))

            Dim Kod = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.Manifold_Standar)
            GroupApparatus.Tools.Add(New StateButton("MainManifoldTool", "", _Strings.LocalizedString("Tool_MainManifold"), Kod, Kod))

            Dim Custom = "common\custom_collector_boiler_room_16.png"
            GroupApparatus.Tools.Add(New StateButton("CustomManifoldTool", "", _Strings.LocalizedString("Tool_CustomManifold"), Custom, Custom))

            Dim Pkod = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.Pump)
            GroupApparatus.Tools.Add(New StateButton("PumpTool", "", _Strings.LocalizedString("Tool_Pump"), Pkod, Pkod))

            Dim BTankkod = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.BufferTank)
            ' This caption comes from SimpleLocalization with English and Greek texts given
            ' inline, not from the _Strings resource used by the other buttons.
            GroupApparatus.Tools.Add(New StateButton("BufferTankTool", "", SimpleLocalization.L("Buffer tank", "Δοχείο αδράνειας"), BTankkod, BTankkod))

            GroupApparatus.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical
            Return GroupApparatus
        End Function

        Private Function GetHeatEmittersGroup() As RibbonGroup
            Dim GroupHeatEmitters As RibbonGroup = New RibbonGroup("GroupHeatEmitters", _Strings.LocalizedString("GroupHeatEmitters"))

            Dim Rkod = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.Radiator)
            GroupHeatEmitters.Tools.Add(New StateButton("RadiatorTool", "", _Strings.LocalizedString("Tool_Radiator"), Rkod, Rkod))

            Dim FCUkod = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.FCU)
            GroupHeatEmitters.Tools.Add(New StateButton("FCUTool", "", _Strings.LocalizedString("Tool_FCU"), FCUkod, FCUkod))

            Dim DHWkod = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.DHW_Boiler)
            GroupHeatEmitters.Tools.Add(New StateButton("DHWBoilerTool", "", _Strings.LocalizedString("Tool_DHWBoiler"), DHWkod, DHWkod))

            Dim HFloorkod = "heating\floorheating_16.png"
            GroupHeatEmitters.Tools.Add(New StateButton("FloorHeatingTool", "", _Strings.LocalizedString("Tool_FloorHeating"), HFloorkod, HFloorkod))

            GroupHeatEmitters.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical
            Return GroupHeatEmitters
        End Function

        Private Function GetDXAirConditionersGroup() As RibbonGroup
            ' The group title "DX" and the button captions below are literals, so they stay the
            ' same whatever language is selected.
            Dim GroupDXAirConditioners As RibbonGroup = New RibbonGroup("GroupDXAirConditioners", "DX")

            Dim Symbol = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.AirCond_DirectExpansion_Split)
            GroupDXAirConditioners.Tools.Add(New StateButton("DXAirConditionerSplitTool", "", "Split κλιματιστικό απευθείας εκτόνωσης (DX)", Symbol, Symbol))

            ' The Symbol variable is reused, and each button receives the icon looked up for its
            ' own category before it is added.
            Symbol = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.AirCond_DirectExpansion_OutDoorUnit)
            GroupDXAirConditioners.Tools.Add(New StateButton("DXAirConditionerOutDoorTool", "", "Εξωτερική μονάδα κλιματιστικού απευθείας εκτόνωσης (DX)", Symbol, Symbol))

            Symbol = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.AirCond_DirectExpansion_InDoorUnit)
            GroupDXAirConditioners.Tools.Add(New StateButton("DXAirConditionerInDoorTool", "", "Εσωτερική μονάδα κλιματιστικού απευθείας εκτόνωσης (DX)", Symbol, Symbol))

            ' No layout direction is set here, so this group keeps RibbonGroup's default while the
            ' other groups in this file are vertical.
            Return GroupDXAirConditioners
        End Function

#Region "IEditingTools Implementation"

        Private _ToolKeysToTools As New Dictionary(Of String, Architectural.Tools.ITool)
        ''' <summary>
        ''' Created once with this list of four tool keys, and the same instance is returned on
        ''' every read of ToolProperties.
        ''' </summary>
        Private _ToolProperties As New ToolProperties(True, {"OverhangTool", "FinTool", "ObstacleTool", "ZoneTool"}, {}, True, False)
        Public ReadOnly Property ToolProperties As ToolProperties Implements IEditingTools.ToolProperties
            Get
                Return _ToolProperties
            End Get
        End Property

        Private WithEvents _ProjectTree As System.Windows.Forms.TreeView
        Public Property ProjectTree As System.Windows.Forms.TreeView Implements IEditingTools.ProjectTree
            Get
                Return _ProjectTree
            End Get
            Set(value As System.Windows.Forms.TreeView)
                ' Detaching from the previous tree keeps it from calling the label-edit handler
                ' after it has been replaced.
                If _ProjectTree IsNot Nothing Then
                    RemoveHandler _ProjectTree.AfterLabelEdit, AddressOf ProjectTree_AfterLabelEdit
                End If
                _ProjectTree = value
                ' The assigned tree must not be Nothing, because attaching the handler and setting
                ' ShowNodeToolTips both go through it.
                AddHandler _ProjectTree.AfterLabelEdit, AddressOf ProjectTree_AfterLabelEdit
                ' Enabled so that nodes carrying ToolTipText show it on hover.
                _ProjectTree.ShowNodeToolTips = True
            End Set
        End Property

        ''' <summary>
        ''' Alias for _project.Building
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Property Building As Architectural.Elements.Building Implements IEditingTools.Building
            Get
                ' Reads through to the project on each call, so it always reflects the building
                ' the project currently holds.
                Return _project.Building
            End Get
            Set(value As Architectural.Elements.Building)
            End Set
        End Property

        Property StatusLabel As System.Windows.Forms.Label Implements IEditingTools.StatusLabel
            Get
                Return _StatusLabel
            End Get
            Set(value As System.Windows.Forms.Label)
                _StatusLabel = value
            End Set
        End Property

        ''' <summary>
        ''' Auto-implemented; it holds whatever tooltip the host assigns.
        ''' </summary>
        Property ToolTip As Architectural.UI.Tooltip Implements IEditingTools.ToolTip

        ''' <summary>
        ''' Stores the 2D drawing control given by the host for use by the tool handlers.
        ''' </summary>
        Property VDControl As vdFramedControl Implements IEditingTools.VDControl
            Get
                Return _VDControl
            End Get
            Set(value As vdFramedControl)
                _VDControl = value
            End Set
        End Property

        Property VDControl3D As VectorDraw.Professional.Control.VectorDrawBaseControl Implements IEditingTools.VDControl3D
            Get
                Return _VDControl3D
            End Get
            Set(value As VectorDraw.Professional.Control.VectorDrawBaseControl)
                _VDControl3D = value
            End Set
        End Property


#Region "Events"
        ''' <summary>
        ''' Events declared by IEditingTools, through which these tools pass undoable commands, tool
        ''' lookups and activation, toolset refreshes and resketch requests to the host.
        ''' </summary>
        Public Event UndoableCommand As IEditingTools.UndoableCommandEventHandler Implements IEditingTools.UndoableCommand
        Public Event UpdateVisualizedToolset As IEditingTools.UpdateVisualizedToolsetEventHandler Implements IEditingTools.UpdateVisualizedToolset
        Public Event GetTool As IEditingTools.GetToolEventHandler Implements IEditingTools.GetTool
        Public Event SetActiveTool As IEditingTools.SetActiveToolEventHandler Implements IEditingTools.SetActiveTool
        Public Event Generic As IEditingTools.GenericEventHandler Implements IEditingTools.Generic
        Public Event ResketchElements As IEditingTools.ResketchElementsEventHandler Implements IEditingTools.ResketchElements
#End Region

#End Region


        ''' <summary>
        ''' Built once in InitializeContextMenus during construction and reused every time the menu
        ''' opens.
        ''' </summary>
        Private _CMenuProjectTree As ContextMenuStrip
        Private _frmElemntAccs As frmElementAccessories
        Private elementGroupings As IEnumerable(Of Architectural.Elements.ElementGrouping)

    End Class


End Namespace
