' Drives the cooling load panel through the shared test helpers and checks what it shows and what
' it stores in the project. Each test draws walls, windows or rooms on the plan, opens the cooling
' load ribbon tab, selects a node of the CoolingLoadTree, and then checks either the grid shown
' for that node or the project's rooms, flats and results. Tests that need numbers first call
' CreateWeatherFileIfNeccessary and press the calculate button before reading results. Those that
' need a room's surfaces show the heat-load tab before the cooling tab. Expected grids are kept as
' an English and a Greek text table and compared after trimming, while the subPanels map ties each
' per-room load node to its grid and to the room collection that the add and remove tests count.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Heating.Tests
Imports VelmeMex.Tests
Imports VelmeMex.DataTypes.Collections
Imports VelmeMex.Heating.Constants
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Heating.Tests.Abbreviations
Imports VelmeMex.Tests.Abbreviations

''' <summary>
''' MSTest creates a new instance for each test method, so the subPanels field below is built afresh
''' for every test and carries nothing from one test to the next.
''' </summary>
<TestClass>
Public Class CoolingLoadPanel

    ''' <summary>
    ''' MSTest runs this once, before any test of the class, and requires it to be Shared and to
    ''' take the TestContext.
    ''' </summary>
    <ClassInitialize()>
    Public Shared Sub Init(testContext As TestContext)
        ' Every test below relies on the test bed having been set up here with the run's context
        ' before its own first step.
        TestBed.Initialize(testContext, True)
    End Sub

    <TestInitialize>
    Public Sub TestInitialize()
        ' Runs before each test, so every test starts from the state this call sets up; the call
        ' is qualified with the full module name because more than one imported Abbreviations
        ' module is in scope.
        VelmeMex.Heating.Tests.Abbreviations.TestInitialize()
    End Sub

    ''' <summary>
    ''' Smoke test: it passes as long as showing each node's panel in turn raises no exception, and
    ''' it checks no values.
    ''' </summary>
    <TestMethod>
    Public Sub ClickAllCoolingLoadTreeNodes()
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        ' For Each evaluates the node list once, before the first selection, so only the nodes
        ' present after the room was drawn are visited.
        For Each node In GetTreeNodesFlattened("CoolingLoadTree")
            SelectTreeNode("CoolingLoadTree", node.Name)
        Next
    End Sub

    <TestMethod>
    Public Sub ClickRoomExternalLoadsNode()
        ' Walls are drawn first and the room is placed by clicking inside them at (5, 5), so the
        ' room is bounded by those four walls; the other per-room tests draw the room box alone,
        ' with no walls.
        ClickWallTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickRoomTool()
        Click(5, 5)
        ClickCoolingLoadRibbonTab()
        ' Single throws unless exactly one node name ends with the suffix, so a missing or doubled
        ' external-loads node fails the test here.
        Dim externalLoadsNode = GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("#N_ExternalLoads"))
        SelectTreeNode("CoolingLoadTree", externalLoadsNode.Name)
        ' The grid is read back as a box-drawn text table in the same layout as the literals
        ' below, so column widths and alignment count as well as the values.
        Dim res = GetGridTextualRepresentation("GridSurfaces")
        ' One row per bounding wall, each an exterior wall added by the model with its
        ' orientation; numbers use decimal commas as the grid formats them, and every character
        ' must match.
        Const external_loads_surfaces As String = "
┌────┬────────┬──┬───────────────┬──────────┬───────────────────────────────────────────────────────────┬────────────────┬─────────────┬────────────┬──────────────────────────┬──────────────┬────────────────┬───────────────┬───┐
│ Nr │ Name   │  │ Surface type  │ Added by │ Construction type                                         │ Area (Ak) [m²] │ Orientation │ Wall color │ Shading coefficient (SC) │ Glazing type │ Shading device │ Local shading │ i │
╞════╪════════╪══╪═══════════════╪══════════╪═══════════════════════════════════════════════════════════╪════════════════╪═════════════╪════════════╪══════════════════════════╪══════════════╪════════════════╪═══════════════╪═══╡
│ 1  │ WALL_2 │  │ Exterior wall │ Model    │ T1 - Brick wall with 8 cm external insulation (U = 0,380) │          28,20 │ N           │ Light      │                     1,00 │              │                │ -             │   │
├────┼────────┼──┼───────────────┼──────────┼───────────────────────────────────────────────────────────┼────────────────┼─────────────┼────────────┼──────────────────────────┼──────────────┼────────────────┼───────────────┼───┤
│ 2  │ WALL_3 │  │ Exterior wall │ Model    │ T1 - Brick wall with 8 cm external insulation (U = 0,380) │          28,20 │ E           │ Light      │                     1,00 │              │                │ -             │   │
├────┼────────┼──┼───────────────┼──────────┼───────────────────────────────────────────────────────────┼────────────────┼─────────────┼────────────┼──────────────────────────┼──────────────┼────────────────┼───────────────┼───┤
│ 3  │ WALL_4 │  │ Exterior wall │ Model    │ T1 - Brick wall with 8 cm external insulation (U = 0,380) │          28,20 │ S           │ Light      │                     1,00 │              │                │ -             │   │
├────┼────────┼──┼───────────────┼──────────┼───────────────────────────────────────────────────────────┼────────────────┼─────────────┼────────────┼──────────────────────────┼──────────────┼────────────────┼───────────────┼───┤
│ 4  │ WALL_1 │  │ Exterior wall │ Model    │ T1 - Brick wall with 8 cm external insulation (U = 0,380) │          28,20 │ W           │ Light      │                     1,00 │              │                │ -             │   │
└────┴────────┴──┴───────────────┴──────────┴───────────────────────────────────────────────────────────┴────────────────┴─────────────┴────────────┴──────────────────────────┴──────────────┴────────────────┴───────────────┴───┘
"

        ' The same four rows in Greek: the captions, names and texts differ, while the areas and
        ' coefficients stay the same.
        Const external_loads_surfaces_el As String = "
