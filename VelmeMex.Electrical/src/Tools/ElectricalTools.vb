' Implements the editing-tools contract for the electrical discipline: it exposes the toolset
' events and builds the ribbon groups that hold the extra 2D drawing tools. ExtraEditor2DTools
' sets the order of the groups and includes some of them only when a license or application check
' passes. GetHighPowerGroup fills the power group with state buttons whose keys are built from
' symbol categories. The group builders read the shared _Strings field, so it must be assigned
' before ExtraEditor2DTools is read.
Imports VelmeMex.NationalStandards
Imports VelmeMex.Localization
Imports VelmeMex.Math
Imports VelmeMex.Data
Imports VelmeMex.Models
Imports VelmeMex.Projects
Imports VelmeMex.Imaging
Imports VelmeMex.Electrical.Enumerations
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Libraries.UI
Imports VelmeMex.Electrical.Projects.Model
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Documents
Imports VelmeMex.Architectural.UI
Imports VelmeMex.WindowsForms
Imports VectorDraw.Geometry
Imports vdControls
Imports vdObjects


Namespace Tools
	Partial Public Class ElectricalTools
		Implements Architectural.Tools.IEditingTools
#Region " Editing Tools Events "

		''' <summary>
		''' Each event is bound to its IEditingTools counterpart through Implements, so a host that
		''' subscribes through the interface receives whatever this class raises.
		''' </summary>
		Public Event UndoableCommand As Architectural.Tools.IEditingTools.UndoableCommandEventHandler Implements Architectural.Tools.IEditingTools.UndoableCommand
		Public Event UpdateVisualizedToolset As Architectural.Tools.IEditingTools.UpdateVisualizedToolsetEventHandler Implements Architectural.Tools.IEditingTools.UpdateVisualizedToolset
		Public Event GetTool As Architectural.Tools.IEditingTools.GetToolEventHandler Implements Architectural.Tools.IEditingTools.GetTool
		Public Event SetActiveTool As Architectural.Tools.IEditingTools.SetActiveToolEventHandler Implements Architectural.Tools.IEditingTools.SetActiveTool
		Public Event Generic As Architectural.Tools.IEditingTools.GenericEventHandler Implements Architectural.Tools.IEditingTools.Generic
		Public Event ResketchElements As Architectural.Tools.IEditingTools.ResketchElementsEventHandler Implements Architectural.Tools.IEditingTools.ResketchElements

#End Region

#Region " Declarations "

		''' <summary>
		''' Shared state of the partial class: the active project, the status label, the 2D and 3D
		''' drawing controls and the localized string table used to caption the tools.
		''' </summary>
		Private _project As ElectricalProject
		Private _StatusLabel As Label
		Private _VDControl As vdControls.vdFramedControl
		Private _VDControl3D As VectorDraw.Professional.Control.VectorDrawBaseControl
		Private _Strings As LocalizedStrings
		Private solarTools As SolarTools
		Private frmBrowseSymbols As frmBrowseElectricalSymbols
		''' <summary>
		''' WithEvents lets methods of this class handle the tooltip's events through Handles
		''' clauses.
		''' </summary>
		Private WithEvents _ToolTip As Architectural.UI.Tooltip
		Private _ActionDrawArgs As Object
		''' <summary>
		''' WithEvents lets methods of this class handle the project tree's events through Handles
		''' clauses.
		''' </summary>
		Private WithEvents _ProjectTree As System.Windows.Forms.TreeView
