Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Tests
Imports VelmeMex.TSystem

Namespace Tests
  <TestClass>
  Public Class ToolsetTests

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
      TestBed.Initialize(tc, True)
    End Sub

    <TestMethod>
    Public Sub ToolButtonsState()
      ClickBuildingModelRibbonTab()
      ClickWallTool()
      ' Wall and arrow tool buttons are exclusive: pressing one must release the other, checked in
      ' both directions.
      Assert.IsFalse(GetRibbonStateButtonValue("ArrowTool"))
      Assert.IsTrue(GetRibbonStateButtonValue("WallTool"))
      ClickArrowTool()
      Assert.IsTrue(GetRibbonStateButtonValue("ArrowTool"))
      Assert.IsFalse(GetRibbonStateButtonValue("WallTool"))
    End Sub

  End Class
End Namespace
