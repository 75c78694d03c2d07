' Drives the heat-load user interface through a test bed to check user-added surfaces and the
' heat-load tree. Each surface test draws a 5 × 5 room and switches to the heat-load ribbon tab.
' It selects the room's tree node, then adds, deletes or undoes a surface through ribbon commands
' or the room panel. It compares the surfaces grid's text and the room's load before and after.
' Expected texts come in English and Greek, both passed to L, and are compared after Trim, so a
' literal's leading line break does not matter.
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports VelmeMex.Tests
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tests

Namespace HeatLoad

<TestClass()> Public Class UserSurfaces

  ''' <summary>
  ''' Greek rendering of the surfaces grid with a header and no data rows; the double-line border
  ''' sits right under the header because there is no row to separate.
  ''' </summary>
  Private emptyGridGr As String =
"
┌────┬───────┬──┬─────────────┬────────────────┬─────────────────┬──────────────────┬─────────────────────┬──────────────┬───────────────────┬───────────────────────┬───────────────────────────────────────┬───┐
│ Nr │ Όνομα │  │ Σε επαφή με │ Προστέθηκε από │ Δομικό στοιχείο │ Εμβαδό (Ak) [m²] │ U ή Uequiv [W/m²·K] │ Όμορος χώρος │ Προσανα- τολισμός │ Πρόσθετος συντελεστής │ Υποσύνολο (Ak×Uk×<προσθ.συντ.>) [W/K] │ i │
└════┴═══════┴══┴═════════════┴════════════════┴═════════════════┴══════════════════┴═════════════════════┴══════════════┴═══════════════════┴═══════════════════════┴═══════════════════════════════════════┴═══┘"

  ''' <summary>
  ''' English counterpart of the empty grid; its column widths differ from the Greek one because
  ''' each column is sized to its own header text.
  ''' </summary>
  Private emptyGridEn As String =
