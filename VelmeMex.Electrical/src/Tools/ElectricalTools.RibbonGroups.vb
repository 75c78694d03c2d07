' Builds the electrical module's ribbon groups: communications, KNX, net metering, PV parks and
' legends. It also exposes the editing-tool properties the host reads and writes, and decides
' which drawing elements belong to this module. Most symbol buttons take their key, caption and
' image from a symbol category, so one enum value decides all three. The net metering and PV
' groups also use fixed keys with product images, and the PV parks group is shown only when the
' license allows it. The properties pass through backing fields of the class, except Building,
' which reads from _project.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports VectorDraw.Professional.Control
Imports VelmeMex.Data
Imports VelmeMex.Applications
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Libraries
Imports VelmeMex.Libraries.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.WindowsForms
Imports VelmeMex.Documents
Imports VelmeMex.Documents.WindowsForms
Imports VelmeMex.Imaging.WindowsForms
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.Localization.WindowsForms
Imports VelmeMex.StringFunctions.Standard
Imports VelmeMex.Models
Imports VelmeMex.Projects
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.UI
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.WindowsForms.XControls.Drawings
Imports VelmeMex.Geometry
Imports vdControls
Imports VelmeMex.Reports.Excel
Imports VelmeMex.FileSystem
Imports VelmeMex.Licensing
Imports System.Drawing.Imaging
Imports VelmeMex.BimObjects.Revit
Imports VelmeMex.BimObjects
Imports VelmeMex.Math
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Render

