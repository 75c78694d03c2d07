' UI tests for adding a user thermal bridge to a room in the heat-load view, then removing it
' either with the delete ribbon button or with undo. Each test draws one 5×5 room, calculates the
' heat load and checks it is 1180. It then compares the thermal-bridge grid's text rendering with
' an expected table before and after the add, checks the room's heat load at each step, and
' expects both removal paths to return the grid and load to their starting state.
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Tests.Util

Namespace HeatLoad

    <TestClass()> Public Class UserThermalBridges

        ''' <summary>
        ''' Header-only rendering of the thermal-bridge grid with no data rows; the closing border
        ''' is drawn with ═ instead of ─ because no row separator follows the header.
        ''' </summary>
        Private emptyGridGr As String = "
┌────┬───────┬──┬─────────────┬────────────────┬─────────┬───────────────┬────────────┬──────────────┬───────────────────────┬───────────────────────────────┬───┐
│ Nr │ Όνομα │  │ Σε επαφή με │ Προστέθηκε από │ Κωδικός │ Μήκος (l) [m] │ Ψl [W/m·K] │ Όμορος χώρος │ Πρόσθετος συντελεστής │ Υποσύνολο (Ψl×l×<coef>) [W/K] │ i │
└════┴═══════┴══┴═════════════┴════════════════┴═════════┴═══════════════┴════════════┴══════════════┴═══════════════════════┴═══════════════════════════════┴═══┘"

        Private emptyGridEn As String = "
┌────┬──────┬──┬─────────────────┬──────────┬──────┬────────────────┬────────────┬────────────────┬────────────────────────┬──────────────────────────────┬───┐
│ Nr │ Name │  │ In contact with │ Added by │ Code │ Length (l) [m] │ Ψl [W/m·K] │ Adjacent space │ Additional coefficient │ Subtotal (Ψl×l×<coef>) [W/K] │ i │
└════┴══════┴══┴═════════════════┴══════════┴══════┴════════════════┴════════════┴════════════════┴════════════════════════┴══════════════════════════════┴═══┘"

        ''' <summary>
        ''' Runs once before any test in this class, so every test shares the bed state it sets up.
        ''' </summary>
        <ClassInitialize()> Public Shared Sub Init(testContext As TestContext)
            VelmeMex.Tests.TestBed.Initialize(testContext, True)
        End Sub

        ''' <summary>
        ''' Runs before each test method, so per-test state is reset here rather than in the shared
        ''' class setup.
        ''' </summary>
        <TestInitialize()> Public Sub TestInitialize()
            Abbreviations.TestInitialize()
        End Sub

        ''' <summary>
        ''' Passes the English and the Greek empty layouts to SimpleLocalization.L, which picks the
        ''' one used for the comparison; both fields must be changed together if the grid columns
        ''' change.
        ''' </summary>
        Private ReadOnly Property emptyGrid As String
            Get
                Return SimpleLocalization.L(emptyGridEn, emptyGridGr)
            End Get
        End Property

        <TestMethod()> Public Sub AddUserThermalBridge_ThenDeleteIt()
            Architectural.Tests.Abbreviations.ClickRoomTool()
            ' Draws the room as a box from (0,0) to (5,5); the expected heat loads below depend on
            ' this exact geometry.
            Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 5, 5, True, True)

            ' Single throws unless exactly one room exists, so this also checks that the drawing
            ' step produced one room.
            Dim room = (From room_ In prjh.Rooms(Nothing, Nothing)).Single

            Abbreviations.ClickHeatLoadRibbonTab()
            prjh.CalculateHeatLoad()
            ' Matches the tree node whose Tag is that same room object (reference identity via
            ' Is), so the thermal-bridge grid shows this room's bridges.
            VelmeMex.Tests.Abbreviations.SelectTreeNode("HeatLoadTree", Function(node) CBool(node.Tag Is (From room_ In Architectural.Tests.Abbreviations.bld.Rooms).Single))

            ' Baseline load with no user thermal bridges; the later assertions compare against
            ' this value.
            AssertDoublesAreEqual(1180, room.HeatLoad, 0.001)

            Dim str = VelmeMex.Tests.Abbreviations.GetGridTextualRepresentation("GridThermalBridges")
            ' The expected literals start with a line break after the opening quote, so both sides
            ' are trimmed before comparing.
            Assert.AreEqual(emptyGrid.Trim, str.Trim)

            VelmeMex.Tests.Abbreviations.ClickRibbonButton("AddThermalBridge")

            str = VelmeMex.Tests.Abbreviations.GetGridTextualRepresentation("GridThermalBridges")

            ' Expected row after one add: Ψl 0,500 × length 5,00 × coefficient 1,000 gives the
            ' 2,500 W/K subtotal. Numbers use a decimal comma, so the text matches only when the
            ' grid formats numbers that way.
            Const strEn As String = "
