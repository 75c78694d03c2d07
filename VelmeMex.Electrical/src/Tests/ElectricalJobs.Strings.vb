Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries

Namespace Tests

    Partial Public Class ElectricalJobs

        <TestMethod()> Public Sub PropertyGridsFindTheStringsOfTheirObjects()
            ' The grids read an object's row and category names from langres\ObjectInfo under the
            ' name its ResourceFile gives (the switchgear material's and the feeder's in the libraries);
            ' the settings pages and the motor dialog under the type's.
            Dim rows As New Dictionary(Of String, DataTypes.IHasResources) From {
                {"ConnectionHeight", New eSymbol}, {"CableLength", New CableLine}, {"ModelFamily", New Inverter_Symbol}, {"Capacity", New Battery_Symbol},
                {"kWp", New PVArray_Symbol}, {"XAxisAngle", New PVStringFloorPlan}, {"RatedPower", New NetMeteringPackage}, {"V1", New Products.TransformerTable}, {"Ump", New PVString},
                {"ApplicationField", New Material}, {"FeedCode", New Feeder}}
            For Each r In rows
                Dim strings = Localization.ResourceFiles.LoadLocalizedObjectInfo(r.Value.ResourceFile, "English")
                Assert.IsTrue(strings.ContainsKey("Name_" & r.Key) AndAlso strings.Keys.Any(Function(k) k.StartsWith("Cat_")), r.Value.ResourceFile)
            Next
            ' The solar path's grid (PV) names its rows from Architectural.Elements.SolarPath.
            Assert.IsTrue(Localization.ResourceFiles.LoadLocalizedObjectInfo(New Architectural.Elements.SolarPath().ResourceFile, "English").ContainsKey("SunsDistance"))
            Dim network As New UI.pnlSettingsView.PropertySubset(New Settings, {"DUmaxTotal_light"})
            Assert.AreEqual("Maximum total voltage drop, lighting circuits", network.GetProperties()(0).DisplayName)
            Dim motor As New UI.pnlSettingsView.PropertySubset(New Load, {"MotorIStartToInRatio"})
            Assert.AreEqual("Starting current to rated current (Ist/In)", motor.GetProperties()(0).DisplayName)
            ' The inverter's and battery's grids list their Name under the element's General category;
            ' the Climate data page names the project's rows from Electrical.ElectricalProject.
            For Each s As DataTypes.IHasResources In {New Inverter_Symbol, New Battery_Symbol}
                Assert.IsTrue(Localization.ResourceFiles.LoadLocalizedObjectInfo(s.ResourceFile, "English").ContainsKey("Cat_General"), s.ResourceFile)
            Next
            Dim project As New ElectricalProject("Job strings", ElectricalStandard.HD384, "")
            Dim climate As New UI.pnlSettingsView.PropertySubset(project, {"NationalStandard", "ClimateZone"})
            Assert.AreEqual("National standard|Climate zone", String.Join("|", climate.GetProperties().Cast(Of ComponentModel.PropertyDescriptor).Select(Function(p) p.DisplayName)))
            ' Its standard, from the program's national_standards.lib, shows by its name.
            Dim standard = climate.GetProperties()(0)
            Assert.AreEqual("TOTEE 20701-1/2017 (Greece)", standard.Converter.ConvertToString(standard.GetValue(climate)))
            ' The materials settings page and the medium-voltage cable dialog read plain English.
            Using materials As New UI.pnlElectricalMaterials(project)
                Assert.AreEqual("In = 25 A may be selected", materials.CheckPermitted_25A_RCDCheck.Text)
                Assert.AreEqual("Default MCB for new feeders", materials.GroupDefaultMCBforNewFeeders.Text)
            End Using
            Dim mv As New Pinakas(project.ElectricalSettings, "Incomer", Nothing, "MV1", NodeTypeID.MediumVoltage)
            Using dialog As New UI.frmIEC60502_2_SelectCable(mv.IncomerCircuit.Cable, project.ElectricalSettings)
                StringAssert.StartsWith(dialog.Text, "IEC 60502-2:2014, Cable selection ,")
                Assert.AreEqual("Directly in the ground|In ducts in the ground|In air, on cable trays", String.Join("|", dialog.CbInstallationMethod.Items.Cast(Of Object)))
                Assert.AreEqual("Ladder supports, horizontal", dialog.cbCableTraysSystem.Items(2).ToString)
                Assert.AreEqual("Correction factors for cables in the ground", dialog.GroupInstallationMethod_D.Text)
            End Using
            Using dialog As New UI.frmHD384SelectCable(New Pinakas(project.ElectricalSettings, "Board", Nothing, "B1", NodeTypeID.LowVoltage).IncomerCircuit.Cable, project.ElectricalSettings)
                StringAssert.StartsWith(dialog.Text, "HD 384, Cable selection ,")
                Assert.AreEqual("Bunched in air, on a surface or enclosed", dialog.cbAirArrangement.Items(0).ToString)
            End Using
            ' The symbol's grid names its load categories and heads every row; the cables library shows its items by their strings.
            Dim pg As New VelmeMex.WindowsForms.XPropertyGrid("English")
            Dim symbol As New eSymbol
            ClickToolAt("SocketsTool", Nothing).InitializePropertyGrid(pg, New List(Of Architectural.Elements.Element) From {symbol})
            pg.Source = symbol
            Assert.AreEqual("All categories|Lighting and devices|Machinery", String.Join("|", pg.Properties("LoadCategory").ComboBoxItems))
            Assert.IsFalse(pg.Properties.Any(Function(p) p.CategoryCaption = ""))
            ' The room's grid heads its categories and names its rows from Architectural.Elements.Room.
            Dim room As New Architectural.Elements.Room With {.Name = "Kitchen"}
            pg = New VelmeMex.WindowsForms.XPropertyGrid("English")
            ClickToolAt("RoomTool", Nothing).InitializePropertyGrid(pg, New List(Of Architectural.Elements.Element) From {room})
            pg.Source = room
            Assert.AreEqual("General|Appearance|Room name text", String.Join("|", pg.Properties.GroupBy(Function(p) p.Category).Select(Function(g) g.First.CategoryCaption)))
            Assert.AreEqual("Floor area|Text height|Text position", String.Join("|", {"Area", "TextHeight", "TextPoint"}.Select(Function(k) pg.Properties(k).Name)))
            Using cables As New Libraries.UI.pnlLibCables, f As New Form
                f.Controls.Add(cables) : f.Show()
                For Each n In {cables.MyTree.Nodes(0), cables.MyTree.Nodes(0).Nodes(0), cables.MyTree.Nodes(0).Nodes(0).Nodes(0)}
                    cables.MyTree.SelectedNode = n
                    Dim strings = UI.pnlSettingsView.PropertySubset.ObjectInfo(n.Tag)
                    Assert.IsTrue(ComponentModel.TypeDescriptor.GetProperties(cables.Grid.SelectedObject).Cast(Of ComponentModel.PropertyDescriptor).All(Function(p) strings.ContainsValue(p.DisplayName)), n.Text)
                Next
            End Using
            ' Every shipped cable type says in its Application row what it is for.
            Assert.IsFalse(Cables.SharedLib().GetAllCableTypes.Any(Function(t) t.Application = "English Application"))
            ' Words where keys or placeholders showed: a placed socket's and PV string's undo, the board tree's move items, the circuits library's
            ' titles, the circuits view's synchronize tool; then any align/distribute tooltip of two selected sockets not found, and any window or door row without a name.
            ClickToolAt("SocketsTool", New Geometry.Point(3, 3, 0))
            ClickToolAt("SocketsTool", New Geometry.Point(6, 4, 0))
            Dim shown As New List(Of String) From {VelmeMex.Tests.Abbreviations.frm.Toolset.GetTool("Undo").Tooltip}
            ClickToolAt("PV_StringTool", New Geometry.Point(40, 40, 0))
            shown.Add(VelmeMex.Tests.Abbreviations.frm.Toolset.GetTool("Undo").Tooltip)
            PlanProject.Building.Elements.Remove(PlanProject.Building.Elements.OfType(Of PVStringFloorPlan).Last)
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            shown.AddRange({dist.cmnuMoveNodeUp.Text, dist.cmnuMoveNodeDown.Text})
            Dim circuits As New Localization.LocalizedStrings("electrical\pnlLibCircuits_English")
            shown.AddRange({circuits("MsgCategoryDuplicatesTitle"), circuits("ExportFileBrowseTitle")})
            Dim circuitsView As New Localization.LocalizedStrings("electrical\pnlCircuits_English")
            shown.Add(circuitsView("ToolSyncronizeCircuits"))
            PlanProject.Building.ActiveFloor.Selection.AddRange(PlanProject.Building.Elements.OfType(Of eSymbol).Reverse.Take(2))
            Dim multi = ClickToolAt("ArrowTool", Nothing).Toolset
            shown.AddRange(Architectural.UI.Editor2D.AlignmentToolNames.Select(Function(k) multi.GetTool(k).Tooltip).Where(Function(t) t.EndsWith(" not found")))
            PlanProject.Building.ActiveFloor.Selection.Clear()
            Dim opening = Localization.ResourceFiles.LoadLocalizedObjectInfo(New Architectural.Elements.Window().ResourceFile, "English")
            shown.AddRange({"U_mode_IndexName", "UmaxCategoryName", "OpeningType", "DoorType"}.Where(Function(k) Not opening.ContainsKey(k)))
            Assert.AreEqual("Undo (Add Socket outlet 16 A with earth)|Undo (Add PV string)|Move node up|Move node down|Duplicate circuits|Export circuits to a library file|Synchronize circuits", String.Join("|", shown))
        End Sub

        ''' <summary>Libraries -> Switchgear materials heads each column of its category, subcategory, materials and sizes grids (but the makers' button columns and logo-headed columns).</summary>
        <TestMethod()> Public Sub SwitchgearMaterialsGridsHeadTheirColumns()
            Using pnl As New Libraries.UI.pnlLibSwitchgearMaterials, f As New Form
                f.Controls.Add(pnl) : f.Show()
                Dim mccb = SwitchgearMaterials.SharedLib.GetDefaultMaterial(Material.DefaultMaterials.MCCB_3P_TMU)
                Dim blank As New List(Of String)
                For Each item In New Object() {mccb.Category, mccb.SubCategory, mccb}
                    pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(item, pnl.MyTree.Nodes)
                    For Each grid In {"GridCategories", "GridSubCategories", "GridMaterials", "GridDetails"}.Select(Function(n) CType(pnl.Controls.Find(n, True)(0), Infragistics.Win.UltraWinGrid.UltraGrid))
                        blank.AddRange(grid.DisplayLayout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).Where(Function(c) Not c.Hidden AndAlso c.Style <> Infragistics.Win.UltraWinGrid.ColumnStyle.Button AndAlso c.Header.Appearance.Image Is Nothing AndAlso c.Header.Caption.Split({vbCrLf, vbLf}, StringSplitOptions.None)(0).Trim = "").Select(Function(c) grid.Name & "." & c.Key))
                    Next
                Next
                Assert.AreEqual("", String.Join(", ", blank.Distinct))
            End Using
        End Sub

        ''' <summary>Libraries -> Circuits heads the columns of a feeder category's feeders from its strings (Made by, not MadeBy).</summary>
        <TestMethod()> Public Sub CircuitsLibraryHeadsTheFeedersColumns()
            Using pnl As New Libraries.UI.pnlLibCircuits, f As New Form
                f.Controls.Add(pnl) : f.Show()
                pnl.MyTree.SelectedNode = pnl.MyTree.Nodes(0).Nodes(0).Nodes(0)
                Dim grid = CType(pnl.Controls.Find("GridFeeders", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                Assert.AreEqual("Code|Name|Made by|Create date|Comments", String.Join("|", {"Code", "Name", "MadeBy", "CreateDate", "Comments"}.Select(Function(c) grid.DisplayLayout.Bands(0).Columns(c).Header.Caption)))
            End Using
        End Sub
    End Class
End Namespace