┌────┬──────────┬──┬───────────────────┬────────────────┬──────────────────────────────────────────────────────────────────┬──────────────────┬─────────────────────┬─────────┬─────────────────────────────────────┬────────────────────────────┬────────────────────────────┬────────────────┬───┐
│ Nr │ Όνομα    │  │ Τύπος επιφάνειας  │ Προστέθηκε από │ Δομικό στοιχείο                                                  │ Εμβαδό (Ak) [m²] │ Προσα- νατο- λισμός │ Χρώμα   │ Συντελεστής εξωτερικής σκίασης (SC) │ Τύπος και πάχος υαλοπίνακα │ Διάταξη εσωτερικής σκίασης │ Εξωτ. σκίαστρο │ i │
╞════╪══════════╪══╪═══════════════════╪════════════════╪══════════════════════════════════════════════════════════════════╪══════════════════╪═════════════════════╪═════════╪═════════════════════════════════════╪════════════════════════════╪════════════════════════════╪════════════════╪═══╡
│ 1  │ Τοίχος_2 │  │ Εξωτερικός τοίχος │ Μοντέλο        │ T1 - Διπλός δρομικός τοίχος με εξωτερική μόνωση 8 cm (U = 0,380) │            28,20 │ B                   │ Ανοιχτό │                                1,00 │                            │                            │ -              │   │
├────┼──────────┼──┼───────────────────┼────────────────┼──────────────────────────────────────────────────────────────────┼──────────────────┼─────────────────────┼─────────┼─────────────────────────────────────┼────────────────────────────┼────────────────────────────┼────────────────┼───┤
│ 2  │ Τοίχος_3 │  │ Εξωτερικός τοίχος │ Μοντέλο        │ T1 - Διπλός δρομικός τοίχος με εξωτερική μόνωση 8 cm (U = 0,380) │            28,20 │ Α                   │ Ανοιχτό │                                1,00 │                            │                            │ -              │   │
├────┼──────────┼──┼───────────────────┼────────────────┼──────────────────────────────────────────────────────────────────┼──────────────────┼─────────────────────┼─────────┼─────────────────────────────────────┼────────────────────────────┼────────────────────────────┼────────────────┼───┤
│ 3  │ Τοίχος_4 │  │ Εξωτερικός τοίχος │ Μοντέλο        │ T1 - Διπλός δρομικός τοίχος με εξωτερική μόνωση 8 cm (U = 0,380) │            28,20 │ Ν                   │ Ανοιχτό │                                1,00 │                            │                            │ -              │   │
├────┼──────────┼──┼───────────────────┼────────────────┼──────────────────────────────────────────────────────────────────┼──────────────────┼─────────────────────┼─────────┼─────────────────────────────────────┼────────────────────────────┼────────────────────────────┼────────────────┼───┤
│ 4  │ Τοίχος_1 │  │ Εξωτερικός τοίχος │ Μοντέλο        │ T1 - Διπλός δρομικός τοίχος με εξωτερική μόνωση 8 cm (U = 0,380) │            28,20 │ Δ                   │ Ανοιχτό │                                1,00 │                            │                            │ -              │   │
└────┴──────────┴──┴───────────────────┴────────────────┴──────────────────────────────────────────────────────────────────┴──────────────────┴─────────────────────┴─────────┴─────────────────────────────────────┴────────────────────────────┴────────────────────────────┴────────────────┴───┘
"

        ' Both sides are trimmed, so the newline that opens each literal and any trailing
        ' whitespace do not count.
        Assert.AreEqual(SimpleLocalization.L(external_loads_surfaces, external_loads_surfaces_el).Trim, res.Trim)
    End Sub

    <TestMethod>
    Public Sub ClickRoomPeopleNode_AssertDefaultValues()
        ' A room box with no walls is enough for the per-room load nodes tested from here on.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        Dim peopleNode = GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("#N_People"))
        SelectTreeNode("CoolingLoadTree", peopleNode.Name)
        ' The People grid is found by its control name, which the AddNewRow and RemoveRow tests
        ' also build from "GridRoom" and the subPanels key.
        Dim res = GetGridTextualRepresentation("GridRoomPeople")
        ' Default people row: 5,00 m² per person gives the 20 people shown, consistent with the
        ' 100 m² floor of the 10 × 10 box, so changing the default density or the box changes that
        ' cell.
        Const room_people_no_row As String = "
┌───────────────────────────────┬───────────────────────────────────┬──────────────────────────────────────────────┐
│           Activity            │         Number of people          │                   Various                    │
├────┬────────────────┬────┬────┼──────────┬───────────────┬────────┼───────────────────────┬──────────────────────┤
│ Nr │ Activity       │    │    │ Quantity │ Measure Unit  │ People │ Radiant percent  [%]  │ Schedule             │
╞════╪════════════════╪════╪════╪══════════╪═══════════════╪════════╪═══════════════════════╪══════════════════════╡
│ 1  │ Sedentary work │ 80 │ 80 │     5,00 │ m2_per_person │ 20     │                  50,0 │ People time schedule │
└────┴────────────────┴────┴────┴──────────┴───────────────┴────────┴───────────────────────┴──────────────────────┘
"

        ' Greek form of the same default row; the numbers, units and unit names are unchanged.
        Const room_people_no_row_el As String = "
┌───────────────────────────────────────────────────────────────────────────────────────┬───────────────────────────────────────────────┬──────────────────────────────────────────────────────────┐
│                                     Δραστηριότητα                                     │                Αριθμός ατόμων                 │                         Διάφορα                          │
├────┬───────────────────┬──────────────────────────────┬───────────────────────────────┼──────────┬─────────────────┬──────────────────┼────────────────────────────────┬─────────────────────────┤
│ Nr │ Δραστηριότητα     │ Αισθητό φορτίο ανά άτομο [W] │ Λανθάνον φορτίο ανά άτομο [W] │ Ποσότητα │ Μονάδα μέτρησης │ Αριθμός Ανθρώπων │ Ποσοστό που ακτινοβολεί.  [%]  │ Χρονοπρόγραμμα          │
╞════╪═══════════════════╪══════════════════════════════╪═══════════════════════════════╪══════════╪═════════════════╪══════════════════╪════════════════════════════════╪═════════════════════════╡
│ 1  │ Καθιστική εργασία │ 80                           │ 80                            │     5,00 │ m2_per_person   │ 20               │                           50,0 │ Χρονοπρόγραμμα ανθρώπων │
└────┴───────────────────┴──────────────────────────────┴───────────────────────────────┴──────────┴─────────────────┴──────────────────┴────────────────────────────────┴─────────────────────────┘
"

        ' The assert compares the whole table, including header groups, so a caption change also
        ' fails it.
        Assert.AreEqual(SimpleLocalization.L(room_people_no_row, room_people_no_row_el).Trim, res.Trim)
    End Sub


    <TestMethod>
    Public Sub ClickRoomLightingNode()
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        ' Same lookup by suffix as above; Single fails if the room has no lighting node or more
        ' than one.
        Dim lightingNode = GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("#N_Lighting"))
        SelectTreeNode("CoolingLoadTree", lightingNode.Name)
        Dim res = GetGridTextualRepresentation("GridRoomLighting")
        ' Default lighting row: 2,00 W/m² over the same 100 m² floor gives the 200 W shown; the
        ' quantity 2 is also the starting value of the undo test below.
        Const room_lighting_1_row As String = "
