' Tests the building's construction types and materials: the default wall colour of every type,
' gathering materials from a category together with all its nested subcategories, and the browse
' dialog's starting selection when it is given a type that its list lacks. Init clears the
' building before each test.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Tests

Namespace Tests
<TestClass()> Public Class ConstructionTypes

  <ClassInitialize()> Public Shared Sub Initialize(tc As TestContext)
    TestBed.Initialize(tc)
  End Sub

  <TestInitialize()> Public Sub Init()

    ClearBuilding()
  End Sub

  <TestMethod()> Public Sub WallColor()
    Dim ac = bld.ConstructionTypes
    ' Every construction type present after ClearBuilding must have the light wall colour.
    Assert.IsTrue(ac.All(Function(ct) ct.WallColor = Global.VelmeMex.Architectural.WallColor.Light))
  End Sub

  <TestMethod()> Public Sub CategoryMaterialsWithSubcategories_TakesEveryLevel()
    ' Masonry > Bricks > Hollow bricks, one material in each.
    Dim library As New Libraries.ConstructionMaterials()
    Dim masonry As New MaterialsCategory(1, "Masonry"), bricks As New MaterialsCategory(2, "Bricks"), hollow As New MaterialsCategory(3, "Hollow bricks")
    masonry.SubCategories.Add(bricks)
    bricks.SubCategories.Add(hollow)
    library.Categories.Add(masonry)
    library.Materials.Add(New ConstructionMaterial With {.Category = masonry, .Code = "M1"})
    library.Materials.Add(New ConstructionMaterial With {.Category = bricks, .Code = "B1"})
    library.Materials.Add(New ConstructionMaterial With {.Category = hollow, .Code = "H1"})

    ' Passing True must reach all three levels, and the expected string also fixes the order: the
    ' parent's material first, then each deeper level.
    Assert.AreEqual("M1, B1, H1", String.Join(", ", library.GetCategoryMaterials(masonry, True).Select(Function(m) m.Code)))
  End Sub

  <TestMethod()> Public Sub BrowseSimpleConTypes_SelectedTypeNotListed_SelectsNothing()
    ' A type the building does not hold is not in the dialog's list, so no type is selected.
    Dim t As New ConstructionType With {.Code = "X1", .ElementType = ConstructionType.ElementTypes.Walls}
    ' The dialog is only constructed and never shown, and t was never added to
    ' bld.ConstructionTypes.
    Using f As New UI.ConstructionTypes.frmBrowseSimpleConTypes(bld.ConstructionTypes, t, bld.ConstructionTypesUsages, bld.Units, "English")
      Assert.IsNull(f.SelectedConstructionType)
    End Using
  End Sub

End Class
End Namespace