┌────┬───────────────────────┬──┬─────────────────┬──────────┬──────┬────────────────┬────────────┬────────────────┬────────────────────────┬──────────────────────────────┬───┐
│ Nr │ Name                  │  │ In contact with │ Added by │ Code │ Length (l) [m] │ Ψl [W/m·K] │ Adjacent space │ Additional coefficient │ Subtotal (Ψl×l×<coef>) [W/K] │ i │
╞════╪═══════════════════════╪══╪═════════════════╪══════════╪══════╪════════════════╪════════════╪════════════════╪════════════════════════╪══════════════════════════════╪═══╡
│ 1  │ User thermal bridge 1 │  │ Exterior air    │ User     │      │           5,00 │      0,500 │                │                  1,000 │                        2,500 │   │
└────┴───────────────────────┴──┴─────────────────┴──────────┴──────┴────────────────┴────────────┴────────────────┴────────────────────────┴──────────────────────────────┴───┘"

            Const strGr As String = "
┌────┬──────────────────────┬──┬────────────────┬────────────────┬─────────┬───────────────┬────────────┬──────────────┬───────────────────────┬───────────────────────────────┬───┐
│ Nr │ Όνομα                │  │ Σε επαφή με    │ Προστέθηκε από │ Κωδικός │ Μήκος (l) [m] │ Ψl [W/m·K] │ Όμορος χώρος │ Πρόσθετος συντελεστής │ Υποσύνολο (Ψl×l×<coef>) [W/K] │ i │
╞════╪══════════════════════╪══╪════════════════╪════════════════╪═════════╪═══════════════╪════════════╪══════════════╪═══════════════════════╪═══════════════════════════════╪═══╡
│ 1  │ Θερμογέφυρα χρήστη 1 │  │ Εξωτερικό αέρα │ Χρήστη         │         │          5,00 │      0,500 │              │                 1,000 │                         2,500 │   │
└────┴──────────────────────┴──┴────────────────┴────────────────┴─────────┴───────────────┴────────────┴──────────────┴───────────────────────┴───────────────────────────────┴───┘"

            ' Picks the English or Greek expectation the same way emptyGrid does.
            Dim expectedStr As String = SimpleLocalization.L(strEn, strGr)

            Assert.AreEqual(expectedStr.Trim, str.Trim)

            ' The predicate's Single also checks that the room now holds exactly one thermal
            ' bridge and targets that object.
            VelmeMex.Tests.Abbreviations.ActivateGridRow("GridThermalBridges", Function(row) row.ListObject.Equals((From ul In room.ThermalBridges).Single))

            ' The load rises by 48 (1180 → 1228) once the 2,500 W/K bridge is included.
            AssertDoublesAreEqual(1228, room.HeatLoad, 0.001)

            Dim delButton = VelmeMex.Tests.Abbreviations.GetRibbonTool("DeleteThermalBridge")
            ' Activating the row alone must leave delete disabled; only the selection step below
            ' enables it.
            Assert.IsFalse(delButton.EnabledResolved)

            VelmeMex.Tests.Abbreviations.SelectGridRows("GridThermalBridges", Function(row) row.ListObject.Equals((From ul In room.ThermalBridges).Single))

            ' The same tool instance is read again, so EnabledResolved reflects the state after
            ' the row selection.
            Assert.IsTrue(delButton.EnabledResolved)

            VelmeMex.Tests.Abbreviations.ClickRibbonButton("DeleteThermalBridge")

            str = VelmeMex.Tests.Abbreviations.GetGridTextualRepresentation("GridThermalBridges")

            ' After deletion the grid must be back to the header-only layout.
            Assert.AreEqual(emptyGrid.Trim, str.Trim)

            ' The load must return exactly to the baseline, which shows the bridge's contribution
            ' was removed along with the row.
            AssertDoublesAreEqual(1180, room.HeatLoad, 0.001)

        End Sub

        <TestMethod()> Public Sub AddUserThermalBridge_ThenUndo()
            Architectural.Tests.Abbreviations.ClickRoomTool()
            Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 5, 5, True, True)

            Dim room = (From room_ In prjh.Rooms(Nothing, Nothing)).Single

            Abbreviations.ClickHeatLoadRibbonTab()
            ' Unlike the first test, the tree node is selected before the calculation; both orders
            ' are expected to give the same 1180 baseline.
            VelmeMex.Tests.Abbreviations.SelectTreeNode("HeatLoadTree", Function(node) CBool(node.Tag Is (From room_ In Architectural.Tests.Abbreviations.bld.Rooms).Single))
            prjh.CalculateHeatLoad()

            AssertDoublesAreEqual(1180, room.HeatLoad, 0.001)

            Dim str = VelmeMex.Tests.Abbreviations.GetGridTextualRepresentation("GridThermalBridges")
            Assert.AreEqual(emptyGrid.Trim, str.Trim)

            VelmeMex.Tests.Abbreviations.ClickRibbonButton("AddThermalBridge")

            str = VelmeMex.Tests.Abbreviations.GetGridTextualRepresentation("GridThermalBridges")

            Const strEn As String = "
