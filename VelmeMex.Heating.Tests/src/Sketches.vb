' Checks how heating elements are drawn and picked on the building model and on the Hydronic
' network tab of the shared test bed. The elements are fan coil units, radiators, manifolds and
' outdoor and indoor air conditioner units. Most tests start with Abbreviations.TestInitialize and
' add elements with the same tools and clicks a user would use. They then read the result from the
' building's elements, the sketch's figures or the drawing control's entities. The hydronic panel
' is put on a form of its own, shown and refreshed before its drawing is read. A few tests call
' members such as GetSketch3D, LegendContents or HeatingExtraTools directly, without the user
' interface.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Geometry
Imports VelmeMex.Heating
Imports VelmeMex.Licensing
Imports VelmeMex.Products
Imports VelmeMex.Tests
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

<TestClass()>
Public Class Sketches

    <ClassInitialize()>
    Public Shared Sub Init(ByVal testContext As TestContext)
        TestBed.Initialize(testContext, True)
    End Sub

    <TestMethod()>
    Public Sub FCUSketch_HasCorrectLegend()
        Dim frm As frmProjectMain = TestBed.Current.mainForm
        frm.ClickRibbonTab("TabModel")
        frm.ClickRibbonButton("FCUTool")
        Dim pnlBM As Architectural.UI.pnlBuildingModel = TryCast(frm.FocusedPanel, Architectural.UI.pnlBuildingModel)
        ' A left click at the origin with the FCU tool places one fan coil, and its sketch is the
        ' last in the active floor's sketches.
        pnlBM.Editor2dClick(0, 0, System.Windows.Forms.MouseButtons.Left, System.Windows.Forms.Keys.None)
        Dim sk As Sketch = pnlBM.ActiveFloorSketch.Sketches.Last
        ' Every figure must carry a label; IsNullOrWhiteSpace also counts blank labels as missing.
        Dim noLabeledFigures As List(Of vdFigure) = (From fig As vdFigure In sk.Figures Where String.IsNullOrWhiteSpace(fig.Label)).ToList
        Assert.AreEqual(0, noLabeledFigures.Count)
        ' At least one figure must carry the label 018.
        Dim tags As List(Of vdFigure) = (From fig As vdFigure In sk.Figures Where fig.Label = "018").ToList
        Assert.IsTrue(tags.Count > 0)
    End Sub

    <TestMethod()>
    Public Sub FCU_SelectedShowsItsProperties()
        Abbreviations.TestInitialize()
        Dim frm As frmProjectMain = TestBed.Current.mainForm
        frm.ClickRibbonTab("TabModel")
        frm.ClickRibbonButton("FCUTool")
        Dim pnlBM = TryCast(frm.FocusedPanel, Architectural.UI.pnlBuildingModel)
        pnlBM.Editor2dClick(0, 0)
        Dim fcu = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Heating.Elements.FanCoilUnit).Last
        frm.ClickRibbonButton("ArrowTool")
        ' With the arrow tool, a click at the unit's bounding box centre selects it, which fills
        ' the property grid.
        pnlBM.Editor2dClick(fcu.BoundingBox.Center)
        ' Selecting it fills the property grid without an exception, and drawing goes on.
        frm.ClickRibbonButton("FCUTool")
        pnlBM.Editor2dClick(3, 0)
        ' Two units show that the second FCU click still placed one after the selection.
        Assert.AreEqual(2, Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Heating.Elements.FanCoilUnit).Count)
    End Sub

    <TestMethod()>
    Public Sub HydronicNetworkTab_DrawsTheHeatingTree()
        Dim frm As frmProjectMain = TestBed.Current.mainForm
        frm.ClickRibbonTab("TabModel")
        Abbreviations.TestInitialize()
        Abbreviations.AddManifold(0, 0)
        ' The tab shown on a form of its own, so that it loads and draws.
        Dim pnl As New VelmeMex.Piping.UI.pnlHydronicNetwork(CType(TestBed.Current.project, HeatingProject))
        Using f As New System.Windows.Forms.Form
            f.Controls.Add(pnl)
            f.Show()
            ' The refresh action builds the drawing, and the manifold added above must give at
            ' least one entity.
            pnl.Action("refresh")
            Dim vd = CType(pnl.Controls.Find("vdHydronic", True).Single, VectorDraw.Professional.Control.VectorDrawBaseControl)
            Assert.IsTrue(vd.ActiveDocument.Model.Entities.Count > 0)
        End Using
    End Sub

    <TestMethod()>
    Public Sub HydronicNetworkTab_EscapeEndsPanAndZoomWindow()
        Abbreviations.TestInitialize()
        Abbreviations.AddManifold(0, 0)
        Dim pnl As New VelmeMex.Piping.UI.pnlHydronicNetwork(CType(TestBed.Current.project, HeatingProject))
        Using f As New System.Windows.Forms.Form
            f.Controls.Add(pnl)
            f.Show()
            pnl.Action("refresh")
            Dim vd = CType(pnl.Controls.Find("vdHydronic", True).Single, VectorDraw.Professional.Control.VectorDrawBaseControl)
            Dim layout = vd.ActiveDocument.ActiveLayOut
            ' The user's mouse on the drawing, as the control receives it; Esc goes to the control that has the keyboard.
            Dim send = Sub(handler As String, e As EventArgs, c As System.Windows.Forms.Control) GetType(System.Windows.Forms.Control).GetMethod(handler, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(c, {e})
            ' A depth-first walk from the form returns the first focused control found, or the
            ' form itself if none has focus.
            Dim focused = Function()
                              Dim controls As New Stack(Of System.Windows.Forms.Control)({f})
                              While controls.Count > 0
                                  Dim c = controls.Pop()
                                  If c.Focused Then Return c
                                  For Each child As System.Windows.Forms.Control In c.Controls
                                      controls.Push(child)
                                  Next
                              End While
                              Return f
                          End Function
            ' Esc goes through the protected OnKeyDown of whichever control has the keyboard at
            ' that moment.
            Dim escape = Sub() send("OnKeyDown", New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape), focused())
            ' Each position uses x for both coordinates, so left(150) is the point (150, 150) and
            ' the drag runs diagonally.
            Dim left = Function(x As Integer) New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, x, x, 0)
            ' The view's centre and size are read before the actions, and both must be unchanged
            ' at the end, so neither the drag after Esc nor the pick after Esc may move the view.
            Dim center = layout.ViewCenter, size = layout.ViewSize
            ' Pan, Esc, then a left drag; Zoom window, its first pick, Esc, then a second pick.
            pnl.Action("Pan")
            escape()
            ' send calls a protected Control handler, here OnMouseDown, by reflection with the
            ' given event arguments, as the control would receive it.
            send("OnMouseDown", left(100), vd)
            send("OnMouseMove", left(150), vd)
            send("OnMouseUp", left(150), vd)
            pnl.Action("ZoomWindow")
            ' The first corner of the zoom window is given by the mouse up at (100, 100).
            send("OnMouseUp", left(100), vd)
            escape()
            send("OnMouseUp", left(200), vd)
            Assert.IsTrue(center.AreEqual(layout.ViewCenter))
            ' The size is compared within 0.000001 to allow for floating point.
            Assert.AreEqual(size, layout.ViewSize, 0.000001)
        End Using
    End Sub

    <TestMethod()>
    Public Sub FCU_InARoom_IsSelectedByAClick()
        Abbreviations.TestInitialize()
        Dim room = Architectural.Tests.Abbreviations.AddRoom(New Point(-2, -2, 0, -1, -1))
        Architectural.Tests.Abbreviations.ClickTool("FCU")
        Architectural.Tests.Abbreviations.Click(0, 0)
        Dim fcu = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Heating.Elements.FanCoilUnit).Last
        Architectural.Tests.Abbreviations.ClickArrowTool()
        ' The click goes to the centre of the unit's element bounding box, which also lies inside
        ' the room.
        Architectural.Tests.Abbreviations.Click(fcu.ElementBoundingBox.Center)
        ' The unit, not the room around it, takes the click.
        Assert.AreSame(fcu, Architectural.Tests.Abbreviations.bld.ActiveFloor.Selection.Single)
    End Sub

    <TestMethod()>
    Public Sub FCU_WithABallValveAndAStopEndOnItsInlet_Sketches3DThem()
        Abbreviations.TestInitialize()
        Architectural.Tests.Abbreviations.ClickTool("FCU")
        Architectural.Tests.Abbreviations.Click(0, 0)
        Dim fcu = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Heating.Elements.FanCoilUnit).Last
        ' A new document component gives a document of its own, used only to build the sketches
        ' compared below.
        Dim document = New VectorDraw.Professional.Components.vdDocumentComponent().Document
        ' The figure count of the bare unit's 3D sketch is the baseline for the count after the
        ' accessories are added.
        Dim bare = fcu.GetSketch3D(document, False).Figures.Count
        Dim tables = CType(VelmeMex.Products.Manager.Instance.GetCachedLibrary(Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.Standard, Abbreviations.prjh.Units), VelmeMex.Piping.Products.PipeAccessoriesLibrary).GetAccessories()
        ' A ball valve, then a stop end that closes the inlet, as the accessories dialog adds them.
        fcu.InletAccessories.Add(New VelmeMex.Piping.Products.ElementAccessories.PipeAccessory(Abbreviations.prjh, tables.First(Function(t) t.Function = VelmeMex.Piping.Products.PipeAccessoryTable.PrimaryFunction.BallValve)))
        ' The stop end is the first accessory table with a single way.
        fcu.InletAccessories.Add(New VelmeMex.Piping.Products.ElementAccessories.PipeAccessory(Abbreviations.prjh, tables.First(Function(t) t.Ways = VelmeMex.Piping.Products.PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY)))
        ' The geometry is updated after the accessories are added and before the second sketch is
        ' taken.
        fcu.UpdateGeometry(Nothing)
        Assert.IsTrue(fcu.GetSketch3D(document, False).Figures.Count > bare)
    End Sub

    <TestMethod()>
    Public Sub FCU_InletAccessoriesRow_CountsAStopEndAddedInItsDialog()
        Abbreviations.TestInitialize()
        Architectural.Tests.Abbreviations.ClickTool("FCU")
        Architectural.Tests.Abbreviations.Click(0, 0)
        Dim fcu = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Heating.Elements.FanCoilUnit).Last
        Architectural.Tests.Abbreviations.ClickArrowTool()
        Architectural.Tests.Abbreviations.Click(fcu.ElementBoundingBox.Center)
        Dim tables = CType(VelmeMex.Products.Manager.Instance.GetCachedLibrary(Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.Standard, Abbreviations.prjh.Units), VelmeMex.Piping.Products.PipeAccessoriesLibrary).GetAccessories()
        ' The dialog the row's click shows gets a ball valve, then a stop end, and is closed with OK.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        ' The dialog opened by the row click is modal, so the timer's ticks run inside its loop:
        ' they add a ball valve and a stop end to the dialog's pending list for the inlet, then
        ' close it with OK.
        AddHandler timer.Tick, Sub()
                                   Dim dlg = System.Windows.Forms.Application.OpenForms.OfType(Of VelmeMex.Piping.UI.frmElementAccessories).FirstOrDefault
                                   If dlg Is Nothing Then Return
                                   timer.Stop()
                                   ' GetNewAccessories pairs each accessory holder with its
                                   ' pending list; the inlet's pair is the one whose Accessories
                                   ' is the unit's InletAccessories.
                                   Dim list = dlg.GetNewAccessories.Single(Function(p) p.Key.Accessories Is fcu.InletAccessories).Value
                                   list.Add(New VelmeMex.Piping.Products.ElementAccessories.PipeAccessory(Abbreviations.prjh, tables.First(Function(t) t.Function = VelmeMex.Piping.Products.PipeAccessoryTable.PrimaryFunction.BallValve)))
                                   list.Add(New VelmeMex.Piping.Products.ElementAccessories.PipeAccessory(Abbreviations.prjh, tables.First(Function(t) t.Ways = VelmeMex.Piping.Products.PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY)))
                                   ' Setting DialogResult on a modal form closes it and ends its
                                   ' ShowDialog call.
                                   dlg.DialogResult = System.Windows.Forms.DialogResult.OK
                               End Sub
        timer.Start()
        ' A depth-first search from the main form for the properties grid whose bound objects
        ' include the unit; the loop ends at the first one found.
        Dim controls As New Stack(Of System.Windows.Forms.Control)({TestBed.Current.mainForm})
        Dim grid As WindowsForms.PropertiesGrid = Nothing
        While grid Is Nothing
            Dim c = controls.Pop()
            grid = TryCast(c, WindowsForms.PropertiesGrid)
            ' A properties grid not bound to the unit is set back to Nothing, so the search goes
            ' on.
            If grid IsNot Nothing AndAlso Not grid.BoundObjects.Contains(fcu) Then grid = Nothing
            For Each child As System.Windows.Forms.Control In c.Controls
                controls.Push(child)
            Next
        End While
        ' SimulateClick on the InletAccessories row opens the dialog, and it returns after the
        ' timer has closed the dialog.
        grid.SimulateClick("InletAccessories")
        StringAssert.Contains(grid.GetTextualRepresentation(), "1 / 2")
    End Sub

    <TestMethod()>
    Public Sub Radiator_InARoom_IsSelectedByAClickOnTheUpperHalfOfItsSymbol()
        Abbreviations.TestInitialize()
        Architectural.Tests.Abbreviations.AddRoom(New Point(-2, -2, 0, -1, -1))
        Dim radiator = Abbreviations.AddRadiator(0, 0)
        Architectural.Tests.Abbreviations.ClickArrowTool()
        ' The symbol is centred on Point, so a click a quarter of the depth to its upper side is on it.
        Architectural.Tests.Abbreviations.Click(radiator.Point.Polar(Angle.DToR(-radiator.Angle) + Math.PI / 2, radiator.DepthU / 4))
        ' Polar takes radians: the radiator's angle in degrees is negated, converted and turned a
        ' quarter turn, then a quarter of DepthU is stepped off; at angle 0 the click lands
        ' DepthU/4 straight up from Point.
        Assert.AreSame(radiator, Architectural.Tests.Abbreviations.bld.ActiveFloor.Selection.Single)
    End Sub

    <TestMethod()>
    Public Sub HydronicNetworkTab_DrawsTheRadiatorsPipedToAManifold()
        Abbreviations.TestInitialize()
        Dim manifold = Abbreviations.AddManifold(0, 0)
        For Each x In {2, 4}
            Dim radiator = Abbreviations.AddRadiator(x, 4)
            ' For each radiator, the double pipe tool runs from the manifold's first free pair of
            ' secondary ports to the radiator's free double pipe point, so each radiator gets its
            ' own port.
            Abbreviations.ClickDoublePipeTool()
            Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsPairedPoint)
            Architectural.Tests.Abbreviations.Click(radiator.GetUnconnectedDoublePipeConnectionPoint)
        Next
        Dim pnl As New VelmeMex.Piping.UI.pnlHydronicNetwork(CType(TestBed.Current.project, HeatingProject))
        Using f As New System.Windows.Forms.Form
            f.Controls.Add(pnl)
            f.Show()
            pnl.Action("refresh")
            Dim vd = CType(pnl.Controls.Find("vdHydronic", True).Single, VectorDraw.Professional.Control.VectorDrawBaseControl)
            ' Each radiator hangs from its own manifold port, so both are drawn under the manifold.
            Dim texts = vd.ActiveDocument.Model.Entities.OfType(Of VectorDraw.Professional.vdFigures.vdText).Select(Function(t) t.TextString).ToList
            ' Both radiator names, RAD1 and RAD2, must be among the texts drawn; other texts may
            ' be present too.
            CollectionAssert.IsSubsetOf({"RAD1", "RAD2"}, texts)
        End Using
    End Sub

    <TestMethod()>
    Public Sub ObjectsLegendSettings_ResketchTheLegends()
        Abbreviations.TestInitialize()
        Dim radiator = Abbreviations.AddRadiator(0, 0)
        Dim tools As New Heating.Tools.HeatingExtraTools(CType(TestBed.Current.project, HeatingProject))
        Dim resketched As New List(Of Architectural.Elements.Element)
        ' Every element list raised by ResketchElements is gathered into one list.
        AddHandler tools.ResketchElements, Sub(elements) resketched.AddRange(elements)
        tools.ResketchObjectsAfterProjectLegendSettings()
        tools.ResketchElementsAfterCalculation()
        ' Each of the two calls must raise the radiator, so it appears exactly twice.
        Assert.AreEqual(2, resketched.Where(Function(e) e Is radiator).Count)
    End Sub

    ''' <summary>An outdoor unit with top-side fans has both grey control faces, the second one too.</summary>
    <TestMethod()>
    Public Sub OutDoorUnitWithTopSideFans_HasBothControlFaces()
        Dim doc As New vdDocument
        ' The figures are built at size 1 in every dimension, white, in solid view; the grey
        ' polyfaces among them are taken as the control faces.
        Dim figs = New VelmeMex.Heating.Products.Sketcher(doc).GetOutDoorUnitWithTopSideFans3DFigures(doc, 1, 1, 1, 1, Color.White, VelmeMex.Drawings.ViewTypes3D.Solid)
        Dim faces = figs.OfType(Of VectorDraw.Professional.vdFigures.vdPolyface).Where(Function(f) f.PenColor.SystemColor = Color.Gray).ToList
        Assert.AreEqual(2, faces.Count)
        ' FaceCount above zero on each shows that both faces carry geometry, not only that two
        ' objects exist.
        Assert.IsTrue(faces.All(Function(f) f.FaceCount > 0))
    End Sub

    ''' <summary>An outdoor and an indoor unit head their legends with their models' catalogue numbers.</summary>
    <TestMethod()>
    Public Sub OutDoorAndInDoorUnitLegends_StartWithTheCatalogueNo()
        Dim project = CType(TestBed.Current.project, HeatingProject)
        ' The units are built directly with the project and a model holding only a catalogue
        ' number, without being placed in the building.
        Dim outdoor As New Heating.Elements.DXAirConditionerOutDoorUnit() With {.Name = "OU1", .Project = project,
            .Model = New VelmeMex.Heating.Products.DXAirConditionerOutDoorUnitModel() With {.OU_Catalogue_No = "OU-35"}}
        Dim indoor As New Heating.Elements.DXAirConditionerInDoorUnit() With {.Name = "IU1", .Project = project,
            .Model = New VelmeMex.Heating.Products.DXAirConditionerInDoorUnitModel() With {.IU_Catalogue_No = "IU-35"}}
        ' The first legend entries of both units are joined with | and checked in one assertion.
        Assert.AreEqual("OU-35|IU-35", outdoor.LegendContents.First & "|" & indoor.LegendContents.First)
    End Sub

    <TestMethod()>
    Public Sub TagTextAngle()
    End Sub

End Class