Namespace Tools
''' <summary>
''' Implements the tools for handling the electrical elements and symbols of drawings
''' </summary>
Partial Public Class ElectricalTools
    Implements VelmeMex.Architectural.Tools.IEditingTools

#Region " Member Variables "


#End Region
#Region " Ribbon Definitions "

    ''' <summary>
    ''' Builds the communications group: one horizontally laid out StateButton per weak-current
    ''' symbol category, each with an empty tooltip.
    ''' </summary>
    Private Function GetLowerPowerGroup() As RibbonGroup

        ' The title comes from the localized string table under the same key as the group id.
        ' InfraOwner tags the group as "Communications", and the KNX and net metering groups set
        ' their own owners the same way.
        Dim g As New RibbonGroup("GroupCommunications", _Strings.LocalizedString("GroupCommunications")) With {.InfraOwner = "Communications"}

        With g.Tools
            ' Formatting an enum value with "{0}" gives its member name, so this key is
            ' "Weak_AccessControlTool". Renaming a category member therefore changes the command
            ' key the button raises. The caption comes from ToolName, and the same ToolImage
            ' result fills both image arguments.
            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.Weak_AccessControl), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.Weak_AccessControl),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_AccessControl),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_AccessControl)))

            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.Weak_AlarmControl), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.Weak_AlarmControl),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_AlarmControl),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_AlarmControl)))

            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.Weak_ClosedCircuitTV), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.Weak_ClosedCircuitTV),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_ClosedCircuitTV),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_ClosedCircuitTV)))

            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.Weak_Clocks), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.Weak_Clocks),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_Clocks),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_Clocks)))

            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.Weak_AntennasAndReceivers), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.Weak_AntennasAndReceivers),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_AntennasAndReceivers),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_AntennasAndReceivers)))


            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.Weak_Intercom), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.Weak_Intercom),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_Intercom),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_Intercom)))


            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.Weak_Telephones), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.Weak_Telephones),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_Telephones),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_Telephones)))


            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.Weak_Data), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.Weak_Data),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_Data),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_Data)))

            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.Weak_Various), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.Weak_Various),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_Various),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.Weak_Various)))
        End With
        ' Horizontal layout places these nine buttons side by side rather than stacked.
        g.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Horizontal
        Return g
    End Function

    ''' <summary>
    ''' Builds the KNX group in the same pattern as the communications group, with seven category
    ''' buttons and InfraOwner "EIBA". Its title "EIBA/KNX" is a literal and is not looked up in the
    ''' string table.
    ''' </summary>
    Private Function GetKNXGroup() As RibbonGroup
        Dim g As New RibbonGroup("GroupEIBA", "EIBA/KNX") With {.InfraOwner = "EIBA"}
        With g.Tools
            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.EIBA_Sensors), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.EIBA_Sensors),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Sensors),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Sensors)))

            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.EIBA_Switches), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.EIBA_Switches),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Switches),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Switches)))

            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.EIBA_Control), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.EIBA_Control),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Control),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Control)))

            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.EIBA_Analog), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.EIBA_Analog),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Analog),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Analog)))

            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.EIBA_Binary), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.EIBA_Binary),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Binary),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Binary)))

            ' The key is built from the enum member name exactly as spelled, giving
            ' "EIBA_TranceiversTool". Any handler matching this key must use the same spelling.
            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.EIBA_Tranceivers), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.EIBA_Tranceivers),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Tranceivers),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Tranceivers)))


            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.EIBA_Various), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.EIBA_Various),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Various),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EIBA_Various)))
        End With
        g.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Horizontal
        Return g
    End Function

    ''' <summary>
    ''' Builds the net metering group, which mixes category-driven buttons with fixed-key buttons
    ''' that use product catalogue images. Its title is a literal, with " (Add-on)" written in.
    ''' </summary>
    Private Function GetNetMeteringGroup() As RibbonGroup
        Dim g As New RibbonGroup("GroupNetMetering", "Net metering (Add-on)") With {.InfraOwner = "NetMetering"}

        ' Each image name is fetched once from the Products manager singleton and then reused for
        ' both image arguments of its button.
        Dim ImageInverter As String = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.PVInverters)
        Dim ImageBattery As String = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.Batteries)
        Dim ImageString As String = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.PVModules)

        With g.Tools
            ' The key and caption come from Energy_MeterNetMetering, but both images come from the
            ' EnergyMeter category. The button therefore shares its icon with the plain energy
            ' meter.
            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.Energy_MeterNetMetering), "",
                Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.Energy_MeterNetMetering),
                Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EnergyMeter),
                Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.EnergyMeter)))


            ' "PV_InverterTool" is also the key of the inverter button in the PV parks group. Both
            ' buttons therefore raise the same command key.
            .Add(New StateButton("PV_InverterTool", "",
                _Strings.LocalizedString("PV_Inverter"), ImageInverter, ImageInverter))

            ' L takes an English caption and a Greek one, and this string is not taken from the
            ' _Strings table.
            .Add(New StateButton("PV_BatteryTool", "",
                L("Solar Battery", "Μπαταρία ηλιακών"), ImageBattery, ImageBattery))

            ' The AC and DC panel buttons use the same category-driven key, caption and image
            ' pattern as the other symbol groups.
            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.NetMeteringACPinakes), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.NetMeteringACPinakes),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.NetMeteringACPinakes),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.NetMeteringACPinakes)))

            .Add(New StateButton(String.Format("{0}Tool", Enumerations.SymbolCategory.NetMeteringDCPinakes), "",
            Libraries.SymbolGroup.ToolName(Enumerations.SymbolCategory.NetMeteringDCPinakes),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.NetMeteringDCPinakes),
            Libraries.SymbolGroup.ToolImage(Enumerations.SymbolCategory.NetMeteringDCPinakes)))


            ' The string button has a fixed key and uses the PV modules product image.
            .Add(New StateButton("PV_StringTool", "",
                L("PhotoVoltaics String", "Φωτοβολταϊκή στοιχειοσειρά"), ImageString, ImageString))


        End With
        g.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Horizontal
        Return g
    End Function


    ''' <summary>
    ''' Builds the PV parks group. Unlike the other symbol groups it sets no InfraOwner. Its title
    ''' is the localized "GroupPV" string with " (Add-on)" appended.
    ''' </summary>
    Private Function GetPvParksGroup() As RibbonGroup
        Dim g As New RibbonGroup("GroupPV", String.Concat(_Strings.LocalizedString("GroupPV"), " (Add-on)"))
        Dim ImageInverter As String = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.PVInverters)
        With g.Tools
            .Add(New StateButton("PV_InverterTool", "",
                 _Strings.LocalizedString("PV_Inverter"), ImageInverter, ImageInverter))

            ' The array, blocks and solar path buttons use fixed image paths rather than category
            ' or product lookups.
            .Add(New StateButton("PV_ArrayTool", "",
                 _Strings.LocalizedString("PV_String"), "electrical\pv_array16.png", "electrical\pv_array16.png"))

            ' The blocks and solar path buttons carry localized tooltips, whereas every other
            ' button here passes an empty tooltip.
            .Add(New StateButton("PV_BlocksTool", _Strings.LocalizedString("PVBlocksTooltip"),
                 _Strings.LocalizedString("PVBlocks"), "architectural\block_16_alt.png",
                 "architectural\block_16_alt.png"))

            .Add(New StateButton("SolarPathTool", _Strings.LocalizedString("SolarPathTooltip"),
                 _Strings.LocalizedString("SolarPath"), "drawings\vd_3d_orbit.png", "drawings\vd_3d_orbit.png"))
        End With
        ' The group and all its buttons are always built. The license check only decides whether
        ' the group is shown, and it is read once, when this method runs.
        g.Visible = LicensingUtils.HasPhotoVoltaicParkDesignerModule
        ' Vertical layout stacks the four buttons, unlike the horizontal symbol groups.
        g.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical
        Return g
    End Function

    ''' <summary>
    ''' Builds the Legends group: one large segmented popup menu holding a button for each legend
    ''' type.
    ''' </summary>
    Private Function GetLegendsGroup() As RibbonGroup
        Dim g As New RibbonGroup("Legends", L("Legends", "Υπομνήματα"))
        ' The menu has its own key, "LegendTool", and both a 16-pixel and a 32-pixel legend icon.
        Dim legendMenu As New PopupMenu("LegendTool", "", L("Legends", "Υπομνήματα"), "Architectural\legend_16.png", "Architectural\legend_32.png", Tool.ToolSize.Large)
        legendMenu.Style = PopupMenu.DropDownStyle.Segmented
        ' Each option key is "SymbolsLegendTool" plus the LegendType member name, for example
        ' "SymbolsLegendToolQuantities". All three buttons share the icons and the final "Legends"
        ' argument.
        legendMenu.Tools.Add(New OptionButton(String.Format("SymbolsLegendTool{0}", Elements.SymbolsLegend.LegendType.DistinctSymbols), L("Symbols legend", "Υπόμνημα Συμβόλων"), String.Empty, "Architectural\legend_16.png", "Architectural\legend_32.png", "Legends"))
        legendMenu.Tools.Add(New OptionButton(String.Format("SymbolsLegendTool{0}", Elements.SymbolsLegend.LegendType.Quantities), L("Symbols/Quantities legend", "Υπόμνημα συμβόλων/ποσοτήτων"), String.Empty, "Architectural\legend_16.png", "Architectural\legend_32.png", "Legends"))
        legendMenu.Tools.Add(New OptionButton(String.Format("SymbolsLegendTool{0}", Elements.SymbolsLegend.LegendType.QuantitiesPerRoom), L("Symbols/Quantities/Rooms legend", "Υπόμνημα συμβόλων/ποσοτήτων/δωματίων"), String.Empty, "Architectural\legend_16.png", "Architectural\legend_32.png", "Legends"))
        ' Tag holds the first option, the DistinctSymbols legend. This line reads Tools(0), so it
        ' must stay after at least one option has been added.
        legendMenu.Tag = legendMenu.Tools(0)

        g.AddTool(legendMenu)

        Return g

    End Function

