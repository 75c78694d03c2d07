Imports System.Linq
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Tests

Namespace Tests
  <TestClass> Public Class Blocks

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
      TestBed.Initialize(tc, True)
    End Sub

    <TestMethod>
    Public Sub InsertArchBlocks()
      ' The building is not cleared first, so every check uses the change in element count.
      Dim main = TestBed.Current.mainForm
      main.ClickRibbonTab("TabModel")
      main.ClickRibbonButton("BlockTool")
      Dim blocks = main.GetGalleryItems("Blocks").Select(Function(i) i.Tag).ToList
      Dim pnl = TryCast(main.FocusedPanel, UI.pnlBuildingModel)
      Dim count = 0
      pnl.Editor2dClick(0, 0, MouseButtons.Left, Keys.None)
      blocks.ForEach(Sub(block)
                       Dim proj As IProjectWithBuilding = main.Project
                       Dim before = proj.Building.Elements.Count
                       main.SelectGalleryItem("Blocks", block)
                       ' Each block is placed one unit further along x so successive insertions do
                       ' not land on the same spot.
                       pnl.Editor2dClick(count, 0, MouseButtons.Left, Keys.None)
                       count += 1
                       Dim after = proj.Building.Elements.Count
                       Dim bl = CType(block, Block)
                       ' Inserting a block must add exactly as many elements as the block
                       ' contains.
                       Assert.AreEqual(bl.Elements.Count, after - before)
                     End Sub)
    End Sub

  End Class
End Namespace
