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
        Dim cases As Object() = {
            New Architectural.Elements.Wall(), "SurfaceBU", prjh.Building.ActiveFloor, "FloorPlanDescription",
            New Elements.SymbolsLegend(), "Title", New Elements.FanCoilUnit(), "Sigma_H",
            New VelmeMex.Piping.Elements.Manifold(), "IsSplitterElement", New VelmeMex.Piping.Elements.Pump(), "HP1",
            prjh.HydronicTreeSettings, "Cat_FlatRootNode", prjh.Building.ConstructionTypes(0), "WALL_CN",
            prjh.Building.OpeningTypes(0), "Pane_Frame_psi"}
        For i = 0 To cases.Length - 1 Step 2
            Dim file = CType(cases(i), DataTypes.IHasResources).ResourceFile
            Assert.IsTrue(ResourceFiles.LoadLocalizedObjectInfo(file, "English").ContainsKey(CStr(cases(i + 1))), file)
        Next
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
End Class
