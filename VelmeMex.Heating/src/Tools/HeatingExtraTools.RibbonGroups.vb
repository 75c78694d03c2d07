' Builds the heating application's ribbon groups and reports which commands it handles, through
' the IEditingTools members implemented here. Each private Get…Group function creates a new
' RibbonGroup and fills it with buttons whose string keys identify the tool. Groups for licensed
' features set Visible from a VelmeMex.Licensing.Utils flag that is read once, at build time.
' ExtraViewer3DTools builds 3D viewer element toggles from the project's current view settings,
' CommandSet returns lower-case command keys, and ApplicationCaresAboutFlats reports a constant.
Imports VelmeMex.ApplicationMaster
Imports VelmeMex.Applications
Imports VelmeMex.Geometry
Imports VelmeMex.Geometry.TPoint
Imports VelmeMex.WindowsForms.Toolsets

Namespace Tools

    Partial Public Class HeatingExtraTools
        Implements VelmeMex.Architectural.Tools.IEditingTools

#Region " Fields "

#End Region

#Region " PipeSuspensionAddins - Toolsets Handling "

        ''' <summary>
        ''' Three state buttons for the slab and tile commands, each passing one image path for both
        ''' image arguments. The group stacks its tools vertically. HasUFHDryTypeModule is copied
        ''' into Visible only when this function runs, so a group built earlier keeps the value it
        ''' had then.
        ''' </summary>
        Private Function GetUFHDryGroup() As RibbonGroup
            Dim stCreate As String = "heating\fheat_slab_16.png"
            Dim stAdd As String = "heating\fheat_add_tile_16.png"
            Dim stDelete As String = "heating\fheat_delete_tile_16.png"
            ' The caption and button texts come from _Strings.LocalizedString resource keys. The
            ' ducted and duct groups below instead pass English and Greek text pairs straight to
            ' SimpleLocalization.L.
            Dim Grp As New RibbonGroup("GroupUFHDry", _Strings.LocalizedString("Tool_DryFloorHeating"))
            Grp.Tools.Add(New StateButton("UFHDryCreateSlab", "", _Strings.LocalizedString("Tool_UFSHAddSlab"), stCreate, stCreate, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("UFHDryAddTiles", "", _Strings.LocalizedString("Tool_UFHFillTiles"), stAdd, stAdd, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("UFHDryDeleteTiles", "", _Strings.LocalizedString("Tool_UFHDeleteTile"), stDelete, stDelete, Tool.ToolSize.Normal))

            Grp.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical
            Grp.Visible = VelmeMex.Licensing.Utils.HasUFHDryTypeModule
            Return Grp
        End Function

        ''' <summary>
        ''' The fan coil image is looked up from the product manager's FCUnit category, while the
        ''' duct and the four diffuser buttons use fixed image paths. No layout direction is set, so
        ''' this group keeps whatever RibbonGroup uses by default.
        ''' </summary>
        Private Function GetDuctedFanCoilUnitsGroup() As RibbonGroup
            Dim stFCUImage As String = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.FCUnit)
            Dim stAirDuct As String = "heating\pipe1_16.png"
            Dim stSupply As String = "Common\diffuser_ceiling_supply_16.png"
            Dim stReturn As String = "Common\diffuser_ceiling_return_16.png"
            Dim stWallSupply As String = "Common\diffuser_wall_supply_16.png"
            Dim stWallReturn As String = "Common\diffuser_wall_return_16.png"

            Dim Grp As New RibbonGroup("GroupDuctedFanCoilUnits", SimpleLocalization.L("Ducted", "Καναλάτα"))
            Grp.Tools.Add(New StateButton("DuctedFanCoilTool", "", SimpleLocalization.L("Ducted fan coil unit", "Καναλάτη μονάδα ανεμιστήρα στοιχείου"), stFCUImage, stFCUImage, Tool.ToolSize.Normal))
            ' GetDuctDesignerGroup also adds a button keyed FlexibleAirDuctTool with the same
            ' image. Whatever handles that key serves the button in either group.
            Grp.Tools.Add(New StateButton("FlexibleAirDuctTool", "", SimpleLocalization.L("Flexible round air duct", "Εύκαμπτος στρογγυλός αεραγωγός"), stAirDuct, stAirDuct, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("AirDiffuserCeilingSupplyTool", "", SimpleLocalization.L("Ceiling Supply Diffuser", "Στόμιο οροφής προσαγωγής"), stSupply, stSupply, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("AirDiffuserCeilingReturnTool", "", SimpleLocalization.L("Ceiling Return Diffuser", "Στόμιο Οροφής επιστροφής"), stReturn, stReturn, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("AirDiffuserWallSupplyTool", "", SimpleLocalization.L("Wall Supply Diffuser", "Στόμιο Τοίχου προσαγωγής"), stWallSupply, stWallSupply, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("AirDiffuserWallReturnTool", "", SimpleLocalization.L("Wall Return Diffuser", "Στόμιο Τοίχου επιστροφής"), stWallReturn, stWallReturn, Tool.ToolSize.Normal))

            ' Gated by the licensing flag, read once here like the other gated groups.
            Grp.Visible = VelmeMex.Licensing.Utils.HasDuctedFanCoilUnitsModule
            Return Grp
        End Function

        ''' <summary>
        ''' Two of the three images come from product categories (HeatRecVentil and AirDiffuser)
        ''' rather than fixed paths. The group is shown only when HasDuctDesignerModule is true at
        ''' build time.
        ''' </summary>
        Private Function GetDuctDesignerGroup() As RibbonGroup
            Dim stHRVImage As String = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.HeatRecVentil)
            Dim stAirDuct As String = "heating\pipe1_16.png"
            Dim stAirDiffuser As String = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.AirDiffuser)

            Dim Grp As New RibbonGroup("GroupDuctDesigner", SimpleLocalization.L("Air Ducts", "Αεραγωγοί"))
            Grp.Tools.Add(New StateButton("HeatRecoveryVentilatorTool", "", SimpleLocalization.L("Heat Recovery Ventilator", "Εξαεριστήρας με ανάκτηση θερμότητας (VAM)"), stHRVImage, stHRVImage, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("FlexibleAirDuctTool", "", SimpleLocalization.L("Flexible round air duct", "Εύκαμπτος στρογγυλός αεραγωγός"), stAirDuct, stAirDuct, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("AirDiffuserTool", "", SimpleLocalization.L("Air Diffuser", "Στόμιο Αέρα"), stAirDiffuser, stAirDiffuser, Tool.ToolSize.Normal))

            Grp.Visible = VelmeMex.Licensing.Utils.HasDuctDesignerModule
            Return Grp
        End Function

        ''' <summary>
        ''' This group sets no Visible value, so it does not depend on a licensing flag the way the
        ''' three groups above do. The manifold button takes its image from the Renovation product
        ''' category.
        ''' </summary>
        Private Function GetPipingGroup() As RibbonGroup
            Dim stDoublePipe As String = "heating\pipes_16.png"
            Dim stLoopPipe As String = "heating\pipe1_16.png"
            Dim stColumn As String = "heating\pipe_column_16.png"
            Dim stManifold As String = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.Renovation)

            ' Like the dry group, labels here come from _Strings resource keys.
            Dim Grp As New RibbonGroup("GroupPiping", _Strings.LocalizedString("GroupPiping"))
            Grp.Tools.Add(New StateButton("DoublePipeTool", "", _Strings.LocalizedString("Tool_DoublePipe"), stDoublePipe, stDoublePipe, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("LoopPipeTool", "", _Strings.LocalizedString("Tool_LoopPipe"), stLoopPipe, stLoopPipe, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("RiserColumnTool", "", _Strings.LocalizedString("Tool_RiserColumn"), stColumn, stColumn, Tool.ToolSize.Normal))
            Grp.Tools.Add(New StateButton("ManifoldTool", "", _Strings.LocalizedString("Tool_Manifold"), stManifold, stManifold, Tool.ToolSize.Normal))

            Grp.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical
            Return Grp
        End Function

        ''' <summary>
        ''' Three plain buttons followed by a segmented legend popup. The keys ProjectCalculate,
        ''' ProjectPipesTagSettings and ProjectObjectsLegendSettings also appear in the fixed
        ''' CommandSet list, so renaming one here means renaming it there too.
        ''' </summary>
        Private Function GetVariousGroup() As RibbonGroup
            Dim stCalcs As String = "common\calc_16x16.png"
            Dim stPipeTag As String = "drawings\attribute_16.png"
            Dim stLegends As String = "common\checklist_16.png"

            Dim stLegendLarge As String = "Architectural\legend_32.png"
            Dim stLegendSmall As String = "Architectural\legend_16.png"

            Dim stCalculateToolTip As String = SimpleLocalization.L("Opens the dialog form with Calculation and check of the building model objects", "Ανοίγει η φόρμα διαλόγου με τον Υπολογισμό και έλεγχο των αντικειμένων του κτιριακού μοντέλου")
            Dim stPipesTagSettings As String = SimpleLocalization.L("Opens the dialog form with the pipes tag settings of whole project", "Ανοίγει η φόρμα διαλόγου με τις ρυθμίσεις των ετικετών σωλήνων όλου του Έργου")
            Dim stObjectsLegendSettings As String = SimpleLocalization.L("Opens the dialog form with the objects legends settings of whole project", "Ανοίγει η φόρμα διαλόγου με τις ρυθμίσεις των λεζαντών των αντικειμένων όλου του Έργου")

            Dim stAdd As String = SimpleLocalization.L("Add to floorplan one dynamic legend", "Προσθέτει στην κάτοψη ένα δυναμικό υπόμνήμα")

            Dim Grp As New RibbonGroup("Various", SimpleLocalization.L("Various", "Διάφορα"))

            ' Unlike the StateButtons elsewhere in this file, these Buttons pass a visible caption
            ' and a separate descriptive tooltip.
            Grp.Tools.Add(New WindowsForms.Toolsets.Button("ProjectCalculate", SimpleLocalization.L("Project", "Έργου"), stCalculateToolTip, stCalcs, stCalcs, Tool.ToolSize.Normal, "", True, True))
            Grp.Tools.Add(New WindowsForms.Toolsets.Button("ProjectPipesTagSettings", SimpleLocalization.L("Tag", "Ετικέτα"), stPipesTagSettings, stPipeTag, stPipeTag, Tool.ToolSize.Normal, "", True, True))
            Grp.Tools.Add(New WindowsForms.Toolsets.Button("ProjectObjectsLegendSettings", SimpleLocalization.L("Legend", "Λεζάντα"), stObjectsLegendSettings, stLegends, stLegends, Tool.ToolSize.Normal, "", True, True))

            ' The popup itself carries the add-legend tooltip and separate small and large legend
            ' images, which every option below reuses.
            Dim pLegends As New PopupMenu("LegendTool", "", stAdd, stLegendSmall, stLegendLarge)
            pLegends.Style = PopupMenu.DropDownStyle.Segmented
            ' Each option key is "SymbolsLegendTool" joined to a LegendType member name. For
            ' example, RadiatorsPerRoom gives "SymbolsLegendToolRadiatorsPerRoom", so renaming an
            ' enum member changes the key. All five options share the "Legends" group name.
            pLegends.Tools.Add(New OptionButton("SymbolsLegendTool" & Elements.SymbolsLegend.LegendType.UFHCircuitsPerRoom.ToString(), SimpleLocalization.L("UFH circuits legend", "Υπόμνημα Ενδοδαπέδια κυκλωμάτων"), String.Empty, stLegendSmall, stLegendLarge, "Legends"))
            pLegends.Tools.Add(New OptionButton("SymbolsLegendTool" & Elements.SymbolsLegend.LegendType.UFHCircuitsPerManifold.ToString(), SimpleLocalization.L("Manifolds legend", "Υπόμνημα συλλεκτών"), String.Empty, stLegendSmall, stLegendLarge, "Legends"))
            pLegends.Tools.Add(New OptionButton("SymbolsLegendTool" & Elements.SymbolsLegend.LegendType.RadiatorsPerRoom.ToString(), SimpleLocalization.L("Radiators legend", "Υπόμνημα Θερμαντικών σωμάτων"), String.Empty, stLegendSmall, stLegendLarge, "Legends"))
            pLegends.Tools.Add(New OptionButton("SymbolsLegendTool" & Elements.SymbolsLegend.LegendType.FCUsPerRoom.ToString(), SimpleLocalization.L("Fan-Coil Units legend", "Υπόμνημα Fan-Coil Units"), String.Empty, stLegendSmall, stLegendLarge, "Legends"))
            pLegends.Tools.Add(New OptionButton("SymbolsLegendTool" & Elements.SymbolsLegend.LegendType.RoomCoverageRate.ToString(), SimpleLocalization.L("Coverage rate legend", "Υπόμνημα ποσοστού κάλυψης"), String.Empty, stLegendSmall, stLegendLarge, "Legends"))
            ' Tag holds the first option, the UFHCircuitsPerRoom legend. Tools(0) relies on the
            ' five Adds above having run first.
            pLegends.Tag = pLegends.Tools(0)

            ' The popup is added through AddTool rather than Tools.Add, as the 3D calculation
            ' buttons also are.
            Grp.AddTool(pLegends)
            Return Grp
        End Function

        ''' <summary>
        ''' Every read of this property builds new groups and buttons, so callers never share
        ''' instances between reads. Each toggle receives the matching _project.ViewSettings flag as
        ''' it stands at the moment of the read, so the settings must be loaded before the property
        ''' is read.
        ''' </summary>
        Public ReadOnly Property ExtraViewer3DTools As List(Of RibbonGroup) _
            Implements VelmeMex.Architectural.Tools.IEditingTools.ExtraViewer3DTools
            Get

                Dim tGroup3DElements As New RibbonGroup("Group3DHeating", _Strings.LocalizedString("GroupViewer3DElements"))
                Dim stRadiators As String = "heating\radiator_16.png"
                Dim stFCUs As String = "common\fancoilunit.png"
                Dim stWaterBoilers As String = "common\boiler.png"
                Dim stManifolds As String = "heating\collector_16.png"
                Dim stPipes As String = "heating\pipes_16.png"
                Dim stFloorHeating As String = "heating\floorheating_16.png"
                Dim stHeatPumps As String = "heating\heatpump_16.png"
                Dim stHeatingBoilers As String = "heating\wall_hung_boiler_16.png"

                ' The first four toggles pass "1" and the last four pass "2" in the same argument
                ' slot. Keep that pairing if you reorder the buttons.
                tGroup3DElements.Tools.Add(New StateButton("ViewRadiators", "", _Strings.LocalizedString("Tool_Radiator"), stRadiators, stRadiators, Tool.ToolSize.Normal, "1", Nothing, _project.ViewSettings.ViewRadiators))
                tGroup3DElements.Tools.Add(New StateButton("ViewFCUs", "", _Strings.LocalizedString("Tool_FCU"), stFCUs, stFCUs, Tool.ToolSize.Normal, "1", Nothing, _project.ViewSettings.ViewFCUs))
                tGroup3DElements.Tools.Add(New StateButton("ViewDHWBoilers", "", _Strings.LocalizedString("Tool_DHWBoiler"), stWaterBoilers, stWaterBoilers, Tool.ToolSize.Normal, "1", Nothing, _project.ViewSettings.ViewBoilers))
                tGroup3DElements.Tools.Add(New StateButton("ViewManifolds", "", _Strings.LocalizedString("Tool_Manifold"), stManifolds, stManifolds, Tool.ToolSize.Normal, "1", Nothing, _project.ViewSettings.ViewManifolds))
                tGroup3DElements.Tools.Add(New StateButton("ViewPipes", "", _Strings.LocalizedString("Tool_Pipe"), stPipes, stPipes, Tool.ToolSize.Normal, "2", Nothing, _project.ViewSettings.ViewPipes))
                tGroup3DElements.Tools.Add(New StateButton("ViewFloorHeating", "", _Strings.LocalizedString("Tool_FloorHeating"), stFloorHeating, stFloorHeating, Tool.ToolSize.Normal, "2", Nothing, _project.ViewSettings.ViewFloorHeatingCircuits))
                tGroup3DElements.Tools.Add(New StateButton("ViewHeatPumps", "", _Strings.LocalizedString("Tool_HeatPumpMono"), stHeatPumps, stHeatPumps, Tool.ToolSize.Normal, "2", Nothing, _project.ViewSettings.ViewHeatPumps))
                tGroup3DElements.Tools.Add(New StateButton("ViewHeatingBoilers", "", _Strings.LocalizedString("Tool_HeatingBoiler"), stHeatingBoilers, stHeatingBoilers, Tool.ToolSize.Normal, "2", Nothing, _project.ViewSettings.ViewHeatingBoilers))

                tGroup3DElements.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical

                Dim tGroup3DCalcChecks As New RibbonGroup("GroupCalculations3D", _Strings.LocalizedString("GroupCalculationsChecks"))
                Dim stCalculateText As String = _Strings.LocalizedString("RecalculateHeatLosses")
                Dim stCalculateToolTip As String = _Strings.LocalizedString("RecalculateHeatLosses_Tooltip")
                Dim stStatusButton As String = "OK"
                Dim stStatusToolTip As String = _Strings.LocalizedString("CalcStatus_Tooltip")
                Dim stCalchImage As String = "heating\calculate_32.png"
                Dim stOKImage As String = "heating\page_check_32.png"
                tGroup3DCalcChecks.AddTool(New WindowsForms.Toolsets.Button("RecalcHeatLosses3D", stCalculateText, stCalculateToolTip, "**" & stCalchImage, stCalchImage, Tool.ToolSize.Large, "", True, True))
                tGroup3DCalcChecks.AddTool(New WindowsForms.Toolsets.Button("CalcStatus3D", stStatusButton, stStatusToolTip, stOKImage, stOKImage, Tool.ToolSize.Large, "", True, True))

                Return New List(Of RibbonGroup)({tGroup3DElements})
            End Get
        End Property

        ''' <summary>
        ''' Starts from ten fixed command keys and adds the tool keys of the active floor's
        ''' selection when it holds exactly one element. The list is rebuilt on every read, so it
        ''' follows the current selection.
        ''' </summary>
        Public ReadOnly Property CommandSet As List(Of String) _
            Implements Architectural.Tools.IEditingTools.CommandSet
            Get
                Dim colCommands As New List(Of String)({"RecalcRoom", "ProjectCalculate", "ProjectPipesTagSettings", "ProjectObjectsLegendSettings",
                                                         "RoomSurfacesTable", "HeatLossCalculationSheet", "HydroNet", "RecalcHeatLosses2D",
                                                         "RecalcHeatLosses3D", "AppSpecificDebugAction"})
                ' Every entry is converted to invariant lower case, for example
                ' "RecalcHeatLosses3D" becomes "recalcheatlosses3d". Any lookup against this list
                ' must therefore use lower case as well.
                colCommands = colCommands.Select(Function(cnn As String) cnn.ToLowerInvariant()).ToList()

                ' With no selection or with several selected elements, only the ten fixed keys are
                ' returned. Duplicate keys are not removed, so a tool key that matches a fixed
                ' command appears twice.
                If Building.ActiveFloor.Selection.Count = 1 Then
                    Dim tSelected = Building.ActiveFloor.Selection(0)
                    For Each tool In Toolset(tSelected).GetTools(True, True, True)
                        ' Tool keys are lower-cased the same way as the fixed list, keeping the
                        ' whole list in one casing.
                        colCommands.Add(tool.Key.ToLowerInvariant())
                    Next
                End If

                Return colCommands
            End Get
        End Property

        ''' <summary>
        ''' A constant that does not depend on the project or the selection.
        ''' </summary>
        Public ReadOnly Property ApplicationCaresAboutFlats As Boolean _
            Implements VelmeMex.Architectural.Tools.IEditingTools.ApplicationCaresAboutFlats
            Get
                ' Returned unconditionally.
                Return True
            End Get
        End Property

#End Region

    End Class

End Namespace