"
┌────┬──────┬──┬─────────────────┬──────────┬───────────────────┬────────────────┬──────────────────────┬────────────────┬─────────────┬────────────────────────┬─────────────────────────────────────┬───┐
│ Nr │ Name │  │ In contact with │ Added by │ Construction type │ Area (Ak) [m²] │ U or Uequiv [W/m²·K] │ Adjacent space │ Orientation │ Additional coefficient │ Subtotal (Ak×Uk×<add.coeff.>) [W/K] │ i │
└════┴══════┴══┴═════════════════┴══════════┴═══════════════════┴════════════════┴══════════════════════┴════════════════┴═════════════┴════════════════════════┴═════════════════════════════════════┴═══┘"

  ''' <summary>
  ''' Runs once for the class before any of its tests, so every test here shares the same
  ''' initialized test bed.
  ''' </summary>
  <ClassInitialize()> Public Shared Sub Init(ByVal testContext As TestContext)
    TestBed.Initialize(testContext, True)
  End Sub

  ''' <summary>
  ''' Runs before each test; unlike the Tree class, this class does not call Reset here.
  ''' </summary>
  <TestInitialize()> Public Sub TestInitialize()
    Abbreviations.TestInitialize()
  End Sub

  ''' <summary>
  ''' Both language variants are handed to L, so tests compare against this property rather than
  ''' either field directly.
  ''' </summary>
  Private ReadOnly Property emptyGrid As String
    Get
      Return L(emptyGridEn, emptyGridGr)
    End Get
  End Property

  ''' <summary>
  ''' Checks a full add-and-delete round trip: the load must return exactly to its value before the
  ''' add, and the grid must return to its empty header-only form.
  ''' </summary>
  <TestMethod()> Public Sub AddUserSurface_ThenDeleteIt()
    Dim room As Heating.Room
    ClickRoomTool()
    ClickBoxPoints(0, 0, 5, 5, True, True)
    room = prjh.Rooms(Nothing, Nothing).Single
    ClickHeatLoadRibbonTab()
    ' The baseline load of 1180 W is asserted right after this explicit calculation, before any
    ' surface exists.
    prjh.CalculateHeatLoad()
    SelectTreeNode("HeatLoadTree", Function(node) node.Tag Is bld.Rooms.Single)
    AssertDoublesAreEqual(1180, room.HeatLoad, 0.001)
    Dim textual As String = GetGridTextualRepresentation("GridSurfaces")
    Assert.AreEqual(emptyGrid.Trim, textual.Trim)

    ' From here on no further CalculateHeatLoad call is made, so the later load checks depend on
    ' the add and delete commands updating the room's load themselves.
    ClickRibbonButton("AddSurface")
    textual = GetGridTextualRepresentation("GridSurfaces")
    ' The subtotal column is Ak × Uk × coefficient: 5,00 × 0,380 × 1,000 = 1,900 W/K, matching the
    ' row shown.
    Dim expectedGr As String =
"
┌────┬────────────────────┬──┬────────────────┬────────────────┬──────────────────────────────────────────────────────────────────┬──────────────────┬─────────────────────┬──────────────┬───────────────────┬───────────────────────┬───────────────────────────────────────┬───┐
│ Nr │ Όνομα              │  │ Σε επαφή με    │ Προστέθηκε από │ Δομικό στοιχείο                                                  │ Εμβαδό (Ak) [m²] │ U ή Uequiv [W/m²·K] │ Όμορος χώρος │ Προσανα- τολισμός │ Πρόσθετος συντελεστής │ Υποσύνολο (Ak×Uk×<προσθ.συντ.>) [W/K] │ i │
╞════╪════════════════════╪══╪════════════════╪════════════════╪══════════════════════════════════════════════════════════════════╪══════════════════╪═════════════════════╪══════════════╪═══════════════════╪═══════════════════════╪═══════════════════════════════════════╪═══╡
│ 1  │ Επιφάνεια χρήστη 1 │  │ Εξωτερικό αέρα │ Χρήστη         │ T1 - Διπλός δρομικός τοίχος με εξωτερική μόνωση 8 cm (U = 0,380) │             5,00 │               0,380 │              │ B                 │                 1,000 │                                 1,900 │   │
└────┴────────────────────┴──┴────────────────┴────────────────┴──────────────────────────────────────────────────────────────────┴──────────────────┴─────────────────────┴──────────────┴───────────────────┴───────────────────────┴───────────────────────────────────────┴───┘"

    Dim expectedEn As String =
"
┌────┬────────────────┬──┬─────────────────┬──────────┬───────────────────────────────────────────────────────────┬────────────────┬──────────────────────┬────────────────┬─────────────┬────────────────────────┬─────────────────────────────────────┬───┐
│ Nr │ Name           │  │ In contact with │ Added by │ Construction type                                         │ Area (Ak) [m²] │ U or Uequiv [W/m²·K] │ Adjacent space │ Orientation │ Additional coefficient │ Subtotal (Ak×Uk×<add.coeff.>) [W/K] │ i │
╞════╪════════════════╪══╪═════════════════╪══════════╪═══════════════════════════════════════════════════════════╪════════════════╪══════════════════════╪════════════════╪═════════════╪════════════════════════╪═════════════════════════════════════╪═══╡
│ 1  │ User surface 1 │  │ Exterior air    │ User     │ T1 - Brick wall with 8 cm external insulation (U = 0,380) │           5,00 │                0,380 │                │ N           │                  1,000 │                               1,900 │   │
└────┴────────────────┴──┴─────────────────┴──────────┴───────────────────────────────────────────────────────────┴────────────────┴──────────────────────┴────────────────┴─────────────┴────────────────────────┴─────────────────────────────────────┴───┘"
    Dim expected As String = L(expectedEn, expectedGr)
    Assert.AreEqual(expected.Trim, textual.Trim)
    ' Rows are matched by their bound ListObject, so the lambda finds the row whose object is the
    ' room's only surface; Single throws if the room has none or several.
    ActivateGridRow("GridSurfaces", Function(row) row.ListObject.Equals(room.Surfaces.Single))
    ' Adding the 1,900 W/K surface raises the load by 36 W, from 1180 to 1216.
    AssertDoublesAreEqual(1216, room.HeatLoad, 0.001)

    ' Delete must stay disabled while the row is only activated; the next assertion checks that
    ' activation alone does not count as a selection.
    Dim toolDelete = GetRibbonTool("DeleteSurface")
    Assert.IsFalse(toolDelete.EnabledResolved)

    ' Selecting the row, not just activating it, is what enables the delete tool.
    SelectGridRows("GridSurfaces", Function(row) row.ListObject.Equals(room.Surfaces.Single))
    Assert.IsTrue(toolDelete.EnabledResolved)

    ClickRibbonButton("DeleteSurface")
    textual = GetGridTextualRepresentation("GridSurfaces")
    ' After deletion the grid is back to the header-only text and the load to its baseline.
    Assert.AreEqual(emptyGrid.Trim, textual.Trim)
    AssertDoublesAreEqual(1180, room.HeatLoad, 0.001)
  End Sub

  ''' <summary>
  ''' Add surface gives the new surface its room before it asks for its heating type, so the room
  ''' gets one user surface and a higher load. The heat load panel hands the ribbon's command to
  ''' the room panel only while that is visible, and the test bed never shows the form, so the
  ''' room panel gets it here.
  ''' </summary>
  <TestMethod()> Public Sub AddSurface_GivesTheRoomAUserSurface()
    ' No CalculateHeatLoad precedes the tree selection here; the calculation runs afterwards so
    ' the baseline reflects the room before the surface is added.
    ClickRoomTool()
    ClickBoxPoints(0, 0, 5, 5, True, True)
    Dim room As Heating.Room = prjh.Rooms(Nothing, Nothing).Single
    ClickHeatLoadRibbonTab()
    SelectTreeNode("HeatLoadTree", Function(node) node.Tag Is bld.Rooms.Single)
    prjh.CalculateHeatLoad()
    ' The baseline is read rather than fixed, and the later assertion only demands a strictly
    ' higher load, not a particular value.
    Dim before As Double = room.HeatLoad

    FocusedPanelTester.GetControl(Of Heating.UI.HeatLoad.pnlRoom)().Action("AddSurface")
    ' Single also asserts that exactly one surface was added.
    Assert.AreEqual(AddedBy.User, room.Surfaces.Single.AddedBy)
    Assert.IsTrue(room.HeatLoad > before, $"{room.HeatLoad} W, {before} W before")
  End Sub

  ''' <summary>The room's calculation sheet lists its user surface, Ak × Uk, and totals it.</summary>
  <TestMethod()> Public Sub HeatLossCalculationSheet_ListsAndTotalsTheSurfaces()
    ' No heat-load calculation is run in this test; the sheet is built straight from the project
    ' and the room after the surface is added.
    ClickRoomTool()
    ClickBoxPoints(0, 0, 5, 5, True, True)
    Dim room As Heating.Room = prjh.Rooms(Nothing, Nothing).Single
    ClickHeatLoadRibbonTab()
    SelectTreeNode("HeatLoadTree", Function(node) node.Tag Is bld.Rooms.Single)
    FocusedPanelTester.GetControl(Of Heating.UI.HeatLoad.pnlRoom)().Action("AddSurface")
    ' The surface is taken from the room's ArchRoom, and Single requires that exactly one surface
    ' is there.
    Dim s = room.ArchRoom.Surfaces.Single
    Dim d = New Heating.Reports.HeatLossCalculationSheet(prjh, room).Document
    ' Only the first Table in the document's active section is read; each cell is turned into text
    ' so the label and the total can be matched as strings.
    Dim texts = d.ActiveSection.Content.Elements.OfType(Of VelmeMex.Documents.Table).First.Cells.Select(Function(c) c.ToString).ToList
    CollectionAssert.Contains(texts, s.Label)
    ' With a single surface the total equals that surface's Area × U, and the sheet's total is
    ' expected to be the table's last cell. ToString("N3") uses the current culture, so this
    ' matches only if the sheet formats with the same culture.
    Assert.AreEqual((s.Area * s.U).ToString("N3"), texts.Last)
  End Sub

  ''' <summary>
  ''' Same setup and add as the delete test, but reverses the add with the undo key instead of the
  ''' delete command.
  ''' </summary>
  <TestMethod()> Public Sub AddUserSurface_ThenUndo()
    Dim room As Heating.Room
    ClickRoomTool()
    ClickBoxPoints(0, 0, 5, 5, True, True)
    room = prjh.Rooms(Nothing, Nothing).Single
    ClickHeatLoadRibbonTab()
    SelectTreeNode("HeatLoadTree", Function(node) node.Tag Is bld.Rooms.Single)
    prjh.CalculateHeatLoad()
    AssertDoublesAreEqual(1180, room.HeatLoad, 0.001)

    Dim textual As String = GetGridTextualRepresentation("GridSurfaces")
    Assert.AreEqual(emptyGrid.Trim, textual.Trim)

    ClickRibbonButton("AddSurface")
    textual = GetGridTextualRepresentation("GridSurfaces")
    Dim expectedGr As String =