#End Region

#Region " Implemented Properties "

    ''' <summary>
    ''' The getter reads the building from the current project. The setter discards its value, so
    ''' assigning Building has no effect, and the property follows whatever _project holds.
    ''' </summary>
    Public Property Building As VelmeMex.Architectural.Elements.Building Implements VelmeMex.Architectural.Tools.IEditingTools.Building
        Get
            Return _project.Building
        End Get
        Set(Value As VelmeMex.Architectural.Elements.Building)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets/A Label that is used to display information about the status of the dimensioning operations
    ''' </summary>
    Public Property StatusLabel As System.Windows.Forms.Label Implements VelmeMex.Architectural.Tools.IEditingTools.StatusLabel
        Get
            ' Returns whatever label was last assigned, or Nothing if the host never set one.
            Return _StatusLabel
        End Get
        Set(ByVal Value As System.Windows.Forms.Label)
            _StatusLabel = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets/A Tooltip object to be used with this tool for showing short tooltips
    ''' </summary>
    Public Property ToolTip As Architectural.UI.Tooltip Implements VelmeMex.Architectural.Tools.IEditingTools.ToolTip
        Get
            ' Returns the tooltip object supplied by the host, or Nothing if none was set.
            Return _ToolTip
        End Get
        Set(value As Architectural.UI.Tooltip)
            _ToolTip = value
        End Set
    End Property

    ''' <summary>
    ''' Retrieve a list with the module-specific commands not listed in the <see cref="Tools"/> 
    ''' </summary>
    Public ReadOnly Property CommandSet As List(Of String) Implements VelmeMex.Architectural.Tools.IEditingTools.CommandSet
        Get
            ' Each call returns a new list. A caller that adds or removes items changes only its
            ' own copy, not the command set itself.
            Return New List(Of String) From {"cableaddvertexbtn", "cabledeletevertexbtn",
                "DeletePVPanel", "MovePVPanel", "PVMonthlyOutput", "PVStringReport"}
        End Get
    End Property

    ''' <summary>
    ''' Gets/Sets/A Vectordraw Pro (pseudo-transparent) control used for rendering the drawing
    ''' </summary>
    Public Property VDControl As vdFramedControl Implements VelmeMex.Architectural.Tools.IEditingTools.VDControl
        Get
            ' Returns the framed drawing control the host assigned; this class does not create it.
            Return _VDControl
        End Get
        Set(ByVal Value As vdFramedControl)
            _VDControl = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets/A VectorDrawBaseControl base control used for rendering the view-independent drawing of the 3D projection of the project
    ''' </summary>
    Public Property VDControl3D As VectorDrawBaseControl Implements VelmeMex.Architectural.Tools.IEditingTools.VDControl3D
        Get
            ' Returns the 3D rendering control the host assigned, or Nothing if none was set.
            Return _VDControl3D
        End Get
        Set(ByVal Value As VectorDrawBaseControl)
            _VDControl3D = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Indicates whether a given element is relevant to this module
    ''' </summary>
    ''' <param name="e">The element in question</param>
    ''' <returns>True if the element belongs to the electrical module</returns>
    Public Function IsExtraTool(ByVal e As Architectural.Elements.Element) As Boolean Implements VelmeMex.Architectural.Tools.IEditingTools.IsExtraTool

        ' TypeOf also matches subclasses, so an element derived from any of these seven types
        ' counts as electrical. A Nothing argument fails every check and returns False.
        If TypeOf e Is Elements.eSymbol Then Return True
        If TypeOf e Is Elements.CableLine Then Return True
        If TypeOf e Is Elements.Inverter_Symbol Then Return True
        If TypeOf e Is Elements.Battery_Symbol Then Return True
        If TypeOf e Is Elements.PVStringFloorPlan Then Return True
        If TypeOf e Is Elements.PVArray_Symbol Then Return True
        If TypeOf e Is Elements.SymbolsLegend Then Return True
        Return False

    End Function

    ''' <summary>
    ''' The parameterless form delegates to the overload, passing the current project with Nothing
    ''' and False for the remaining arguments.
    ''' </summary>
    Public Function FormAttributeValues() As Dictionary(Of String, String) Implements VelmeMex.Architectural.Tools.IEditingTools.FormAttributeValues
        Return FormAttributeValues(_project, Nothing, False)
    End Function

End Class
End Namespace