#End Region

		''' <summary>
		''' Returns the backing field as it stands; nothing here creates it, so the result is
		''' Nothing until the field is assigned.
		''' </summary>
		Public ReadOnly Property ToolProperties() As Architectural.Tools.ToolProperties Implements Architectural.Tools.IEditingTools.ToolProperties
			Get
				Return _ToolProperties
			End Get
		End Property

		''' <summary>
		''' Builds a new list of new groups on every read, so callers never share group instances.
		''' The order is power, net metering, low power, KNX, PV parks and legends. With neither the
		''' net-metering nor the PV-park license, the list holds four groups.
		''' </summary>
		Public ReadOnly Property ExtraEditor2DTools() As List(Of VelmeMex.WindowsForms.Toolsets.RibbonGroup) Implements Architectural.Tools.IEditingTools.ExtraEditor2DTools
			Get
                Dim _Groups As New List(Of WindowsForms.Toolsets.RibbonGroup)

				' The power group is always first and has no license check.
				_Groups.Add(GetHighPowerGroup)
                ' The net-metering group is added only when the floor-plan designer module is
                ' licensed.
                If LicensingUtils.HasNetMeteringFloorPlanDesignerModule Then
                    _Groups.Add(GetNetMeteringGroup)
                End If


                _Groups.Add(GetLowerPowerGroup)
                _Groups.Add(GetKNXGroup)

                ' The PV parks group needs both checks: the current application's id must equal 21
                ' and the PV park designer module must be licensed. If either check fails, the
                ' group is left out.
                If VelmeMex.Applications.Application.Current.Id = 21 Then
                    If LicensingUtils.HasPhotoVoltaicParkDesignerModule Then
                        _Groups.Add(GetPvParksGroup)
                    End If
                End If

				' The legends group is always added last.
				_Groups.Add(GetLegendsGroup)


				Return _Groups
			End Get
		End Property

		Private Function GetHighPowerGroup() As WindowsForms.Toolsets.RibbonGroup
			' The group key "GroupPower" is fixed, while its caption comes from the localized
			' table under the same key. InfraOwner is set to "Power".
			Dim _Group As New WindowsForms.Toolsets.RibbonGroup("GroupPower", _Strings.LocalizedString("GroupPower")) With {.InfraOwner = "Power"}
			' The image name comes from the product manager's PVInverters category and is used
			' only for the PV inverter button below, in place of a SymbolGroup image.
			Dim SmallIcon As String = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.PVInverters)

			With _Group.Tools
                ' Every category button follows the same pattern: the key is the enum name plus
                ' "Tool" (SymbolCategory.Sockets gives "SocketsTool"), the second argument is
                ' empty, the caption comes from SymbolGroup.ToolName, and the same image is passed
                ' for both image arguments. The buttons appear in the order they are added.
                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Pinakes), "", SymbolGroup.ToolName(SymbolCategory.Pinakes), SymbolGroup.ToolImage(SymbolCategory.Pinakes), SymbolGroup.ToolImage(SymbolCategory.Pinakes)))

                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Sockets), "", SymbolGroup.ToolName(SymbolCategory.Sockets), SymbolGroup.ToolImage(SymbolCategory.Sockets), SymbolGroup.ToolImage(SymbolCategory.Sockets)))

                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Wall_Switches), "", SymbolGroup.ToolName(SymbolCategory.Wall_Switches), SymbolGroup.ToolImage(SymbolCategory.Wall_Switches), SymbolGroup.ToolImage(SymbolCategory.Wall_Switches)))

                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Light_General), "", SymbolGroup.ToolName(SymbolCategory.Light_General), SymbolGroup.ToolImage(SymbolCategory.Light_General), SymbolGroup.ToolImage(SymbolCategory.Light_General)))
                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Light_LED), "", SymbolGroup.ToolName(SymbolCategory.Light_LED), SymbolGroup.ToolImage(SymbolCategory.Light_LED), SymbolGroup.ToolImage(SymbolCategory.Light_LED)))
                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Light_Fluorescent), "", SymbolGroup.ToolName(SymbolCategory.Light_Fluorescent), SymbolGroup.ToolImage(SymbolCategory.Light_Fluorescent), SymbolGroup.ToolImage(SymbolCategory.Light_Fluorescent)))

                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Appliances_Other), "", SymbolGroup.ToolName(SymbolCategory.Appliances_Other), SymbolGroup.ToolImage(SymbolCategory.Appliances_Other), SymbolGroup.ToolImage(SymbolCategory.Appliances_Other)))
                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Appliances_Cooking), "", SymbolGroup.ToolName(SymbolCategory.Appliances_Cooking), SymbolGroup.ToolImage(SymbolCategory.Appliances_Cooking), SymbolGroup.ToolImage(SymbolCategory.Appliances_Cooking)))
                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Appliances_Cleaning), "", SymbolGroup.ToolName(SymbolCategory.Appliances_Cleaning), SymbolGroup.ToolImage(SymbolCategory.Appliances_Cleaning), SymbolGroup.ToolImage(SymbolCategory.Appliances_Cleaning)))
                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Appliances_AirConditioning), "", SymbolGroup.ToolName(SymbolCategory.Appliances_AirConditioning), SymbolGroup.ToolImage(SymbolCategory.Appliances_AirConditioning), SymbolGroup.ToolImage(SymbolCategory.Appliances_AirConditioning)))

                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Engine), "", SymbolGroup.ToolName(SymbolCategory.Engine), SymbolGroup.ToolImage(SymbolCategory.Engine), SymbolGroup.ToolImage(SymbolCategory.Engine)))

                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.Earthings), "", SymbolGroup.ToolName(SymbolCategory.Earthings), SymbolGroup.ToolImage(SymbolCategory.Earthings), SymbolGroup.ToolImage(SymbolCategory.Earthings)))

                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.CableSymbol), "", SymbolGroup.ToolName(SymbolCategory.CableSymbol), SymbolGroup.ToolImage(SymbolCategory.CableSymbol), SymbolGroup.ToolImage(SymbolCategory.CableSymbol)))
                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.EnergyMeter), "", SymbolGroup.ToolName(SymbolCategory.EnergyMeter), SymbolGroup.ToolImage(SymbolCategory.EnergyMeter), SymbolGroup.ToolImage(SymbolCategory.EnergyMeter)))

                ' The cable line tool has no symbol category. Its key "CableLineTool", its
                ' localized caption key and its image path are literals here.
                .Add(New WindowsForms.Toolsets.StateButton("CableLineTool", "", _Strings.LocalizedString("CableLines"), "electrical\cableline_16.png", "electrical\cableline_16.png"))


                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.JunctionBox), "", SymbolGroup.ToolName(SymbolCategory.JunctionBox), SymbolGroup.ToolImage(SymbolCategory.JunctionBox), SymbolGroup.ToolImage(SymbolCategory.JunctionBox)))


                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.EVChargingStation), "", SymbolGroup.ToolName(SymbolCategory.EVChargingStation), SymbolGroup.ToolImage(SymbolCategory.EVChargingStation), SymbolGroup.ToolImage(SymbolCategory.EVChargingStation)))


                ' This is the only category button that takes its image from the product manager
                ' rather than from SymbolGroup.ToolImage.
                .Add(New WindowsForms.Toolsets.StateButton(String.Format("{0}Tool", SymbolCategory.PVInverters), "", SymbolGroup.ToolName(SymbolCategory.PVInverters), SmallIcon, SmallIcon))


            End With

			' The tools are laid out horizontally inside the group.
			_Group.ToolsLayoutDirection = WindowsForms.Toolsets.RibbonGroup.LayoutDirection.Horizontal

			' A new group instance is returned on each call, which matches the way
			' ExtraEditor2DTools rebuilds its list on every read.
			Return _Group
		End Function

	End Class
End Namespace