"
┌────┬────────────────────┬──┬────────────────┬────────────────┬──────────────────────────────────────────────────────────────────┬──────────────────┬─────────────────────┬──────────────┬───────────────────┬───────────────────────┬───────────────────────────────────────┬───┐
│ Nr │ Όνομα              │  │ Σε επαφή με    │ Προστέθηκε από │ Δομικό στοιχείο                                                  │ Εμβαδό (Ak) [m²] │ U ή Uequiv [W/m²·K] │ Όμορος χώρος │ Προσανα- τολισμός │ Πρόσθετος συντελεστής │ Υποσύνολο (Ak×Uk×<προσθ.συντ.>) [W/K] │ i │
╞════╪════════════════════╪══╪════════════════╪════════════════╪══════════════════════════════════════════════════════════════════╪══════════════════╪═════════════════════╪══════════════╪═══════════════════╪═══════════════════════╪═══════════════════════════════════════╪═══╡
│ 1  │ Επιφάνεια χρήστη 1 │  │ Εξωτερικό αέρα │ Χρήστη         │ T1 - Διπλός δρομικός τοίχος με εξωτερική μόνωση 8 cm (U = 0,380) │             5,00 │               0,380 │              │ B                 │                 1,000 │                                 1,900 │   │
└────┴────────────────────┴──┴────────────────┴────────────────┴──────────────────────────────────────────────────────────────────┴──────────────────┴─────────────────────┴──────────────┴───────────────────┴───────────────────────┴───────────────────────────────────────┴───┘"

    Dim expectedEn As String =
