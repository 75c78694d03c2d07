' Drives the cooling-load screens through shared test helpers and checks that the Settings and
' Schedules panels stay in step with the model held in prjh. Each test opens the cooling-load
' ribbon tab and picks a node in CoolingLoadTree. It then works the combos, ribbon buttons or
' schedule grid and asserts on both the controls and prjh. Several tests press undo or redo
' through the key helpers to check that a change made in the UI can be rolled back. Init runs once
' for the class, and TestInitialize runs before each test.
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Heating.Tests.Abbreviations

<TestClass()>
Public Class SettingsAndSchedules

    <ClassInitializeAttribute()>
    Public Shared Sub Init(ByVal testContext As TestContext)
        VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub

    <TestInitialize()>
    Public Sub TestInitialize()
        Heating.Tests.Abbreviations.TestInitialize()
    End Sub

    <TestMethod()>
    Public Sub CoolingVentilationCombo()
        Heating.Tests.Abbreviations.ClickCoolingLoadRibbonTab()
        VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", "Settings")
        ' The air-circulation combo on the Settings panel is expected to hold exactly four
        ' choices.
        Dim cb As ComboBox = VelmeMex.Tests.Abbreviations.GetCombo("cbAirCirculation")
        Dim items = cb.Items
        Assert.AreEqual(4, items.Count)
    End Sub

    <TestMethod()>
    Public Sub PeopleActivitiesCombo()
        Heating.Tests.Abbreviations.ClickCoolingLoadRibbonTab()
        VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", "Settings")
        Dim cb As ComboBox = VelmeMex.Tests.Abbreviations.GetCombo("cbActivity")
        Dim items = cb.Items
        Assert.AreEqual(14, items.Count)

        ' The combo holds XComboItem wrappers whose Item is the Activity, and the default
        ' selection is expected to have Id 7.
        Dim value As WindowsForms.XComboItem = VelmeMex.Tests.Abbreviations.GetComboValueObj("cbActivity")
        Dim activity As Climatisation.Libraries.Activity = value.Item
        Assert.AreEqual(7, activity.Id)

        ' The combo is set to the first Activity of the library instance, and the value read back
        ' is compared by Id.
        VelmeMex.Tests.Abbreviations.SetComboValueX("cbActivity", Climatisation.Libraries.ActivitiesLibrary.Instance.Activities.First)
        Dim value2 As WindowsForms.XComboItem = VelmeMex.Tests.Abbreviations.GetComboValueObj("cbActivity")
        Dim activity2 As Climatisation.Libraries.Activity = value2.Item
        Assert.AreEqual(Climatisation.Libraries.ActivitiesLibrary.Instance.Activities.First.Id, activity2.Id)

        VelmeMex.Tests.Abbreviations.PressUndoKey()
        ' After undo the check is on prjh's cooling settings, not on the combo, so it shows that
        ' the combo edit reached the model and was rolled back there.
        Assert.AreEqual(7, prjh.CoolingSettings.RoomPeopleActivity.Id)
    End Sub

    <TestMethod()>
    Public Sub ScheduleCombosAreUpdated_WheneverIAdd_A_New_Schedule()
        ' The count is read before any click, since the project may already hold schedules after
        ' setup.
        Dim originalCount = prjh.Schedules.Count

        Heating.Tests.Abbreviations.ClickCoolingLoadRibbonTab()
        VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", "Schedules")
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("AddSchedule")
        Assert.AreEqual(originalCount + 1, prjh.Schedules.Count)

        VelmeMex.Tests.Abbreviations.ClickRibbonButton("AddSchedule")
        Assert.AreEqual(originalCount + 2, prjh.Schedules.Count)

        VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", "Settings")
        Dim comboNames = {"People", "Lighting", "Ventilation", "Misc"}
        ' Each schedule combo is expected to list every schedule plus one more item. For example,
        ' 3 schedules at the start and two adds give 5 schedules and 6 combo items.
        Dim expectedCount = originalCount + 2 + 1
        ' The names expand to cbPeopleSchedule, cbLightingSchedule, cbVentilationSchedule and
        ' cbMiscSchedule.
        comboNames.ToList.ForEach(Sub(cn)
                                      Assert.AreEqual(expectedCount, VelmeMex.Tests.Abbreviations.GetCombo($"cb{cn}Schedule").Items.Count)
                                  End Sub)
    End Sub


    <TestMethod()>
    Public Sub SetSchedules()
        Dim originalCount = prjh.Schedules.Count

        Heating.Tests.Abbreviations.ClickCoolingLoadRibbonTab()
        VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", "Schedules")
        ' Four schedules are added so that indexes 0 to 3 exist even in a project that started
        ' with none.
        Dim newSchedulesToAdd = 4
        Enumerable.Range(1, newSchedulesToAdd).ToList.ForEach(Sub(i) VelmeMex.Tests.Abbreviations.ClickRibbonButton("AddSchedule"))
        Assert.AreEqual(originalCount + newSchedulesToAdd, prjh.Schedules.Count)

        VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", "Settings")

        ' Combos are set by schedule name, and each gets a different schedule so that a mix-up
        ' between combos would show in the assertions.
        VelmeMex.Tests.Abbreviations.SetComboValue("cbPeopleSchedule", prjh.Schedules(0).Name)
        VelmeMex.Tests.Abbreviations.SetComboValue("cbVentilationSchedule", prjh.Schedules(1).Name)
        VelmeMex.Tests.Abbreviations.SetComboValue("cbLightingSchedule", prjh.Schedules(2).Name)
        VelmeMex.Tests.Abbreviations.SetComboValue("cbMiscSchedule", prjh.Schedules(3).Name)

        AssertComboSelectedItems()

        ' Switching to Schedules and back to Settings shows the panel again, and the second check
        ' expects the same selections after that round trip.
        VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", "Schedules")
        VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", "Settings")

        AssertComboSelectedItems()

        ' Four undo presses follow the checks, and the test asserts nothing on their outcome.
        VelmeMex.Tests.Abbreviations.PressUndoKey()
        VelmeMex.Tests.Abbreviations.PressUndoKey()
        VelmeMex.Tests.Abbreviations.PressUndoKey()
        VelmeMex.Tests.Abbreviations.PressUndoKey()
    End Sub

    <TestMethod()>
    Public Sub ScheduleCellEdit_UndoGivesTheOldValueBack()
        ' The grid commits an edited cell at the row update after AfterCellUpdate, where the panel
        ' records the change with the value the schedule still holds.
        Heating.Tests.Abbreviations.ClickCoolingLoadRibbonTab()
        VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", "Schedules")
        ' The tester exposes the schedule grid as a DataGridView, while each row's Tag carries the
        ' UltraGridRow whose ListObject is the Schedule itself.
        Dim grid As DataGridView = VelmeMex.Tests.Abbreviations.FocusedPanelTester.GetGrid("GridSchedules").GridControl
        ' Reading Handle forces the grid's window handle to be created before the edit is
        ' simulated. The variable itself is not used.
        Dim handle = grid.Handle
        Dim schedule = CType(CType(grid.Rows(0).Tag, Infragistics.Win.UltraWinGrid.UltraGridRow).ListObject, Schedule)
        Dim oldValue = schedule.Percent8
        ' Choosing 40 when the old value is 50, and 50 otherwise, makes the edit a real change: 50
        ' becomes 40 and 30 becomes 50.
        Dim newValue = If(oldValue = 50, 40, 50)
        grid.CurrentCell = grid.Rows(0).Cells("Percent8")
        grid.BeginEdit(True)
        grid.EditingControl.Text = newValue.ToString
        grid.EndEdit()
        ' DoEvents lets queued window messages run, so the commit has happened before the model is
        ' checked.
        System.Windows.Forms.Application.DoEvents()
        Assert.AreEqual(CDbl(newValue), schedule.Percent8, 0.001)

        VelmeMex.Tests.Abbreviations.PressUndoKey()
        ' Undo is checked on the model and then on the cell, while Redo is checked on the cell
        ' only.
        Assert.AreEqual(oldValue, schedule.Percent8, 0.001)
        ' Undo and Redo show the schedule's value in its cell.
        Assert.AreEqual(oldValue, CDbl(grid.Rows(0).Cells("Percent8").Value), 0.001)
        VelmeMex.Tests.Abbreviations.PressRedoKey()
        Assert.AreEqual(CDbl(newValue), CDbl(grid.Rows(0).Cells("Percent8").Value), 0.001)
    End Sub

    <TestMethod()>
    <Ignore("O clipboardSerializer δεν αντιγράφει σωστά τα TDictionary")>
    Public Sub CopyPasteSchedule()
        Heating.Tests.Abbreviations.ClickCoolingLoadRibbonTab()
        VelmeMex.Tests.Abbreviations.SelectTreeNode("CoolingLoadTree", "Schedules")
        Dim originalCount = prjh.Schedules.Count

        ' Only the row at index 0 is selected, so one schedule is copied and the paste should add
        ' exactly one.
        VelmeMex.Tests.Abbreviations.SelectGridRows("GridSchedules", Function(r As Infragistics.Win.UltraWinGrid.UltraGridRow) r.Index = 0)
        Dim grid = VelmeMex.Tests.Abbreviations.GetFocusedPanelGrids.Single(Function(g) g.Name = "GridSchedules")
        Assert.AreEqual(1, grid.Selected.Rows.Count)

        VelmeMex.Tests.Abbreviations.ClickRibbonButton("Copy")
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("Paste")
        Assert.AreEqual(originalCount + 1, prjh.Schedules.Count)

        ' A single undo is expected to remove the pasted schedule.
        VelmeMex.Tests.Abbreviations.PressUndoKey()
        Assert.AreEqual(originalCount, prjh.Schedules.Count)
    End Sub

    ''' <summary>
    ''' Each settings schedule must equal both the item selected in its combo and the schedule at a
    ''' fixed index. This holds only after SetSchedules assigns People, Ventilation, Lighting and
    ''' Misc to Schedules 0 to 3 in that order.
    ''' </summary>
    Private Sub AssertComboSelectedItems()
        Assert.AreEqual(prjh.CoolingSettings.RoomPeopleSchedule, VelmeMex.Tests.Abbreviations.GetComboValueXItem("cbPeopleSchedule"))
        Assert.AreEqual(prjh.CoolingSettings.RoomVentilationSchedule, VelmeMex.Tests.Abbreviations.GetComboValueXItem("cbVentilationSchedule"))
        Assert.AreEqual(prjh.CoolingSettings.RoomLightingSchedule, VelmeMex.Tests.Abbreviations.GetComboValueXItem("cbLightingSchedule"))
        Assert.AreEqual(prjh.CoolingSettings.RoomMiscSchedule, VelmeMex.Tests.Abbreviations.GetComboValueXItem("cbMiscSchedule"))
        Assert.AreEqual(prjh.CoolingSettings.RoomPeopleSchedule, prjh.Schedules(0))
        Assert.AreEqual(prjh.CoolingSettings.RoomVentilationSchedule, prjh.Schedules(1))
        Assert.AreEqual(prjh.CoolingSettings.RoomLightingSchedule, prjh.Schedules(2))
        Assert.AreEqual(prjh.CoolingSettings.RoomMiscSchedule, prjh.Schedules(3))
    End Sub
End Class
