' Builds the ribbon toolset for the electrical distribution panel and reacts when its tools change
' state. The ToolSet getter builds the groups once and caches them in _toolSet. On each read, it
' merges that cached set with the active sub-view's toolset when both an active interface and an
' active node exist. UpdateMyToolset handles a changed tool key by its prefix: tree-view option
' keys refresh the view popup and reload the tree, and distribution-view keys switch the sub-panel
' through SetView. Every key is then passed on to the active sub-view. Some groups and tools
' appear only for particular application ids, license editions or a licensing check.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.DataFilter
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.Projects
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Tests
Imports VelmeMex.Applications.MainForms


Namespace UI

Partial Public Class pnlDistribution
    Inherits UserControl
    Implements Undo.IDataChanger, IHasHelp, IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions, ISetsHistoryCheckPoints, IPanelWithVDraw

    ''' <summary>
    ''' Builds the tool groups lazily on first read. Every later read reuses the cached _toolSet.
    ''' When a sub-view and a node are active, each read returns a new Toolset that combines this
    ''' panel's tools with the sub-view's tools, so a caller never holds one lasting combined
    ''' instance.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _toolSet Is Nothing Then
                ' This placeholder, named after the control, is replaced at the end of this block
                ' by the toolset that Toolset.GetToolset returns from the assembled groups.
                _toolSet = New Toolset(Name)

#Region "Left-Right Switch"

                ' The three tree-view options share the group key "PanelViewMode", so they belong
                ' together as one choice. Each Tag carries the PanelViews value for its mode. This
                ' button is the only one of the three that passes True in the final argument. Its
                ' key starts with "PanelView", which UpdateMyToolset matches without regard to
                ' case.
                Dim ToolPanelsViewPanel As New OptionButton("PanelViewPanels",
                      Me("ToolPanelsViewPanel"), Me("ToolTipPanelsViewPanel"),
                      "Common/node-tree.png", "Common/node-tree32.png", "PanelViewMode", Tool.ToolSize.Large, , , True) With {.Tag = Forms.PanelViews.Hierachical}


                Dim ToolPanelsViewLayer As New OptionButton("PanelViewLayers",
                     Me("ToolPanelsViewLayer"), Me("ToolTipPanelsViewLayer"),
                     "Common/Layers16.png", "Common/Layers32.png", "PanelViewMode", Tool.ToolSize.Large, , , False) With {.Tag = Forms.PanelViews.PerLevel}

                Dim ToolPanelsViewAlpha As New OptionButton("PanelViewAlpha",
                     Me("ToolPanelsViewAlpha"), Me("ToolTipPanelsViewAlpha"),
                     "Common/sort-alphabet-column.png", "Common/sort-alphabet-column32.png", "PanelViewMode", Tool.ToolSize.Large, , , False) With {.Tag = Forms.PanelViews.Alphabetical}

                ' The popup's key "TeeviewPopup" is the key UpdateMyToolset looks up to copy the
                ' chosen mode's icons and tooltip onto the popup. Its starting icon and tooltip
                ' match the hierarchical option.
                Dim PopupMenuView As New PopupMenu("TeeviewPopup", "", Me("ToolTipPanelsViewPanel"), "Common/node-tree.png",
                                                    "Common/node-tree32.png", Tool.ToolSize.Medium)
                PopupMenuView.Tools.Add(ToolPanelsViewPanel)
                PopupMenuView.Tools.Add(ToolPanelsViewLayer)
                PopupMenuView.Tools.Add(ToolPanelsViewAlpha)
                PopupMenuView.Style = PopupMenu.DropDownStyle.Standard

#End Region

                ' The print group holds the print button, the export popup and the
                ' modification-history button, all at small size.
                Dim PrintGroup As New RibbonGroup("PrintDistribution", "")
                Dim Print As New Button("Distribution-Print", "", Me("Print_Tooltip"),
                     "Common\print_16.png", "Common\print_16.png", Tool.ToolSize.Small, , True)
                Dim PopExport As New PopupMenu("PopExportDistribution, ", "", Me("Export"),
                    "Common\export_save_16.png", "Common\export_save_16.png", Tool.ToolSize.Small)
                Dim Modifications As New Button("ModificationHistory", "", Me("ModificationHistory"),
                                         "Common\table_16.png", "Common\table_16.png", Tool.ToolSize.Small,
                                         , True)
                PrintGroup.Tools.Add(Print)
                PrintGroup.Tools.Add(PopExport)
                PrintGroup.Tools.Add(Modifications)

                ' These export buttons are reached only through the PopExport popup menu, not
                ' placed directly in a ribbon group.
                Dim PAExportPDF As New Button("Distribution-PDF", Me("ExportPDF"), Me("ExportPDF"),
                     "Common\pdf.png", "Common\pdf.png", Tool.ToolSize.Small, , True)
                Dim PAExportDWG As New Button("Distribution-DWG", Me("ExportDWG"), Me("ExportDWG"),
                     "Common\dwg.png", "Common\dwg.png", Tool.ToolSize.Small, , True)
                Dim PAExportDWGWithLegend As New Button("Distribution-DWG-withlegend", Me("ExportDWGWithLegend"), Me("ExportDWGWithLegend_Tooltip"),
                     "Common\document_inspector.png", "Common\document_inspector.png", Tool.ToolSize.Small, , True)
                Dim PAExportToDrawing As New Button("Distribution-ToDrawing", Me("ExportToDrawing"), Me("ExportToDrawing_Tooltip"),
                     "Drawings\drawing_16.png", "Drawings\drawing_16.png", Tool.ToolSize.Small, , True)

                ' Only the PDF, DWG and to-drawing buttons are added to the popup, in that order.
                PopExport.Tools.Add(PAExportPDF)
                PopExport.Tools.Add(PAExportDWG)
                PopExport.Tools.Add(PAExportToDrawing)

                Dim PanelTools As New RibbonGroup("DistributionPanel", Me("ToolDistributionPanel"))

                ' The sub-panel buttons share the group key "DistributionViewMode". Each Tag holds
                ' the Type of the sub-panel that belongs to that button, and every key starts with
                ' "DistributionView", which routes a state change to SetView. Only this first
                ' button passes True in the final argument.
                Dim ToolNodeData As New OptionButton("DistributionViewPanels",
                    Me("ToolNodeData"), Me("ToolTipNodeData"),
                    "electrical/panel_red.png", "electrical\panelred32.png", "DistributionViewMode", Tool.ToolSize.Large, ,
                    , True) With {.Tag = GetType(pnlNodeData)}

                Dim ToolIncomer As New OptionButton("DistributionViewIncomer",
                   Me("ToolPinakesIncomer"), Me("ToolTipPinakesIncomer"),
                  "common\incomer.png", "common\incomer32.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                   False) With {.Tag = GetType(pnlIncomer)}

                Dim ToolCircuits As New OptionButton("DistributionViewCircuits",
                   Me("ToolPinakesCircuits"), Me("ToolTipPinakesCircuits"),
                  "Common\plug-fugue.png", "common\plug32.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                   False) With {.Tag = GetType(pnlCircuits)}

                Dim ToolSingleLine As New OptionButton("DistributionViewGraphic",
                    Me("ToolPinakesSingleLine"), Me("ToolTipPinakesSingleLine"),
                  "electrical\Busbars_start.png", "electrical\feeder_32.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                    False) With {.Tag = GetType(pnlSinglelineDiagram)}

                Dim ToolRISER As New OptionButton("DistributionViewRiser",
                    Me("ToolPinakesRiser"), Me("ToolTipPinakesRiser"),
                  "common\ups32x32.png", "common\ups32x32.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                    False) With {.Tag = GetType(pnlRiser)}

                Dim ToolBlock As New OptionButton("DistributionViewBlockDiagram",
                    Me("ToolBlockDiagram"), Me("ToolTipBlockDiagram"),
                  "electrical\BlockDiagram.png", "electrical\BlockDiagram.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                    False) With {.Tag = GetType(pnlBlockDiagram)}

                Dim ToolDimensions As New OptionButton("DistributionViewDimensions",
                    Me("ToolPinakesDimensions"), Me("ToolTipPinakesDimensions"),
                  "electrical\panel_16.png", "electrical\panel_32.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                    False) With {.Tag = GetType(pnlPinakasDimensions)}

                Dim ToolSelectivity As New OptionButton("DistributionViewSelectivity",
                   Me("ToolSelectivity"), Me("ToolTipSelectivity"),
                 "Electrical\selectivity_32.png", "Electrical\selectivity_32.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                   False) With {.Tag = GetType(pnlPinakasSelectivity)}

                Dim ToolVoltageDrop As New OptionButton("DistributionViewVoltageDrop",
                   Me("ToolVoltageDrop"), Me("ToolTipVoltageDrop"),
                 "Common\cable_voltage.png", "Common\cable_voltage32.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                   False) With {.Tag = GetType(pnlPinakasVoltageDrop)}

                Dim ToolShortCircuit As New OptionButton("DistributionViewShortCircuit",
                   Me("ToolShortCircuit"), Me("ToolTipShortCircuit"),
                 "Electrical\ShortCircuit32.png", "Electrical\ShortCircuit32.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                   False) With {.Tag = GetType(pnlPinakasShortCircuit)}

                Dim ToolBOQ As New OptionButton("DistributionViewBOQ",
                 Me("ToolBOQ"), Me("ToolTipBOQ"),
               "Common\table_sum.png", "Common\table_sum32.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                 False) With {.Tag = GetType(pnlPinakasBOQ)}

                Dim ToolLOM As New OptionButton("DistributionViewLOM",
                 Me("ToolLOM"), Me("ToolTipLOM"),
               "Common\table_plain.png", "Common\table_plain32.png", "DistributionViewMode", Tool.ToolSize.Large, , ,
                 False) With {.Tag = GetType(pnlPinakasLOM)}

                ' The order of these Add calls sets the order of the tools in the group,
                ' independent of the order they were declared. For example, the riser button comes
                ' after dimensions here even though it is declared before them.
                PanelTools.Tools.Add(ToolNodeData)
                PanelTools.Tools.Add(ToolIncomer)
                PanelTools.Tools.Add(ToolCircuits)
                PanelTools.Tools.Add(ToolSingleLine)
                PanelTools.Tools.Add(ToolBlock)
                PanelTools.Tools.Add(ToolDimensions)
                PanelTools.Tools.Add(ToolRISER)
                ' The short-circuit and voltage-drop views are added only when the current
                ' application id is 21. Selectivity also needs
                ' LicensingUtils.HasSelectivityStudyModule to be true. The BOQ and LOM views are
                ' always added last.
                If Application.Current.Id = 21 Then
                    PanelTools.Tools.Add(ToolShortCircuit)
                    PanelTools.Tools.Add(ToolVoltageDrop)

                    If LicensingUtils.HasSelectivityStudyModule Then
                        PanelTools.Tools.Add(ToolSelectivity)
                    End If
                End If
                PanelTools.Tools.Add(ToolBOQ)
                PanelTools.Tools.Add(ToolLOM)

                Dim MvGroup As New RibbonGroup("DistributionMV", Me("GroupMV"))

                MvGroup.AddTool(New Button("AddPinakasHV", "", Me("ToolTipAddPanelHV"),
                     "electrical\panel_red.png", "electrical\panel_red.png", Tool.ToolSize.Medium, , True))
                MvGroup.AddTool(New Button("AddTransformerHV", "", Me("ToolTipAddTransformerMV"),
                     "Common\transformer_red.png", "Common\transformer_red.png", Tool.ToolSize.Medium, , True))
                ' The MV generator button is added only for application id 21. The panel and
                ' transformer buttons above it are always present in the group.
                If Application.Current.Id = 21 Then
                    MvGroup.AddTool(New Button("AddMvGenerator", "", Me("ToolTipAddMvGenerator"),
                    "Electrical\windturbine16.png", "Electrical\windturbine16.png", Tool.ToolSize.Medium, , True))
                End If

                ' The MV group is shown for application id 21, or for any application whose
                ' license edition is "Pro". The check further down can hide it again.
                MvGroup.Visible = (Application.Current.Id = 21) OrElse Licensing.License.Instance.Edition = "Pro"

                Dim LvGroup As New RibbonGroup("DistributionLV", Me("GroupLV"))
                Dim PanelName = "electrical\panel_yellow.png"
                ' The icons for transformer, generator and UPS come from the product manager's
                ' image for each product category, rather than from fixed paths like the LV panel
                ' icon.
                Dim TransformerName = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.Transformers)
                Dim GeneratorName = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.DieselGeneratorSets)
                Dim UPSName = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.UninteruptedPowerSupplies)
                LvGroup.AddTool(New Button("AddPinakasLV", "", Me("ToolTipAddPanelLV"),
                     PanelName, PanelName, Tool.ToolSize.Medium, , True))
                LvGroup.AddTool(New Button("AddTransformerLV", "", Me("ToolTipAddTransformerLV"),
                TransformerName, TransformerName, Tool.ToolSize.Medium, , True))
                LvGroup.AddTool(New Button("AddGenerator", "", Me("ToolTipAddGenerator"),
                GeneratorName, GeneratorName, Tool.ToolSize.Medium, , True))
                LvGroup.AddTool(New Button("AddUPS", "", Me("ToolTipAddUPS"),
                UPSName, UPSName, Tool.ToolSize.Medium, , True))

                Dim PvGroup As New RibbonGroup("DistributionPV", Me("GroupPV"))
                Dim PVName = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.PVInverters)
                Dim BatteryName = VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.Batteries)
                PvGroup.AddTool(New Button("AddInverter", "", Me("ToolTipAddInverter"),
                PVName, PVName, Tool.ToolSize.Medium, , True))
                PvGroup.AddTool(New Button("AddBattery", "", Me("ToolTipAddBattery"),
                BatteryName, BatteryName, Tool.ToolSize.Medium, , True))


                ' The group title comes from SimpleLocalization.L, given an English and a Greek
                ' text, rather than from the control's own Me(...) lookup.
                Dim OptionsGroup As New RibbonGroup("DistributionOptions", SimpleLocalization.L("Distribution Tree", "Δέντρο διανομής"))

                ' The popup gets the same button-group string "1" that the calculate and reload
                ' buttons pass. The delete and auto-connect tools pass "2".
                PopupMenuView.ButtonGroup = "1"

                OptionsGroup.AddTool(PopupMenuView)

                Dim CalcButton As New Button("CalculateProject", Me("ToolCalculateProject"), Me("ToolTipCalculateProject"),
                                              "Common\calc_16x16.png", "Common\calc_32x32.png",
                                              , "1", True)
                OptionsGroup.AddTool(CalcButton)
                Dim ReloadButton As New Button("Reload", Me("ToolReload"), Me("ToolTipReload"),
                    "Common\refresh_16.png", "Common\refresh_32.png",
                    , "1", True)
                OptionsGroup.AddTool(ReloadButton)

                Dim DeleteButton As New Button("DeleteNode", "", Me("ToolTipDeleteNode"),
                                              "Common\Delete.png", "Common\node-delete-32.png",
                                              Tool.ToolSize.Medium, "2", True)
                OptionsGroup.AddTool(DeleteButton)

                ' The auto-connect toggle starts checked through the With initializer rather than
                ' through a constructor argument.
                Dim AutoConnect As New StateButton("AutoConnectSubNodes", Me("ToolAutoConnectSubNodes"), Me("ToolTipAutoConnectSubNodes"),
                                              "Electrical\plug-connect.png", "Electrical\plug-connect.png",
                                              , "2", , False) With {.Checked = True}
                OptionsGroup.AddTool(AutoConnect)

                Dim tvDiagramButton As New Button("ShowTreeDiagram", "Show tree diagram", "Show tree diagram",
                                      "Electrical\tree_diagram_32.png", "Electrical\tree_diagram_32.png",
                                      Tool.ToolSize.Large, , True)
                OptionsGroup.AddTool(tvDiagramButton)

                ' For application id 20 without the "Pro" edition, the MV group is hidden. In the
                ' options group, only the view popup, auto-connect, calculate and reload keep
                ' their visibility, and every other tool, such as delete and the tree-diagram
                ' button, is hidden. The empty Case branch is what leaves the listed keys
                ' untouched.
                If Application.Current.Id = 20 AndAlso Licensing.License.Instance.Edition <> "Pro" Then
                    MvGroup.Visible = False
                    For Each optionsTool As Tool In OptionsGroup.Tools
                        Select Case optionsTool.Key
                            Case PopupMenuView.Key, AutoConnect.Key, CalcButton.Key, ReloadButton.Key
                            Case Else
                                optionsTool.Visible = False
                        End Select
                    Next

                End If

                ' The final toolset places the groups in this order: MV, LV, PV, options,
                ' clipboard, print, sub-panel views, then the grid-view group. The clipboard and
                ' grid-view groups come from the shared RibbonGroups helpers for the current
                ' language.
                _toolSet = Toolset.GetToolset("TabElectricalDistribution", "Panels", "", {
                                              MvGroup, LvGroup, PvGroup, OptionsGroup, RibbonGroups.GetClipboardGroup(Application.Current.Language, True, False, False, True),
                                              PrintGroup,
                                              PanelTools,
                                               RibbonGroups.GetDBGridViewGroup(Application.Current.Language)
                                              })


            End If

            ' If either the active interface or the active node is missing, only the cached
            ' toolset is returned. Otherwise ActiveInterface must implement IHasToolSet, or the
            ' CType throws.
            If ActiveInterface Is Nothing OrElse ActiveNode Is Nothing Then
                Return _toolSet
            Else
                Return New Toolset({_toolSet, CType(ActiveInterface, IHasToolSet).ToolSet})
            End If

        End Get
    End Property

    ''' <summary>
    ''' Each time the ToolSet property is read here, the merged toolset may be rebuilt, so the
    ''' lookups below can find tools that belong to the active sub-view as well as this panel's own
    ''' tools. ToolKey must not be Nothing, because the prefix checks call ToLowerInvariant on it.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String,
                               e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ToolSet.UpdateToolState(ToolKey, e)

        ' A state change on the add-LV-panel button is handled immediately as an action, the same
        ' way a click would be.
        If ToolKey = "AddPinakasLV" Then
            Action(ToolKey, Nothing)
        End If
        ' The prefix check ignores case. For example, "PanelViewLayers" becomes "panelviewlayers",
        ' which matches, so the popup takes that option's icons and tooltip, and the tree is
        ' reloaded to show the new view mode.
        If ToolKey.ToLowerInvariant.StartsWith("panelview") Then
            ToolSet.GetTool("TeeviewPopup").IconSmall = ToolSet.GetTool(ToolKey).IconSmall
            ToolSet.GetTool("TeeviewPopup").IconLarge = ToolSet.GetTool(ToolKey).IconLarge
            ToolSet.GetTool("TeeviewPopup").Tooltip = ToolSet.GetTool(ToolKey).Tooltip
            LoadMyTree(Nothing)
        End If
        ' For example, "DistributionViewRiser" matches this prefix, so SetView runs. The keys of
        ' the three tree-view options never start with this prefix, so they never reach SetView.
        If ToolKey.ToLowerInvariant.StartsWith("distributionview") Then
            SetView()
        End If
        ' Recalculation runs only when the key is "autocalculate", automatic calculation is on,
        ' and a panel is active. Without an active panel, the state change causes no calculation
        ' here.
        If ToolKey.ToLowerInvariant = "autocalculate" AndAlso AutoCalculate AndAlso ActivePinakas IsNot Nothing Then
            ActivePinakas.CalculateCircuits(True)
        End If
        ' Every key is forwarded to the active sub-view, including keys already handled above.
        ' When ActiveInterface is set, it must implement IHasToolSet here, or the cast
        ' throws.
        If ActiveInterface IsNot Nothing Then
            CType(ActiveInterface, IHasToolSet).UpdateMyToolset(ToolKey, e)
        End If
    End Sub

End Class

End Namespace