"
┌────┬────────────────┬──┬─────────────────┬──────────┬───────────────────────────────────────────────────────────┬────────────────┬──────────────────────┬────────────────┬─────────────┬────────────────────────┬─────────────────────────────────────┬───┐
│ Nr │ Name           │  │ In contact with │ Added by │ Construction type                                         │ Area (Ak) [m²] │ U or Uequiv [W/m²·K] │ Adjacent space │ Orientation │ Additional coefficient │ Subtotal (Ak×Uk×<add.coeff.>) [W/K] │ i │
╞════╪════════════════╪══╪═════════════════╪══════════╪═══════════════════════════════════════════════════════════╪════════════════╪══════════════════════╪════════════════╪═════════════╪════════════════════════╪═════════════════════════════════════╪═══╡
│ 1  │ User surface 1 │  │ Exterior air    │ User     │ T1 - Brick wall with 8 cm external insulation (U = 0,380) │           5,00 │                0,380 │                │ N           │                  1,000 │                               1,900 │   │
└────┴────────────────┴──┴─────────────────┴──────────┴───────────────────────────────────────────────────────────┴────────────────┴──────────────────────┴────────────────┴─────────────┴────────────────────────┴─────────────────────────────────────┴───┘"
    Dim expected As String = L(expectedEn, expectedGr)
    Assert.AreEqual(expected.Trim, textual.Trim)
    ActivateGridRow("GridSurfaces", Function(row) row.ListObject.Equals(room.Surfaces.Single))
    AssertDoublesAreEqual(1216, room.HeatLoad, 0.001)
    ' Undo must restore both the empty grid and the 1180 W baseline without any recalculation call
    ' from the test.
    PressUndoKey()
    textual = GetGridTextualRepresentation("GridSurfaces")
    Assert.AreEqual(emptyGrid.Trim, textual.Trim)
    AssertDoublesAreEqual(1180, room.HeatLoad, 0.001)
  End Sub

