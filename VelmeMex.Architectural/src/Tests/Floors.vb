' UI-level tests for the building's floors: adding and removing floors from the ribbon, deleting a
' floor from the floor-tab menu, naming new floors, the floor properties dialog and the floor plan
' preview. The shared test bed is set up once for the class. Most tests then reset either
' TestBed.Current or Abbreviations before they drive the main form and check the building's floor
' collection or the form's controls.
Imports Microsoft.VisualStudio.Testtools.UnitTesting
Imports VelmeMex.Tests
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Drawings
Imports VelmeMex.Applications

Namespace Tests
<TestClass()>
Public Class Floors

    ''' <summary>
    ''' Runs once, before any test in this class, so every test shares the same initialised test
    ''' bed.
    ''' </summary>
    <ClassInitialize()>
    Public Shared Sub Initialize(ByVal tc As TestContext)
        '----------------------------------------------------------------
        ' ΣΥΓΚΕΝΤΡΩΤΙΚΗ ΡΟΥΤΙΝΑ
        TestBed.Initialize(tc, True)
        '----------------------------------------------------------------
    End Sub

    <TestMethod()>
    Public Sub AddRemove()
        ' The reset gives a known starting count. Three AddFloor clicks are expected to give 4
        ' floors, so the reset project holds one floor: 1 + 3 = 4, and after RemoveFloor 4 - 1 =
        ' 3.
        TestBed.Current.Reset()
        Dim frm = TestBed.Current.mainForm
        frm.ClickRibbonTab("TabModel")
        frm.ClickRibbonButton("AddFloor")
        frm.ClickRibbonButton("AddFloor")
        frm.ClickRibbonButton("AddFloor")
        ' CType throws if the current project does not implement IProjectWithBuilding.
        Dim prj = CType(TestBed.Current.project, IProjectWithBuilding)
        Assert.AreEqual(4, prj.Building.Floors.Count)

        frm.ClickRibbonButton("RemoveFloor")
        Assert.AreEqual(3, prj.Building.Floors.Count)

    End Sub

    <TestMethod()>
    Public Sub FloorTabMenu_DeletesTheClickedFloor()
        ' A right-click on a floor tab opens its menu for that floor, whichever is active; beside the tabs it stays shut.
        TestBed.Current.Reset()
        Dim frm = TestBed.Current.mainForm
        frm.ClickRibbonTab("TabModel")
        frm.ClickRibbonButton("AddFloor")
        frm.ClickRibbonButton("AddFloor")
        ' Two AddFloor clicks after the reset give three floors. That is why the count is expected
        ' to drop to 2 after one deletion.
        Dim bld = CType(TestBed.Current.project, IProjectWithBuilding).Building
        ' The active floor is captured before the menu is used, so the test can show that the
        ' deletion hits the clicked tab, not the active floor.
        Dim clicked = bld.Floors(1), active = bld.ActiveFloor
        ' Find searches nested controls, and (0) throws if no control with that name exists.
        Dim strip = CType(frm.Controls.Find("tabStripFloors", True)(0), Infragistics.Win.UltraWinTabControl.UltraTabStripControl)
        ' Tab 2 is the last of the three tabs. A point 40 pixels past its right edge, at
        ' mid-height, lies beside the tabs.
        Dim r = strip.GetTabRect(2)
        System.Windows.Forms.Cursor.Position = strip.PointToScreen(New System.Drawing.Point(r.Right + 40, r.Top + r.Height \ 2))
        strip.ContextMenuStrip.Show(strip, strip.PointToClient(System.Windows.Forms.Cursor.Position))
        Assert.IsFalse(strip.ContextMenuStrip.Visible)
        r = strip.GetTabRect(1)
        System.Windows.Forms.Cursor.Position = strip.PointToScreen(New System.Drawing.Point(r.X + r.Width \ 2, r.Top + r.Height \ 2))
        strip.ContextMenuStrip.Show(strip, strip.PointToClient(System.Windows.Forms.Cursor.Position))
        Assert.IsTrue(strip.ContextMenuStrip.Visible)
        ' The menu item is looked up by its Name, "RemoveFloor".
        strip.ContextMenuStrip.Items("RemoveFloor").PerformClick()
        Assert.AreEqual(2, bld.Floors.Count)
        Assert.IsFalse(bld.Floors.Contains(clicked))
        Assert.IsTrue(bld.Floors.Contains(active))
    End Sub

    <TestMethod()>
    Public Sub NewFloorName()
        VelmeMex.Tests.Abbreviations.Reset()
        VelmeMex.Tests.Abbreviations.frm.ClickBuildingModelRibbonTab()
        ' The active floor gets a name without a number, and the floor added next is expected to
        ' be called "1st Floor".
        Abbreviations.bld.ActiveFloor.Name = ("ΕΡΓΟΣΤΑΣΙΟ")
        VelmeMex.Tests.Abbreviations.frm.ClickRibbonButton("AddFloor")
        ' Each expected name is built with SimpleLocalization.L, which holds both the English and
        ' the Greek form.
        Assert.AreEqual(SimpleLocalization.L("1st Floor", "1ος Όροφος"), Abbreviations.bld.ActiveFloor.Name)
        ' After this multi-part dotted name, the test expects the plain "Floor 3" pattern rather
        ' than an ordinal.
        Abbreviations.bld.ActiveFloor.Name = "Τ.Κ.Η.02.2"
        VelmeMex.Tests.Abbreviations.frm.ClickRibbonButton("AddFloor")
        Assert.AreEqual(SimpleLocalization.L("Floor 3", "Όροφος 3"), Abbreviations.bld.ActiveFloor.Name)
    End Sub

    <TestMethod()>
    Public Sub NewFloorName_ElevenTakesTh()
        VelmeMex.Tests.Abbreviations.Reset()
        VelmeMex.Tests.Abbreviations.frm.ClickBuildingModelRibbonTab()
        ' 11 ends in 1 but is expected to take "th", not "st".
        Abbreviations.bld.ActiveFloor.Name = "10th Floor"
        VelmeMex.Tests.Abbreviations.frm.ClickRibbonButton("AddFloor")
        Assert.AreEqual(SimpleLocalization.L("11th Floor", "11ος Όροφος"), Abbreviations.bld.ActiveFloor.Name)
    End Sub

    <TestMethod()>
    Public Sub EditFloor_NetHeightChangeEnablesOK()
        VelmeMex.Tests.Abbreviations.Reset()
        ' The dialog is built directly for the active floor without being shown. Using disposes it
        ' at the end.
        Using f As New Architectural.UI.frmGetFloorProperties(Abbreviations.bld, Abbreviations.bld.ActiveFloor)
            f.nmNetHeight.Value += 0.1D
            Assert.IsTrue(f.OK_Button.Enabled)
        End Using
    End Sub


    <TestMethod()>
    <Ignore("TODO. Πρέπει να προσομοιώσω πιο αληθινά την αλλαγή τιμής στο PropertyGrid και να μην τρέχω κατευθείαν την ProcessValueChanged")>
    Public Sub SetNegativeFloorHeight()
        VelmeMex.Tests.Abbreviations.frm.ClickBuildingModelRibbonTab()
        Abbreviations.SetPropertyGridValue("Height", 0.1)
        Dim h = Abbreviations.bld.ActiveFloor.Height
    End Sub

    <TestMethod()>
    Public Sub DrawingPreviewListsItsWarningsInTheValueColumn()
        ' An empty drawing is previewed with its warnings, each shown in the warnings grid's Value column.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "floorplan-empty.dwg")
        ' An empty document is saved to a real file so that FloorPlan receives a drawing with no
        ' entities.
        Dim doc As New VectorDraw.Professional.vdObjects.vdDocument()
        doc.SaveAs(file)
        Using frm As New UI.frmPreviewFloorPlanDrawing(New Elements.FloorPlan(file, Abbreviations.bld.ActiveFloor))
            ' Indexing Warnings(0) and Rows(0) requires at least one warning and one grid row.
            Assert.AreEqual(frm.Warnings(0), frm.gridWarnings.Rows(0).Cells("Value").Value)
        End Using
    End Sub

End Class
End Namespace
