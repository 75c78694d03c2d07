Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Heating.Tests.Abbreviations
Imports VelmeMex.Localization

''' <summary>
''' The property grids read each object's strings file (langres\ObjectInfo) by the name its
''' ResourceFile gives: the rows' names and the categories' captions come from there.
''' </summary>
<TestClass()> Public Class ObjectInfoStrings

    <ClassInitialize()> Public Shared Sub Init(testContext As TestContext)
        VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub

    <TestMethod()> Public Sub PropertyGridObjects_HaveTheirRowNames()
        Dim outline As New Geometry.Polyline({New Geometry.Point(0, 0, 0), New Geometry.Point(4, 0, 0), New Geometry.Point(4, 4, 0)})
        Dim cases As Object() = {
            New Architectural.Elements.Wall(), "SurfaceBU", prjh.Building.ActiveFloor, "FloorPlanDescription",
            New Elements.SymbolsLegend(), "Title", New Elements.FanCoilUnit(), "Sigma_H",
            New VelmeMex.Piping.Elements.Manifold(), "IsSplitterElement", New VelmeMex.Piping.Elements.Pump(), "HP1",
            prjh.HydronicTreeSettings, "Cat_FlatRootNode", prjh.Building.ConstructionTypes(0), "WALL_CN",
            prjh.Building.OpeningTypes(0), "Pane_Frame_psi", New Architectural.Elements.Symbol(), "InsertionPointX",
            New Architectural.Elements.Annotation(), "TextAlignments.TopLeft", New Architectural.Elements.Roof("", "", "R", Nothing, {}, outline, 0, outline, 30, Nothing, Nothing), "Cat_Analysis",
            New VelmeMex.Piping.Products.ElementAccessories.PipeAccessory(), "Sizing.ByUser", New Schedule(), "FirstMonth",
            New Architectural.Elements.NorthAngle(), "Cat_General", prjh.Building.ConstructionTypes(0), "UMaxRestrictionsCategory.ExternalWall_UT_max",
            New Architectural.Elements.Circle(), "HatchFillColor", New Architectural.Elements.Rectangle(), "BottomLeft",
            New Architectural.Elements.Polyline(), "Polyline.IsClosed", New Architectural.Elements.ThermalBridge(), "Cat_General"}
        For i = 0 To cases.Length - 1 Step 2
            Dim file = CType(cases(i), DataTypes.IHasResources).ResourceFile
            Assert.IsTrue(ResourceFiles.LoadLocalizedObjectInfo(file, "English").ContainsKey(CStr(cases(i + 1))), file)
        Next
        ' The heat emitter tools' ribbon group, and the radiator's parameters button, read their captions from Heating\HeatingElementsTool.
        Dim captions As New List(Of String)
        For Each tool In {"FCU", "DHWBoiler", "DuctedFanCoil", "Radiator"}
            Architectural.Tests.Abbreviations.ClickTool(tool)
            captions.Add(pnl.ActiveTool.Toolset.Ribbon.Tab("TabModel").Group("GroupHEL").Caption)
        Next
        captions.Add(pnl.ActiveTool.Toolset.Ribbon.Tab("TabModel").Group("GroupHEL").Tools.First(Function(t) t.Key = "RadiatorParameters").Caption)
        Assert.AreEqual("Fan coil unit|DHW boiler|Ducted fan coil unit|Radiator|Radiator parameters", String.Join("|", captions))
    End Sub

    <TestMethod()> Public Sub WeatherFilesLibrary_LocationsGridHasItsHeadings()
        ' The weather-files library's locations grid reads its headings from its own strings file
        ' (GridLocations_ and the column): none is blank or the unit alone.
        Using pnl As New WeatherFiles.UI.pnlLibWeatherFiles
            Dim grid = CType(pnl.Controls.Find("GridLocations", True).Single, Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim captions = grid.DisplayLayout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).Where(Function(c) Not c.Hidden).Select(Function(c) c.Header.Caption).ToList
            Assert.IsTrue(captions.Count > 5 AndAlso captions.All(Function(c) Text.RegularExpressions.Regex.Replace(c, "\[.*\]", "").Trim <> ""), String.Join(" | ", captions))
        End Using
    End Sub

    <TestMethod()> Public Sub PipeTool_HasTheStringsItsHandlersAsk()
        ' The pipe tool's handlers (loop, branch, bypass, chamfer, elevate, split, riser column) read
        ' their prompts, warnings and undo names from Heating\PipeTool: none shows "<key> not found".
        Abbreviations.TestInitialize()
        Dim tool = ClickSinglePipeTool()
        Dim keys = {"Msg_PipeMustStartFromManifold", "toolTip_OnePipeCircuit", "toolTip_NewLoopPoint2", "toolTip_NewLoopPoint3", "toolTip_Radiator",
                    "toolTip_Underfloor", "Msg_ConnectedWith", "toolTip_NewBranch", "toolTip_ConnectedWith", "toolTip_NewBranchPoint2", "toolTip_NewBranchPoint3",
                    "Msg_AddedPipe", "Msg_ByPassPipe", "Msg_ChamferPipe", "Msg_ChangedElevation", "Msg_SpitPipe", "Msg_RiserColumnExtendsTo", "Msg_MaxColumnsPerProject"}
        Assert.AreEqual("", String.Join(", ", keys.Where(Function(k) tool(k).EndsWith(" not found"))))
        Assert.AreEqual("Click the next radiator, or the manifold to close the circuit", tool("toolTip_NewLoopPoint3", tool("toolTip_Radiator")))
    End Sub

    ''' <summary>
    ''' The title bar's Undo names the last command in words with its values: a room drawn, then
    ''' moved, then renamed in its grid.
    ''' </summary>
    <TestMethod()> Public Sub UndoTooltip_NamesTheLastCommandInWords()
        Abbreviations.TestInitialize()
        Architectural.Tests.Abbreviations.ClickRoomTool()
        Click(New Geometry.Point(0, 0, 0, -1, -1), New Geometry.Point(4, 0, 0, -1, -1), New Geometry.Point(4, 3, 0, -1, -1), New Geometry.Point(0, 3, 0, -1, -1), New Geometry.Point(0, 0, 0, -1, -1))
        Dim captions As New List(Of String) From {frm.Toolset.GetTool("Undo").Tooltip}
        Architectural.Tests.Abbreviations.ClickArrowTool()
        Architectural.Tests.Abbreviations.ClickAndDrag(2, 1.5, 3, 1.5)
        captions.Add(frm.Toolset.GetTool("Undo").Tooltip)
        Architectural.Tests.Abbreviations.SetPropertyGridValue("ArchRoom.Name", "Kitchen")
        captions.Add(frm.Toolset.GetTool("Undo").Tooltip)
        Assert.AreEqual("Undo (Add room Room 1)|Undo (Move elements)|Undo (Change of ArchRoom.Name from Room 1 to Kitchen in table Room)", String.Join("|", captions))
    End Sub

    ''' <summary>
    ''' A window drawn with the window tool, and a door drawn with the door tool, head the rows of
    ''' their grids with categories in words (General, Dimensions, ...), not by their Cat_ keys.
    ''' </summary>
    <TestMethod()> Public Sub WindowAndDoorGrids_HeadTheirCategories()
        Abbreviations.TestInitialize()
        Architectural.Tests.Abbreviations.ClickWallTool()
        Click(New Geometry.Point(0, 0, 0, -1, -1), New Geometry.Point(10, 0, 0, -1, -1))
        Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()
        Architectural.Tests.Abbreviations.ClickWindowTool()
        Click(3, -0.1)
        Architectural.Tests.Abbreviations.ClickDoorTool()
        Click(7, -0.1)
        Click(7, 1)
        Dim unnamed As New List(Of String)
        For Each opening In Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Architectural.Elements.Opening)
            Dim tool As Architectural.Tools.ITool = If(TypeOf opening Is Architectural.Elements.Window, Architectural.Tests.Abbreviations.ClickWindowTool(), CType(Architectural.Tests.Abbreviations.ClickDoorTool(), Architectural.Tools.ITool))
            Dim pg As New WindowsForms.XPropertyGrid("English")
            tool.InitializePropertyGrid(pg, New List(Of Architectural.Elements.Element) From {opening})
            pg.Source = opening
            unnamed.AddRange(UnnamedRows(pg.Properties, opening).Where(Function(r) r.Contains(":")).Prepend(opening.GetType.Name))
        Next
        Assert.AreEqual("Window, Door", String.Join(", ", unnamed))
    End Sub

    ''' <summary>
    ''' The heating grids (a room, a pipe, a pipe fitting, the radiator, DHW cylinder, boiler, heat
    ''' pump, buffer tank, supply and return air diffusers, heat recovery ventilator, heating boiler,
    ''' the DX air conditioners, an underfloor circuit and a dry underfloor slab placed, the riser
    ''' diagram settings, the heating product families) show every row, category (and, for the
    ''' placed elements, enum item) by an English name: no row is left without a name or named by
    ''' its path, no category shows its Cat_ key, and a placed element's rows sit under a heading.
    ''' </summary>
    <TestMethod()> Public Sub HeatingGrids_NameEveryRowAndCategory()
        Abbreviations.TestInitialize()
        Architectural.Tests.Abbreviations.ClickRoomTool()
        Click(New Geometry.Point(-6, 0, 0, -1, -1), New Geometry.Point(-1, 0, 0, -1, -1), New Geometry.Point(-1, 5, 0, -1, -1), New Geometry.Point(-6, 5, 0, -1, -1), New Geometry.Point(-6, 0, 0, -1, -1))
        Dim room = prjh.GetRoom(Architectural.Tests.Abbreviations.bld.Rooms.Last)
        Dim m = AddManifold(0, 0)
        Dim rad = AddRadiator(3, 4)
        ClickDoublePipeTool()
        Click(m.GetFirstUnconnectedSecondaryPortsPairedPoint, Keys.None)
        Click(rad.GetUnconnectedDoublePipeConnectionPoint, Keys.None)
        Dim pipe = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.ConnectionPipe)().First
        For Each tool In {"DXAirConditionerSplit", "DXAirConditionerOutDoor", "DXAirConditionerInDoor"}
            Architectural.Tests.Abbreviations.ClickTool(tool)
            Click(New Geometry.Point(6, 2, 0, -1, -1), New Geometry.Point(6, 4, 0, -1, -1))
        Next
        ClickFloorHeatingTool()
        ClickBoxPoints(-5.5, 0.5, 3, 3, True, True)
        Click(-5.5, 1)
        frm.ClickRibbonButton("UFHDryCreateSlab")
        Click(-3, 3)
        Dim dxAndUnderfloor = Architectural.Tests.Abbreviations.bld.Elements.Where(Function(e) TypeOf e Is Elements.DXAirConditioner OrElse TypeOf e Is Elements.UnderfloorCircuit OrElse TypeOf e Is Elements.UFHSlab)
        Assert.AreEqual(5, dxAndUnderfloor.Select(Function(e) e.GetType).Distinct.Count)
        Architectural.Tests.Abbreviations.ClickTool("DHWBoiler")
        Click(New Geometry.Point(-2, 1, 0, -1, -1), Keys.None)
        Dim dhw = Architectural.Tests.Abbreviations.bld.Elements.Last
        Dim placed As New List(Of Object)
        For Each tool In {"AirDiffuserCeilingSupply", "AirDiffuserWallReturn", "HeatRecoveryVentilator", "HeatingBoiler"}
            Architectural.Tests.Abbreviations.ClickTool(tool)
            Click(New Geometry.Point(-5 + placed.Count, 3, 0, -1, -1), Keys.None)
            placed.Add(Architectural.Tests.Abbreviations.bld.Elements.Last)
        Next

        Dim unnamed As New List(Of String)
        For Each obj As Object In {room, pipe, Architectural.Tests.Abbreviations.bld.Elements.OfType(Of VelmeMex.Piping.Elements.PipeFitting).First, rad, dhw, AddWallhungBoiler(-5, 1), AddHeatPumpMono(New Geometry.Point(-4, 1, 0, -1, -1)), AddBufferTank(-3, 4)}.Concat(placed).Concat(dxAndUnderfloor)
            Dim pg As New WindowsForms.XPropertyGrid("English")
            pnl.ExtraTools.InitiatePropertyGrid(pg, New List(Of Object) From {obj})
            pg.Source = obj
            unnamed.AddRange(UnnamedRows(pg.Properties, CType(obj, DataTypes.IHasResources), obj IsNot room AndAlso obj IsNot pipe))
        Next
        Dim riser As New VelmeMex.Piping.UI.pnlRiser(prjh)
        unnamed.AddRange(UnnamedRows(VelmeMex.Tests.ControlTester.GetAllChildControlsFlattened(riser).OfType(Of WindowsForms.PropertiesGrid).First.Properties, prjh.RiserSettings))
        For Each table As VelmeMex.Products.ModelTable In {New Products.RadiatorTable(), New Products.FCUTable() With {.FCUType = Products.FCUVersion.RecessMounting, .HasPlenumBox = True}, New VelmeMex.Piping.Products.PumpTable(),
                                                          New Products.HeatBoilerTable(), New VelmeMex.CrossDomain.Products.GasBoilerTable(), New Products.HeatPumpTable(),
                                                          New VelmeMex.CrossDomain.Products.DHWBoilerTable(), New VelmeMex.CrossDomain.Products.BufferTankTable(), New VelmeMex.Piping.Products.PipeAccessoryTable(),
                                                          New Products.UFHPlateTable(), New Products.HRVTable(), New Products.DXAirConditionerSplitSystemTable(), New Products.AirDiffuserTable()}
            Dim pg As New WindowsForms.XPropertyGrid("English")
            pg.Initialize(table.TableVisibleProperties, True, True)
            pg.Source = table
            unnamed.AddRange(UnnamedRows(pg.Properties, table))
        Next
        Assert.IsFalse(unnamed.Any, String.Join(", ", unnamed))
    End Sub

    ''' <summary>
    ''' The rows of a grid whose name is missing or is their path while the strings file holds
    ''' no such name, the categories that show no caption or their Cat_ key, and (items) the enum
    ''' combos that show a choice by its member name, having no EnumName.Value name for it, and the
    ''' rows under no heading.
    ''' </summary>
    Private Shared Function UnnamedRows(rows As IEnumerable(Of WindowsForms.PropertiesGrid.PropData), owner As DataTypes.IHasResources, Optional items As Boolean = False) As IEnumerable(Of String)
        Dim strings = ResourceFiles.LoadLocalizedObjectInfo(owner.ResourceFile, "English")
        Dim result As New List(Of String)
        For Each row In rows
            If row.Name = "" OrElse (row.Name = row.Path AndAlso Not strings.ContainsKey(row.Path) AndAlso Not strings.ContainsKey("Name_" & row.Path)) Then result.Add($"{owner.GetType.Name}.{row.Path}")
            If items AndAlso row.ComboBoxItems.Any(Function(c) TypeOf c.Item Is [Enum] AndAlso c.Text = c.Item.ToString AndAlso Not strings.ContainsKey($"{c.Item.GetType.Name}.{c.Item}")) Then result.Add($"{owner.GetType.Name}.{row.Path} items")
            If row.Category <> "" AndAlso (row.CategoryCaption = "" OrElse row.CategoryCaption.StartsWith("Cat_")) Then result.Add($"{owner.GetType.Name}:{row.Category}")
            ' (The buffer tank's tool gives its b3/b4 accessory rows a category only once they hold accessories.)
            If items AndAlso row.Category = "" AndAlso row.ParentPropData Is Nothing AndAlso TypeOf owner IsNot Elements.BufferTank Then result.Add($"{owner.GetType.Name}: {row.Path} has no heading")
            If row.SubProperties.Any Then result.AddRange(UnnamedRows(row.SubProperties, owner, items).Select(Function(r) $"{row.Path}/{r}"))
        Next
        Return result.Distinct
    End Function
End Class