End Class

#Region "Tree"
''' <summary>
''' Checks the text of the heat-load tree after a single room has been built from walls, windows and
''' a slab.
''' </summary>
<TestClass()> Public Class Tree
  <ClassInitialize()> Public Shared Sub Init(ByVal testContext As TestContext)
    TestBed.Initialize(testContext, True)
  End Sub

  <TestInitialize()> Public Sub TestInitialize()
    ' Reset runs before each tree test, so BuildRoom starts from an empty model every time.
    Reset()
    Abbreviations.TestInitialize()
  End Sub

  <TestMethod()> Public Sub TreeContents_ShouldMatchTheBuildingElements()
    BuildRoom()
    ClickHeatLoadRibbonTab()
    Dim textual As String = GetTreeTextualRepresentation("HeatLoadTree")
    ' Building, flat and floor each show the same 6.031 W as the room, since the only room is the
    ' sole contributor at every level.
    Dim expectedGr As String =
"
Κτήριο, ΦHL=6.031 W
├─Ρυθμίσεις
├─Διαμέρισμα 1, ΦHL=6.031 W
│ └─Ισόγειο, ΦHL=6.031 W
│   └─Δωμάτιο 1, Af= 88,4 m², ΣAk= 289,5 m², ΦHL=6.031 W
└─Μη θερμαινόμενοι χώροι"
    ' This literal has no leading line break while the Greek one does; the Trim in the comparison
    ' makes that difference harmless.
    Dim expectedEn As String =
"Building, ΦHL=6.031 W
├─Settings
├─Flat 1, ΦHL=6.031 W
│ └─Ground floor, ΦHL=6.031 W
│   └─Room 1, Af= 88,4 m², ΣAk= 289,5 m², ΦHL=6.031 W
└─Unheated spaces"

    Dim expected As String = L(expectedEn, expectedGr)

    Assert.AreEqual(expected.Trim, textual.Trim)

  End Sub

  ''' <summary>
  ''' Builds the single room used by the tree test. It draws a 10 × 10 box of walls and places one
  ''' window on each wall. It then adds a slab with a ceiling construction type and creates the room
  ''' by clicking its centre.
  ''' </summary>
  Private Sub BuildRoom()
    ClickBuildingModelRibbonTab()
    ClickWallTool()
    ClickBoxPoints(0, 0, 10, 10, True, True)
    ClickWindowTool()
    ' Each window click sits 0,05 inside the box, midway along one side, so it lands on that
    ' side's wall.
    Click(0.05, 5)
    Click(9.95, 5)
    Click(5, 0.05)
    Click(5, 9.95)
    ClickSlabTool(Nothing)
    ClickBoxPoints(0, 0, 10, 10, True, True)
    ' The ceiling option is chosen before the construction type and the slab outline.
    ClickRibbonButton("SlabCeiling")
    ' First throws if no construction type has UmaxCategory 8, so the test needs one in the
    ' building's catalogue.
    Dim ct As ConstructionType = bld.ConstructionTypes.First(Function(c) c.UmaxCategory = 8)
    SetRibbonGalleryValue("SlabConstructionTypes", ct)
    ClickBoxPoints(0, 0, 10, 10, True, True)
    ClickRoomTool()
    ' A single click at the centre of the walled box creates the room inside it.
    Click(5, 5)
  End Sub

End Class
#End Region

End Namespace
