' Tests of ribbon tool state, one driven through the UI and one on a toolset built directly. The
' first shows that activating one tool clears another's button state. The second shows that option
' buttons sharing a group name may all be unchecked, yet checking one unchecks the rest.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Tests
Imports System.Linq
Imports VelmeMex.TSystem
Imports Toolsets = VelmeMex.WindowsForms.Toolsets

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
      Assert.IsFalse(GetRibbonStateButtonValue("ArrowTool"))
      Assert.IsTrue(GetRibbonStateButtonValue("WallTool"))
      ClickArrowTool()
      Assert.IsTrue(GetRibbonStateButtonValue("ArrowTool"))
      Assert.IsFalse(GetRibbonStateButtonValue("WallTool"))
    End Sub

    <TestMethod>
    Public Sub UncheckingAnOptionChecksNoOther()
      Dim keys As New List(Of String) From {"ZoomExtends", "ZoomWindow", "Pan"}
      Dim group As New Toolsets.RibbonGroup("GroupZoom")
      For Each k In keys
        ' All three options share the group name "ZoomTools", and only ZoomWindow starts checked.
        group.AddTool(New Toolsets.OptionButton(k, k, "", "", "", "ZoomTools", Checked:=(k = "ZoomWindow")))
      Next
      Dim ts As Toolsets.Toolset = Toolsets.Toolset.GetToolset("TabModel", "", "", group)
      ' Clicking the checked option again unchecks it: no option is checked then.
      ts.UpdateToolState("ZoomWindow", New Toolsets.OptionButtonChangedEventArgs(ts, False, keys))
      ' Joining the checked keys gives "" when none is checked, while two checked keys would show
      ' up as a comma-separated pair.
      Assert.AreEqual("", String.Join(",", keys.Where(Function(k) ts.GetTool(Of Toolsets.OptionButton)(k).Checked)))
      ' Checking one unchecks the rest.
      ts.UpdateToolState("Pan", New Toolsets.OptionButtonChangedEventArgs(ts, True, keys))
      Assert.AreEqual("Pan", String.Join(",", keys.Where(Function(k) ts.GetTool(Of Toolsets.OptionButton)(k).Checked)))
    End Sub

  End Class
End Namespace