┌────────────────────────────────────────────────────────────────────────────┬───────────────────────────────────────────────────────────────┐
│                               Lighting Watt                                │                            Various                            │
├────┬────────────────┬──────────┬──────────────┬────────────────────────────┼───────────────────────┬────────────────┬──────────────────────┤
│ Nr │ Luminaire name │ Quantity │ Measure Unit │ Electrical Power (P)  [W]  │ Radiant percent  [%]  │ Ballast factor │ Schedule             │
╞════╪════════════════╪══════════╪══════════════╪════════════════════════════╪═══════════════════════╪════════════════╪══════════════════════╡
│ 1  │ LED luminaire  │     2,00 │ Watt_per_m2  │ 200                        │                 100,0 │           0,00 │ Lights time schedule │
└────┴────────────────┴──────────┴──────────────┴────────────────────────────┴───────────────────────┴────────────────┴──────────────────────┘
"


        ' Greek form of the lighting row, with the same quantity, power and radiant percent.
        Const room_lighting_1_row_el As String = "
┌────────────────────────────────────────────────────────────────────────────────┬────────────────────────────────────────────────────────────────────────────────┐
│                                 Watt φωτισμού                                  │                                    Διάφορα                                     │
├────┬──────────────────┬──────────┬─────────────────┬───────────────────────────┼───────────────────────────────┬──────────────────────┬─────────────────────────┤
│ Nr │ Όνομα φωτιστικού │ Ποσότητα │ Μονάδα μέτρησης │ Ηλεκτρική Ισχύς (P)  [W]  │ Ποσοστό που ακτινοβολεί  [%]  │ Συντελεστής μπάλλαστ │ Χρονοπρόγραμμα          │
╞════╪══════════════════╪══════════╪═════════════════╪═══════════════════════════╪═══════════════════════════════╪══════════════════════╪═════════════════════════╡
│ 1  │ LED luminaire    │     2,00 │ Watt_per_m2     │ 200                       │                         100,0 │                 0,00 │ Χρονοπρόγραμμα φωτισμού │
└────┴──────────────────┴──────────┴─────────────────┴───────────────────────────┴───────────────────────────────┴──────────────────────┴─────────────────────────┘
"

        Assert.AreEqual(SimpleLocalization.L(room_lighting_1_row, room_lighting_1_row_el).Trim, res.Trim)
    End Sub

    <TestMethod>
    Public Sub ClickRoomMiscellaneousNode()
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        Dim miscellaneousNode = GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("#N_Miscellaneous"))
        SelectTreeNode("CoolingLoadTree", miscellaneousNode.Name)
        Dim res = GetGridTextualRepresentation("GridRoomMiscellaneous")
        ' Default miscellaneous row: 2,00 W/m² of sensible load gives 200 W over 100 m², and 0,00
        ' W/m² of latent load gives 0 W.
        Const room_miscellaneous_1_row As String = "
┌──────────────────────────────────────────────────────────────────────────────────────────────────────┬─────────────────────────────────────────────────────┬─────────────────────────────┐
│                                     Miscellaneous sensible load                                      │              Miscellaneous latent load              │           Various           │
├────┬────────────────┬───────────────┬──────────────┬─────────────────────────┬───────────────────────┼─────────────┬──────────────┬────────────────────────┼─────────────────────────────┤
│ Nr │ Equipment name │ Sensible load │ Measure Unit │ Sensible load (P)  [W]  │ Radiant percent  [%]  │ Latent load │ Measure Unit │ Latent  load (P)  [W]  │ Schedule                    │
╞════╪════════════════╪═══════════════╪══════════════╪═════════════════════════╪═══════════════════════╪═════════════╪══════════════╪════════════════════════╪═════════════════════════════╡
│ 1  │ name           │          2,00 │ Watt_per_m2  │ 200                     │                 100,0 │        0,00 │ Watt_per_m2  │ 0                      │ Miscellaneous time schedule │
└────┴────────────────┴───────────────┴──────────────┴─────────────────────────┴───────────────────────┴─────────────┴──────────────┴────────────────────────┴─────────────────────────────┘
"

        ' Greek form of the miscellaneous row; its captions split sensible and latent in the same
        ' way.
        Const room_miscellaneous_1_row_el As String = "
┌───────────────────────────────────────────────────────────────────────────────────────────────────────────────────────────────┬───────────────────────────────────────────────────────────────────────────┬─────────────────────────┐
│                                                    Αισθητό φορτίο συσκευών                                                    │                         Λανθάνον φορτίο συσκευών                          │         Διάφορα         │
├────┬────────────────┬──────────────────┬─────────────────────────┬───────────────────────────┬────────────────────────────────┼───────────────────┬──────────────────────────┬────────────────────────────┼─────────────────────────┤
│ Nr │ Όνομα Συσκευής │ Αισθητό Ποσότητα │ Αισθητό μονάδα μέτρησης │ Αισθητό  φορτίο (P)  [W]  │ Ποσοστό που ακτινοβολεί.  [%]  │ Λανθάνον Ποσότητα │ Λανθάνον μονάδα μέτρησης │ Λανθάνον  φορτίο (P)  [W]  │ Χρονοπρόγραμμα          │
╞════╪════════════════╪══════════════════╪═════════════════════════╪═══════════════════════════╪════════════════════════════════╪═══════════════════╪══════════════════════════╪════════════════════════════╪═════════════════════════╡
│ 1  │ name           │             2,00 │ Watt_per_m2             │ 200                       │                          100,0 │              0,00 │ Watt_per_m2              │ 0                          │ Χρονοπρόγραμμα συσκευών │
└────┴────────────────┴──────────────────┴─────────────────────────┴───────────────────────────┴────────────────────────────────┴───────────────────┴──────────────────────────┴────────────────────────────┴─────────────────────────┘
"

        Assert.AreEqual(SimpleLocalization.L(room_miscellaneous_1_row, room_miscellaneous_1_row_el).Trim, res.Trim)
    End Sub

    <TestMethod>
    Public Sub ClickRoomVentilationNode()
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        Dim ventilationNode = GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("#N_Ventilation"))
        SelectTreeNode("CoolingLoadTree", ventilationNode.Name)
        Dim res = GetGridTextualRepresentation("GridRoomVentilation")
        ' Default ventilation row: the quantity is already in m3_per_h, so the fresh air supply
        ' column repeats it as 33,60, and no schedule is set.
        Const ventilation_1_row As String = "
