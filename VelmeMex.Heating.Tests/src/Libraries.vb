' Checks product and weather libraries: cached libraries load for each category, every bundled
' .libf file decompresses, a user weather library edited through its panel saves the right names,
' and updating a project's accessory copy from the library rebinds radiator settings. Each test
' works on its own, and TestBed.Initialize runs once before them.
Imports System.IO

Imports Microsoft.VisualStudio.TestTools.UnitTesting

Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Geometry
Imports VelmeMex.Piping
Imports VelmeMex.Products
Imports VelmeMex.Tests

<TestClass()> Public Class Libraries

    <ClassInitialize()> Public Shared Sub Init(ByVal testContext As TestContext)
        Call TestBed.Initialize(testContext, True)
    End Sub

    ''' <summary>
    ''' Reads all the libraries into the memory
    ''' </summary>
    <TestMethod()> Public Sub LibrariesLoadSuccessfully()

        ' The heating categories in this list are skipped, while every electrical category is
        ' checked, each for both the VelmeMex and the P_Calculated library type.
        Dim excluded = New List(Of Categories) From {Categories.HeatingBoilers, Categories.GasBoiler, Categories.HeatPump, Categories.SolarCollectors, Categories.Other}
        Dim gcs2 = Manager.GetDomainCategories(Domain.Heating).Where(Function(c) Not excluded.Contains(c)).ToList
        Dim h = Sub(c As Categories)
                    Assert.IsNotNull(Manager.Instance.GetCachedLibrary(c, Global.VelmeMex.Libraries.LibraryType.VelmeMex))
                    Assert.IsNotNull(Manager.Instance.GetCachedLibrary(c, Global.VelmeMex.Libraries.LibraryType.P_Calculated))
                End Sub
        gcs2.ForEach(h)
        Dim gcs3 = Manager.GetDomainCategories(Domain.Electrical).ToList
        gcs3.ForEach(h)

    End Sub

    ''' <summary>
    ''' Importing *.libf files is supported
    ''' </summary>
    <TestMethod()> Public Sub ImportLibfs()

        ' Every *.libf in the libf folder under the base directory is decompressed, and the test
        ' passes when none throws; an empty folder passes trivially.
        Dim dirInfo As New DirectoryInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "libf"))
        Dim libFiles = dirInfo.GetFiles("*.libf")

        ' Check supported libf files
        libFiles.ToList.ForEach(
         Sub(l)
             Dim pl = ProductsLibrary.DecompressLibrary(l.FullName, New Units)
         End Sub)

    End Sub

    ''' <summary>
    ''' Libraries -> Weather files, under User: a new region and country renamed and a new city that
    ''' opens with its grids; the city deleted and saved, the user library keeps the new names alone.
    ''' </summary>
    <TestMethod()> Public Sub WeatherFiles_UserRegionCountryCity_RenamedDeletedAndSaved()
        ' Deleting the user weather file first means the panel starts from a library without
        ' earlier runs' regions.
        File.Delete(New Global.VelmeMex.WeatherFiles.Libraries.WeatherFiles(Global.VelmeMex.Libraries.LibraryType.User, New Units).Filename)
        ' The panel is hosted in a shown form so that its tree and edit controls exist.
        Using pnl As New Global.VelmeMex.WeatherFiles.UI.pnlLibWeatherFiles, f As New Form
            f.Controls.Add(pnl) : f.Show()
            Dim tree = pnl.MyTree.Controls.OfType(Of TreeView).Single
            ' rename types into the tree's label edit box and calls EndEdit(False), which commits
            ' the edit instead of cancelling it.
            Dim rename = Sub(name As String)
                             tree.Controls.OfType(Of TextBox).Single.Text = name
                             tree.SelectedNode.EndEdit(False)
                         End Sub
            pnl.MyTree.SelectedNode = pnl.MyTree.Nodes(1)
            ' The first new item is renamed Atlantis and the second Utopia; the third is deleted
            ' before saving, so the reload expects one country with no locations.
            pnl.Action("NewItem") : rename("Atlantis")
            pnl.Action("NewItem") : rename("Utopia")
            pnl.Action("NewItem")
            pnl.Action("DeleteItem")
            pnl.Action("Save")
        End Using
        Dim saved As New Global.VelmeMex.WeatherFiles.Libraries.WeatherFiles(Global.VelmeMex.Libraries.LibraryType.User, New Units)
        Dim region = saved.Regions.Single(Function(r) r.Name_English = "Atlantis")
        Assert.AreEqual("Utopia", saved.Countries(region).Single.NameEnglish)
        Assert.AreEqual(0, saved.Countries(region).Single.Locations.Count)
    End Sub

    ''' <summary>
    ''' A project's copy of a library accessory family, updated from the library, moves the project's radiator control settings onto the library's family.
    ''' </summary>
    <TestMethod()> Public Sub UpdateAccessoriesFromLibrary_RadiatorSettingsTakeTheNewFamily()
        Dim project As New Global.VelmeMex.Heating.HeatingProject("UpdateAccessories", "")
        Dim [lib] = Manager.Instance.GetCachedLibrary(Categories.PipeAccessories, Global.VelmeMex.Libraries.LibraryType.NonCorporate, project.Units)
        Dim family = [lib].Tables.First(Function(t) t.Models.Count > 0)
        ' The copy gets the family's guid so that UpdateAllAccessoriesFromLibrary can match it to
        ' the library family; AreSame then shows the head now points at the library object itself
        ' rather than the copy.
        Dim table = CType(Global.VelmeMex.Reflection.CopyUtil.GetCopy(family), Global.VelmeMex.Piping.Products.PipeAccessoryTable)
        table.guid = family.guid
        project.PipeAccessories.Add(table)
        project.RadiatorSettings.ThermostaticHead = CType(table.Models(0), Global.VelmeMex.Piping.Products.PipeAccessoryModel)
        project.UpdateAllAccessoriesFromLibrary()
        Assert.AreSame(family, project.RadiatorSettings.ThermostaticHead.PipeAccessoryTable)
    End Sub

End Class