┌────┬───────────────────────┬──┬─────────────────┬──────────┬──────┬────────────────┬────────────┬────────────────┬────────────────────────┬──────────────────────────────┬───┐
│ Nr │ Name                  │  │ In contact with │ Added by │ Code │ Length (l) [m] │ Ψl [W/m·K] │ Adjacent space │ Additional coefficient │ Subtotal (Ψl×l×<coef>) [W/K] │ i │
╞════╪═══════════════════════╪══╪═════════════════╪══════════╪══════╪════════════════╪════════════╪════════════════╪════════════════════════╪══════════════════════════════╪═══╡
│ 1  │ User thermal bridge 1 │  │ Exterior air    │ User     │      │           5,00 │      0,500 │                │                  1,000 │                        2,500 │   │
└────┴───────────────────────┴──┴─────────────────┴──────────┴──────┴────────────────┴────────────┴────────────────┴────────────────────────┴──────────────────────────────┴───┘"

            Const strGr As String = "
┌────┬──────────────────────┬──┬────────────────┬────────────────┬─────────┬───────────────┬────────────┬──────────────┬───────────────────────┬───────────────────────────────┬───┐
│ Nr │ Όνομα                │  │ Σε επαφή με    │ Προστέθηκε από │ Κωδικός │ Μήκος (l) [m] │ Ψl [W/m·K] │ Όμορος χώρος │ Πρόσθετος συντελεστής │ Υποσύνολο (Ψl×l×<coef>) [W/K] │ i │
╞════╪══════════════════════╪══╪════════════════╪════════════════╪═════════╪═══════════════╪════════════╪══════════════╪═══════════════════════╪═══════════════════════════════╪═══╡
│ 1  │ Θερμογέφυρα χρήστη 1 │  │ Εξωτερικό αέρα │ Χρήστη         │         │          5,00 │      0,500 │              │                 1,000 │                         2,500 │   │
└────┴──────────────────────┴──┴────────────────┴────────────────┴─────────┴───────────────┴────────────┴──────────────┴───────────────────────┴───────────────────────────────┴───┘"

            Dim expectedStr As String = SimpleLocalization.L(strEn, strGr)

            Assert.AreEqual(expectedStr.Trim, str.Trim)

            VelmeMex.Tests.Abbreviations.ActivateGridRow("GridThermalBridges", Function(row) row.ListObject.Equals((From ul In room.ThermalBridges).Single))

            ' Same 48 rise as in the delete test, confirming that the add produced an identical
            ' bridge before undo is exercised.
            AssertDoublesAreEqual(1228, room.HeatLoad, 0.001)

            ' Undo alone has to remove the added bridge; no row is selected and the delete button
            ' is not used.
            VelmeMex.Tests.Abbreviations.PressUndoKey()
            str = VelmeMex.Tests.Abbreviations.GetGridTextualRepresentation("GridThermalBridges")

            ' The grid must refresh to the empty layout without any further user action after
            ' undo.
            Assert.AreEqual(emptyGrid.Trim, str.Trim)

            ' Undo must also restore the calculated load to the baseline, not just remove the grid
            ' row.
            AssertDoublesAreEqual(1180, room.HeatLoad, 0.001)

        End Sub

    End Class
End Namespace