┌──────────────────────────────────────────────────────────────┬──────────┐
│                           Air flow                           │ Various  │
├────┬──────────┬──────────────┬───────────────────────────────┼──────────┤
│ Nr │ Quantity │ Measure Unit │ Fresh air supply (Q)  [m³/h]  │ Schedule │
╞════╪══════════╪══════════════╪═══════════════════════════════╪══════════╡
│ 1  │    33,60 │ m3_per_h     │                         33,60 │ -        │
└────┴──────────┴──────────────┴───────────────────────────────┴──────────┘
"

        Const ventilation_1_row_el As String = "
┌──────────────────────────────────────────────────────────────────┬────────────────┐
│                           Παροχή αέρα                            │    Διάφορα     │
├────┬──────────┬─────────────────┬────────────────────────────────┼────────────────┤
│ Nr │ Ποσότητα │ Μονάδα μέτρησης │ Παροχή νωπού αέρα (Q)  [m³/h]  │ Χρονοπρόγραμμα │
╞════╪══════════╪═════════════════╪════════════════════════════════╪════════════════╡
│ 1  │    33,60 │ m3_per_h        │                          33,60 │ -              │
└────┴──────────┴─────────────────┴────────────────────────────────┴────────────────┘
"

        Assert.AreEqual(SimpleLocalization.L(ventilation_1_row, ventilation_1_row_el).Trim, res.Trim)
    End Sub

    <TestMethod>
    Public Sub ClickRoomInifiltrationNode()
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        Dim infiltrationNode = GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("#N_Infiltration"))
        SelectTreeNode("CoolingLoadTree", infiltrationNode.Name)
        Dim res = GetGridTextualRepresentation("GridRoomInfiltration")
        ' The infiltration grid is expected to show the same layout and the same single row as the
        ' ventilation grid.
        Const room_infiltration_1_flow As String = "
┌──────────────────────────────────────────────────────────────┬──────────┐
│                           Air flow                           │ Various  │
├────┬──────────┬──────────────┬───────────────────────────────┼──────────┤
│ Nr │ Quantity │ Measure Unit │ Fresh air supply (Q)  [m³/h]  │ Schedule │
╞════╪══════════╪══════════════╪═══════════════════════════════╪══════════╡
│ 1  │    33,60 │ m3_per_h     │                         33,60 │ -        │
└────┴──────────┴──────────────┴───────────────────────────────┴──────────┘
"

        Const room_infiltration_1_flow_el As String = "
┌──────────────────────────────────────────────────────────────────┬────────────────┐
│                           Παροχή αέρα                            │    Διάφορα     │
├────┬──────────┬─────────────────┬────────────────────────────────┼────────────────┤
│ Nr │ Ποσότητα │ Μονάδα μέτρησης │ Παροχή νωπού αέρα (Q)  [m³/h]  │ Χρονοπρόγραμμα │
╞════╪══════════╪═════════════════╪════════════════════════════════╪════════════════╡
│ 1  │    33,60 │ m3_per_h        │                          33,60 │ -              │
└────┴──────────┴─────────────────┴────────────────────────────────┴────────────────┘
"

        ' Compared the same way as the other per-room grids, after trimming both texts.
        Assert.AreEqual(SimpleLocalization.L(room_infiltration_1_flow, room_infiltration_1_flow_el).Trim, res.Trim)
    End Sub

    <TestMethod>
    Public Sub AddNewRow()
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        With GetTreeNodesFlattened("CoolingLoadTree")
            ' Each entry gives a node suffix and a function that counts that load's rows on a
            ' room, so this one loop covers every load in subPanels.
            For Each row In subPanels
                ' The node list was taken once in the With line; only selection changes between
                ' iterations.
                Dim coolingLoadTreeNode = .Single(Function(n) n.Name.EndsWith("#N_" & row.Key))
                SelectTreeNode("CoolingLoadTree", coolingLoadTreeNode.Name)

                ' The count before the click is read from the model, not the grid; Single requires
                ' the drawing to hold exactly one room.
                Dim rowCount = row.Value(prjh.Rooms().Single)
#Disable Warning BC42016 ' Μετατροπή από το "EventHandler" στο "Integer"
                ' The ribbon button acts on the selected node's load, so only that load's count is
                ' expected to change.
                VelmeMex.Tests.Abbreviations.ClickRibbonButton("AddRow")
#Enable Warning BC42016 ' Μετατροπή από το "EventHandler" στο "Integer"
                ' For example, People starts with the one default row shown earlier, so 2 is
                ' expected after the click.
                Assert.AreEqual(rowCount + 1, row.Value(prjh.Rooms().Single))
            Next
        End With
    End Sub

    <TestMethod>
    Public Sub RemoveRow()
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        With GetTreeNodesFlattened("CoolingLoadTree")
            For Each row In subPanels
                Dim coolingLoadTreeNode = .Single(Function(n) n.Name.EndsWith("#N_" & row.Key))
                SelectTreeNode("CoolingLoadTree", coolingLoadTreeNode.Name)
                ' With no grid row selected yet, the remove button must be disabled for every
                ' node.
                Assert.IsFalse(GetToolEnabledState("SubtractRow"))
                Dim rowCount = row.Value(prjh.Rooms().Single)
                ' A load with no rows is skipped because there is nothing to select; with the
                ' defaults each grid has at least one row.
                If rowCount > 0 Then
                    ' The grid name is "GridRoom" plus the same key, so each key must match both
                    ' the node suffix and the grid's control name; the predicate selects every
                    ' row.
                    SelectGridRows("GridRoom" & row.Key, Function(r) True)
                    ' Selecting a row is what enables the remove button.
                    Assert.IsTrue(GetToolEnabledState("SubtractRow"))
#Disable Warning BC42016 ' Μετατροπή από το "EventHandler" στο "Integer"
                    VelmeMex.Tests.Abbreviations.ClickRibbonButton("SubtractRow")
#Enable Warning BC42016 ' Μετατροπή από το "EventHandler" στο "Integer"
                    ' Removing with all rows selected is expected to take away exactly one row,
                    ' not all of them.
                    Assert.AreEqual(rowCount - 1, row.Value(prjh.Rooms().Single))
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Keys are the node suffixes after "#N_" and the grid names after "GridRoom"; values count the
    ''' matching room collection. A new per-room load needs an entry here whose key follows both
    ''' naming rules.
    ''' </summary>
    Private subPanels As New Dictionary(Of String, Func(Of Room, Integer)) From {
       {"People", Function(r) r.People.Count},
       {"Lighting", Function(r) r.Lights.Count},
       {"Miscellaneous", Function(r) r.Miscellaneous.Count},
       {"Infiltration", Function(r) r.Infiltration.Count},
       {"Ventilation", Function(r) r.Ventilation.Count}
   }
    <TestMethod>
    Public Sub ExteriorWalls_CoolingLoad()
        ' A room inside four exterior walls of the template's wall type, whose transfer-function
        ' coefficients come from its nearest prototype. Their heat gain follows the day's sol-air
        ' temperatures (a wall without its b coefficients gives the same value every hour), and
        ' Qwall is their cooling load at the room's peak hour, in the W the RSH is given in.
        ClickWallTool()
        ' The walls come first and the room is placed inside them, as in the external-loads test,
        ' so the room has the four walls whose gains are checked.
        ClickBoxPoints(0, 0, 10, 10)
        ClickRoomTool()
        Click(5, 5)
        ' The program builds the weather profiles (outdoor air, SHGF, sol-air) on New and Open;
        ' the test bed does not.
        prjh.CreateWeatherFileIfNeccessary()
        ' Showing the heat-load tab finds the room's surfaces.
        ClickHeatLoadRibbonTab()
        ClickCoolingLoadRibbonTab()
        ' Calculating fills each room's CoolingCalculationResults, which hold one entry per month
        ' and component key.
        ClickCoolingCalculateButton()
        Dim room = prjh.Rooms().Single
        ' Results are read for the room's MonthSpace only; Where keeps every component of that
        ' month.
        Dim atPeakMonth = room.CoolingCalculationResults.Where(Function(c) c.Month = room.MonthSpace)
        Dim gain = atPeakMonth.Single(Function(c) c.Key = Component.Key.HG_WALLS).HourlyValues.Array
        ' A positive average and a spread of more than 1 between the highest and lowest hour rule
        ' out a constant gain; the message lists every hourly value.
        Assert.IsTrue(gain.Average > 0 AndAlso gain.Max - gain.Min > 1, String.Join("; ", gain))
        Dim load = atPeakMonth.Single(Function(c) c.Key = Component.Key.CL_WALLS).HourlyValues.Array
        ' HourSpace counts from 1 while the array counts from 0, so a peak at hour 15 is read at
        ' index 14; the tolerance is 0.001.
        Assert.AreEqual(load(room.HourSpace - 1), room.QWALL, 0.001)
        ' The walls' part of the load must be positive and strictly below the room's whole
        ' sensible load.
        Assert.IsTrue(room.QWALL > 0 AndAlso room.QWALL < room.RSH, $"Qwall {room.QWALL}, RSH {room.RSH}")
    End Sub

    <TestMethod>
    Public Sub Window_SolarGainInW()
        ' An unshaded window's solar gain at its sunniest hour is area × shading coefficient × SHGF,
        ' the SHGFs being kept in kW/m² and the gain given in W.
        ClickWallTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickWindowTool()
        ' The window is placed just off the box edge at y = 0, on the wall drawn along that edge.
        Click(5, 0.05)
        ClickRoomTool()
        Click(5, 5)
        prjh.CreateWeatherFileIfNeccessary()
        ClickHeatLoadRibbonTab()
        ClickCoolingLoadRibbonTab()
        ClickCoolingCalculateButton()
        Dim room = prjh.Rooms().Single
        ' IsOpening picks the window among the room's surfaces; Single needs exactly one opening.
        Dim window = room.Surfaces.Single(Function(s) s.IsOpening)
        ' Month 7 is fixed here rather than the room's peak month.
        Dim gain = room.CoolingCalculationResults.Single(Function(c) c.Month = 7 AndAlso c.Key = Component.Key.HG_GLASS_SOLAR).HourlyValues.Array
        ' Each hour's SHGF is indexed by the window's orientation, and the maximum over the hours
        ' is the sunniest hour.
        Dim shgf = prjh.Location.SHGFs.Single(Function(s) s.Month = 7).HourlyValues.Max(Function(h) h(window.Orientation))
        ' Multiplying by 1000 turns kW/m² into W: for example, 2 m² × 1,0 × 0,5 kW/m² is 1000 W.
        ' The tolerance is 0.1 % of the largest gain.
        Assert.AreEqual(CDbl(window.Area) * window.ShadingCoefficient * shgf * 1000, gain.Max, 0.001 * gain.Max)
    End Sub

    <TestMethod>
    Public Sub ZonePsychrometry_ZoneLoadsAndManualLoads()
        ' The panel shows the zone's calculated RSH; switching to loads defined manually (still 0)
        ' redraws the processes without an exception.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        prjh.CreateWeatherFileIfNeccessary()
        ClickCoolingLoadRibbonTab()
        ClickCoolingCalculateButton()
        ' The psychrometry node name ends with "#ZonePsychrometry", without the "N_" that the
        ' per-room load nodes carry.
        Dim node = GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("#ZonePsychrometry"))
        SelectTreeNode("CoolingLoadTree", node.Name)
        Dim flat = prjh.Flats.Single
        Assert.IsTrue(flat.RSH > 0)
        ' "N0" rounds to whole numbers with the current culture's group separator, and the label
        ' is formatted the same way, so the label must start with that text.
        StringAssert.StartsWith(FocusedPanelTester.GetControl(Of Label)("Label13").Text.Trim, flat.RSH.ToString("N0"))
        ' Setting Checked raises the radio button's change events as a click would; the assert
        ' checks that the stored source moved to FromUser.
        FocusedPanelTester.GetControl(Of RadioButton)("optSpaceLoadsAreDefinedManually").Checked = True
        Assert.AreEqual(VelmeMex.Heating.CoolingSettings.ProjectZoneLoads.FromUser, flat.PsychrometryData.ZoneLoadSource)
    End Sub

    <TestMethod>
    Public Sub ZonePsychrometry_OutdoorAirOfThePeakHour()
        ' By default the zone's outdoor air is read from the weather file at the zone's peak, whose
        ' hour counts from 1, as the design day's hours do.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        prjh.CreateWeatherFileIfNeccessary()
        ClickCoolingLoadRibbonTab()
        ClickCoolingCalculateButton()
        Dim flat = prjh.Flats.Single
        ' Matching Hour directly to HourSpace, with no offset, holds only while both count from 1;
        ' Single also throws if that hour is missing from the month.
        Dim peak = prjh.Location.ToAirOfMonth(flat.MonthSpace).HourlyValues.Single(Function(h) h.Hour = flat.HourSpace)
        Assert.AreEqual(VelmeMex.Heating.CoolingSettings.OAConditionSource.FromWeatherFileAtPeakTime, flat.PsychrometryData.OADataSource)
        ' Compared without tolerance; the message gives the month and hour used.
        Assert.AreEqual(peak.DryBulbTemp, flat.PsychrometryData.OADBulbCoolingFromLibrary, $"month {flat.MonthSpace}, hour {flat.HourSpace}")
        Assert.AreEqual(peak.RelativeHumidity, flat.PsychrometryData.OARHCoolingFromLibrary)
    End Sub

    <TestMethod>
    Public Sub ZonePsychrometry_SupplyAirFlowCarriesTheRoomSensibleLoad()
        ' The supply air takes up the zone's sensible load at 1.23 W per L/s and K between room
        ' and supply air.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        prjh.CreateWeatherFileIfNeccessary()
        ClickCoolingLoadRibbonTab()
        ClickCoolingCalculateButton()
        SelectTreeNode("CoolingLoadTree", GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("#ZonePsychrometry")).Name)
        Dim data = prjh.Flats.Single.PsychrometryData
        ' The flow is converted from the project's air-flow unit to m³/s and then multiplied by
        ' 1000 to get L/s, the unit the 1.23 factor takes.
        Dim flowLs = VelmeMex.Units.UnitConverter.Convert(data.SAFlowRateCoolingFromPsychrometry, prjh.Units.Unit_AirFlowRate, VelmeMex.Units.m3_s) * 1000
        Assert.IsTrue(data.RSH_Watt > 0)
        ' For example, 500 L/s and 11 K give 1.23 × 500 × 11 = 6765 W; the tolerance is 0.1 % of
        ' RSH.
        Assert.AreEqual(data.RSH_Watt, 1.23 * flowLs * (data.RoomDBulbCooling - data.SATemperatureCoolingFromPsychrometry), 0.001 * data.RSH_Watt)
    End Sub

    <TestMethod>
    Public Sub ZoneHeatGainsAndCoolingLoads_SumOfItsRooms()
        ' The zone's 24-hour node shows the zone's table, each hour the sum of its two rooms.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickRoomTool()
        ' A second room box at x = 20, beside the first, falls in the same flat, as the
        ' Flats.Single below requires.
        ClickBoxPoints(20, 0, 10, 10)
        prjh.CreateWeatherFileIfNeccessary()
        ClickCoolingLoadRibbonTab()
        ClickCoolingCalculateButton()
        Dim flat = prjh.Flats.Single
        ' The zone's node name is built from the flat's guid, so it is selected by full name
        ' rather than by suffix.
        SelectTreeNode("CoolingLoadTree", $"{flat.guid}#HeatGainsAndCoolingLoads")
        ' The panel is expected to hold exactly one UltraGrid.
        Dim grid = FocusedPanelTester.GetControls(Of Infragistics.Win.UltraWinGrid.UltraGrid).Single
        ' Each grid row's bound object is read as an HourlyComponentTableRow, so the test sees the
        ' same strings the grid shows.
        Dim rows = grid.Rows.Select(Function(r) CType(r.ListObject, HourlyComponentTableRow)).ToList
        ' Index 14 is the 15:00 value, since 01:00 sits at index 0.
        Dim sum = prjh.Rooms().Sum(Function(r) r.CoolingCalculationResults.Single(Function(c) c.Month = 7 AndAlso c.Key = Component.Key.HG_INFILT_SENSIBLE).HourlyValues.Array(14))
        Dim row = rows.Single(Function(r) r.Month = 7 AndAlso r.Key = Component.Key.HG_INFILT_SENSIBLE)
        ' H15 is a string, so the rooms' sum is formatted with "N0" before comparing; the row
        ' count must equal the flat's result count, one grid row per zone result.
        Assert.IsTrue(sum > 0 AndAlso row.H15 = sum.ToString("N0") AndAlso rows.Count = flat.CoolingCalculationResults.Count, $"{rows.Count} rows, 15:00 {row.H15}, rooms {sum:N0} {row.Unit}")
    End Sub

    <TestMethod>
    Public Sub ZoneCoilLoad_SumOfItsRoomsCoilLoads()
        ' The zone's coil load takes in its rooms' ventilation load: at an hour it is the sum of
        ' its rooms' coil loads, and its 24-hour node shows the ventilation row.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickRoomTool()
        ClickBoxPoints(20, 0, 10, 10)
        prjh.CreateWeatherFileIfNeccessary()
        ClickCoolingLoadRibbonTab()
        ClickCoolingCalculateButton()
        Dim flat = prjh.Flats.Single
        SelectTreeNode("CoolingLoadTree", $"{flat.guid}#HeatGainsAndCoolingLoads")
        Dim rows = FocusedPanelTester.GetControls(Of Infragistics.Win.UltraWinGrid.UltraGrid).Single.Rows.Select(Function(r) CType(r.ListObject, HourlyComponentTableRow)).ToList
        ' Sums, over every room, one component's July value at index 14, that is at 15:00.
        Dim roomsAt15 = Function(key As Component.Key) prjh.Rooms().Sum(Function(r) r.CoolingCalculationResults.Single(Function(c) c.Month = 7 AndAlso c.Key = key).HourlyValues.Array(14))
        ' The zone's own coil load at the same hour, read from the flat's results rather than from
        ' the grid.
        Dim coil = flat.CoolingCalculationResults.Single(Function(c) c.Month = 7 AndAlso c.Key = Component.Key.CL_TOTAL4_COIL).HourlyValues.Array(14)
        ' SingleOrDefault gives Nothing when no ventilation row is shown, and ventilation?.H15
        ' then makes the assertion fail with its message instead of throwing.
        Dim ventilation = rows.SingleOrDefault(Function(r) r.Month = 7 AndAlso r.Key = Component.Key.CL_VENTIL)
        ' Three conditions: the rooms have a ventilation load, the zone coil load equals the
        ' rooms' summed coil loads within 0.001, and the grid's ventilation row shows the rooms'
        ' sum.
        Assert.IsTrue(roomsAt15(Component.Key.CL_VENTIL) <> 0 AndAlso Math.Abs(coil - roomsAt15(Component.Key.CL_TOTAL4_COIL)) < 0.001 AndAlso ventilation?.H15 = roomsAt15(Component.Key.CL_VENTIL).ToString("N0"),
                      $"coil {coil:N1}, rooms {roomsAt15(Component.Key.CL_TOTAL4_COIL):N1}, ventilation row {ventilation?.H15}, rooms {roomsAt15(Component.Key.CL_VENTIL):N0}")
    End Sub

    <TestMethod>
    Public Sub PsychrometricChartSettingsNode()
        ' The node shows the project's chart settings, which the zone psychrometry chart is drawn from.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        ' The node is found by the "PsychrometricChart" suffix, with no "#" in front.
        SelectTreeNode("CoolingLoadTree", GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("PsychrometricChart")).Name)
        ' AreSame requires the project's own settings instance in the property grid, so edits
        ' there reach the project.
        Assert.AreSame(prjh.PsychrometryChartSettings, FocusedPanelTester.GetControls(Of PropertyGrid).Single.SelectedObject)
    End Sub

    <TestMethod>
    Public Sub ZonePsychrometry_OfAFlatAddedFromTheProjectTree()
        ' A flat added from the project tree menu becomes the active one and takes the room drawn
        ' next. With no save in between, its zone psychrometry shows that room's sensible load.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ' The tree is refreshed before its context menu is used, so the menu item below acts on
        ' the current project.
        pnl.ExtraTools.UpdateProjectTree()
        ' PerformClick raises the item's Click event as a user's click would.
        pnl.ExtraTools.ProjectTree.ContextMenuStrip.Items("AddFlat").PerformClick()
        ' Last is the flat just added, which the next room is expected to join.
        Dim flat = prjh.Flats.Last
        ClickRoomTool()
        ' The second room is drawn after the flat was added, so it must belong to that new flat.
        ClickBoxPoints(20, 0, 10, 10)
        prjh.CreateWeatherFileIfNeccessary()
        ClickCoolingLoadRibbonTab()
        ClickCoolingCalculateButton()
        ' The node is named by the new flat's guid, so the psychrometry shown is that flat's, not
        ' the first flat's.
        SelectTreeNode("CoolingLoadTree", $"{flat.guid}#ZonePsychrometry")
        ' The room whose ArchRoom.Flat is the new flat; Single requires exactly one such room.
        Dim room = prjh.Rooms().Single(Function(r) r.ArchRoom.Flat Is flat)
        ' With one room in the flat, the flat's RSH must equal that room's RSH, and it must be
        ' positive.
        Assert.IsTrue(room.RSH > 0 AndAlso flat.RSH = room.RSH, $"flat {flat.RSH}, room {room.RSH}")
        StringAssert.StartsWith(FocusedPanelTester.GetControl(Of Label)("Label13").Text.Trim, room.RSH.ToString("N0"))
    End Sub

    <TestMethod>
    Public Sub LocalShadingsNode_DeeperOverhangLessWindowGain()
        ' The node edits the project's shading: a deeper overhang set there shades a window that
        ' uses it (as a project file's window may), so its solar gain falls on the next calculation.
        ClickWallTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickWindowTool()
        Click(5, 0.05)
        ' The shading is set on the model directly, as a project file's window may carry it;
        ' Single needs exactly one window and one shading.
        bld.Elements.OfType(Of Architectural.Elements.Window).Single.LocalShading = prjh.LocalShadings.Single
        ClickRoomTool()
        Click(5, 5)
        prjh.CreateWeatherFileIfNeccessary()
        ClickHeatLoadRibbonTab()
        ClickCoolingLoadRibbonTab()
        ClickCoolingCalculateButton()
        ' The function re-reads the current results on each call and sums every month and hour of
        ' the window's solar gain.
        Dim solarGain = Function() prjh.Rooms().Single.CoolingCalculationResults.Where(Function(c) c.Key = Component.Key.HG_GLASS_SOLAR).Sum(Function(c) c.HourlyValues.Array.Sum)
        Dim before = solarGain()
        ' "Shadings" is the node's full name, not a suffix.
        SelectTreeNode("CoolingLoadTree", "Shadings")
        Dim grid = FocusedPanelTester.GetControls(Of PropertyGrid).Single
        ' The value is set through TypeDescriptor, the same path a PropertyGrid uses to write a
        ' property.
        TypeDescriptor.GetProperties(grid.SelectedObject)("OverHangProjection").SetValue(grid.SelectedObject, 3.0)
        ' A second calculation is needed for the new overhang to reach the results.
        ClickCoolingCalculateButton()
        Assert.AreEqual(3.0, prjh.LocalShadings.Single.OverHangProjection)
        ' The gain before must be positive and the gain after must be lower.
        Assert.IsTrue(before > 0 AndAlso solarGain() < before, $"before {before}, after {solarGain()}")
    End Sub

    <TestMethod>
    Public Sub ZonePsychrometry_ChartFitsTheDrawing()
        ' The tab shown on a form of its own, so that the panel loads and is laid out: the drawing's
        ' view then holds the whole chart in the control's final shape.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        prjh.CreateWeatherFileIfNeccessary()
        ClickCoolingLoadRibbonTab()
        ClickCoolingCalculateButton()
        ' A form of its own, 1270 × 1000, hosts a new panel; Using disposes the form and its
        ' controls at the end.
        Using f As New Form With {.Size = New Size(1270, 1000)}
            ' Inside this block, this local pnl hides the pnl used by the other tests.
            Dim pnl As New VelmeMex.Heating.UI.CoolingLoad.pnlCoolingLoad(prjh) With {.Dock = DockStyle.Fill}
            f.Controls.Add(pnl)
            ' Show creates the window handles and lets the panel load and lay out.
            f.Show()
            ' Reloading fills the tree for the project passed to the new panel.
            pnl.ReloadTree()
            Dim tree = CType(pnl.Controls.Find("CoolingLoadTree", True).Single, TreeView)
            ' Setting SelectedNode raises the tree's selection events as a click would; First is
            ' used because only the first matching node is wanted.
            tree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetAllNodesFlattened(tree).First(Function(n) n.Name.EndsWith("#ZonePsychrometry"))
            ' DoEvents runs the pending messages, so the selection's work and the layout finish
            ' before anything is measured.
            System.Windows.Forms.Application.DoEvents()
            Dim vd = CType(pnl.Controls.Find("vd", True).Single, VectorDraw.Professional.Control.VectorDrawBaseControl)
            Dim layout = vd.ActiveDocument.ActiveLayOut
            Dim extents = layout.GetExtents
            ' ViewSize is treated as the view's height in drawing units, and its width is ViewSize
            ' × Width / Height. For example, a 1000 × 500 control with ViewSize 100 shows 200 ×
            ' 100, so the chart's extents must fit inside that.
            Assert.IsTrue(layout.ViewSize * vd.Width / vd.Height >= extents.Width AndAlso layout.ViewSize >= extents.Height, $"{vd.Width}x{vd.Height}: view {layout.ViewSize:N1}, chart {extents.Width:N1}x{extents.Height:N1}")
        End Using
    End Sub

    <TestMethod>
    Public Sub RoomPeopleGrid_EditQuantity()
        ' An edited cell is committed as the user ends the edit; the panel rebinds its grid on
        ' AfterCellUpdate, which comes after the edit has ended.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        Dim peopleNode = GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("#N_People"))
        SelectTreeNode("CoolingLoadTree", peopleNode.Name)
        ' The underlying DataGridView is taken so that the edit below goes through the grid's own
        ' editing path.
        Dim grid As DataGridView = FocusedPanelTester.GetGrid("GridRoomPeople").GridControl
        ' A user's edit runs in a shown grid, which has its window.
        Dim handle = grid.Handle
        ' The Quantity cell of the first row, which holds the default 5,00 m² per person.
        grid.CurrentCell = grid.Rows(0).Cells("Quantity")
        ' True selects all of the cell's text, so the text set next replaces it.
        grid.BeginEdit(True)
        grid.EditingControl.Text = "10"
        ' EndEdit commits the edit as a user ending it would.
        grid.EndEdit()
        ' DoEvents lets the AfterCellUpdate rebind run before the model is checked.
        System.Windows.Forms.Application.DoEvents()
        ' The typed 10 must reach the room's single people entry, within 0.001.
        Assert.AreEqual(10.0, prjh.Rooms().Single.People.Single.Quantity, 0.001)
    End Sub

    <TestMethod>
    Public Sub RoomLightingGrid_EditQuantity_OneUndoableChange()
        ' A room's load grid edit is one undoable change: Undo gives the old quantity back, Redo the new.
        ClickRoomTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickCoolingLoadRibbonTab()
        SelectTreeNode("CoolingLoadTree", GetTreeNodesFlattened("CoolingLoadTree").Single(Function(n) n.Name.EndsWith("#N_Lighting")).Name)
        Dim grid As DataGridView = FocusedPanelTester.GetGrid("GridRoomLighting").GridControl
        ' As in the people test, reading Handle gives the grid its window so the edit behaves as a
        ' user's.
        Dim handle = grid.Handle
        grid.CurrentCell = grid.Rows(0).Cells("Quantity")
        grid.BeginEdit(True)
        grid.EditingControl.Text = "5"
        grid.EndEdit()
        System.Windows.Forms.Application.DoEvents()
        ' The lighting entry is held once and re-read after each undo and redo, so each assert
        ' sees its current quantity.
        Dim lighting = prjh.Rooms().Single.Lights.Single
        Assert.AreEqual(5.0, lighting.Quantity, 0.001)
        VelmeMex.Tests.Abbreviations.PressUndoKey()
        ' 2.0 is the default quantity shown in the lighting table above, so one undo must reverse
        ' exactly the single edit.
        Assert.AreEqual(2.0, lighting.Quantity, 0.001)
        VelmeMex.Tests.Abbreviations.PressRedoKey()
        Assert.AreEqual(5.0, lighting.Quantity, 0.001)
    End Sub

    <TestMethod>
    Public Sub RoomLoadGrids_EnglishCaptionsAndGroups()
        ' Each grid of a room's loads shows its columns under captions, the People grid's under the
        ' groups Activity, Number of people and Various, and the 24-hour grid each component's name
        ' by the hours: no heading is blank or a member's name (guid, UnitEnum, GroupName, ...).
        ClickWallTool()
        ClickBoxPoints(0, 0, 10, 10)
        ClickRoomTool()
        Click(5, 5)
        prjh.CreateWeatherFileIfNeccessary()
        ClickHeatLoadRibbonTab()
        ClickCoolingLoadRibbonTab()
        ClickCoolingCalculateButton()
        Dim nodes = GetTreeNodesFlattened("CoolingLoadTree")
        Dim columns As List(Of Infragistics.Win.UltraWinGrid.UltraGridColumn) = Nothing
        ' People comes last on purpose, so the columns left after the loop are the People grid's,
        ' which the final assert checks.
        For Each node In {"ExternalLoads", "Lighting", "Miscellaneous", "Ventilation", "Infiltration", "HeatGainsAndCoolingLoads", "People"}
            ' Each node is found by "#N_" plus its name; "HeatGainsAndCoolingLoads" here is the
            ' room's node, not the zone's.
            SelectTreeNode("CoolingLoadTree", nodes.Single(Function(n) n.Name.EndsWith("#N_" & node)).Name)
            ' Only visible columns are kept, in the order the user sees them.
            columns = FocusedPanelTester.GetControls(Of Infragistics.Win.UltraWinGrid.UltraGrid).Single.DisplayLayout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).Where(Function(c) Not c.Hidden).OrderBy(Function(c) c.Header.VisiblePosition).ToList
            ' Line breaks inside a caption become spaces, so a caption spread over two lines still
            ' reads as one.
            Dim captions = String.Join(" | ", columns.Select(Function(c) c.Header.Caption.Replace(vbCrLf, " ").Trim))
            ' A blank caption shows up as a leading or trailing "|" or as "|  |"; the regex
            ' catches camel-case member names or "guid", for example "UnitEnum" matches at "tE".
            Assert.IsFalse(columns.Count < 3 OrElse captions.StartsWith("|") OrElse captions.Contains("|  |") OrElse captions.EndsWith("|") OrElse
                           System.Text.RegularExpressions.Regex.IsMatch(captions, "[a-z][A-Z]|guid"), $"{node}: {captions}")
            ' The 24-hour grid must start with Month, Component and Unit, then the hours from
            ' 01:00.
            If node = "HeatGainsAndCoolingLoads" Then StringAssert.StartsWith(captions, "Month | Component | Unit | 01:00 | 02:00")
        Next
        ' Group?.Header gives Nothing for an ungrouped column, which fails the match; the eight
        ' columns must fall under three groups, three, three and two.
        CollectionAssert.AreEqual({"Activity", "Activity", "Activity", "Number of people", "Number of people", "Number of people", "Various", "Various"}, columns.Select(Function(c) c.Group?.Header.Caption).ToArray)
    End Sub

End Class
