' Builds heating panels and new heating projects, some inside a licensing mock that reports no
' modules, and checks that report settings edited on the general tab reach the project. The test
' bed is initialised once per class and the shared state is reset before every test.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Documents
Imports VelmeMex.Projects
Imports VelmeMex.Tests

<TestClass()>
Public Class Modules

  <ClassInitialize()>
  Public Shared Sub Init(ByVal testContext As TestContext)
    TestBed.Initialize(testContext)
  End Sub

  <TestInitialize()>
  Public Sub TestInitialize()
    Tests.Abbreviations.TestInitialize()
  End Sub

  <TestMethod()>
  Public Sub ProjectOutput()
    Using Licensing.ModuleMock.WithNoModules()
      ' Passing means only that the constructor does not throw while no modules are licensed.
      Dim pnl As New UI.pnlProjectOutput(Abbreviations.prjh)
    End Using
  End Sub

  <TestMethod()>
  Public Sub PipingSystems()
    Using Licensing.ModuleMock.WithNoModules()
      Dim pnl As New UI.pnlHeatingGeneral(Abbreviations.prjh)
    End Using
  End Sub

  ''' <summary>
  ''' The general tab's report settings node edits the project's report settings (office, logo, footer).
  ''' </summary>
  <TestMethod()>
  Public Sub GeneralTabEditsReportSettings()
    Dim prjh As New HeatingProject("ReportSettings", "")
    Using pnl As New UI.pnlHeatingGeneral(prjh)
      ' Single throws unless exactly one TreeView named ProjectTree exists among the panel's
      ' nested controls.
      Dim tree = pnl.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
      tree.SelectedNode = tree.Nodes("ReportSettings")
      ' The text box is named for the company, yet its text is expected to land in
      ' ReportSettings.Office at once.
      pnl.Controls.Find("TextCompany", True).Single.Text = "Office of tests"
      Assert.AreEqual("Office of tests", prjh.ReportSettings.Office)
    End Using
  End Sub

  <TestMethod()>
  Public Sub NewProjectWithDuctedFanCoils()
    Dim prjh As New HeatingProject("WithDuctedFanCoils", "")
    Assert.IsNotNull(prjh.PipeSettings.DefaultFlexibleAluminiumDuctPipingSystem)
    Using Licensing.ModuleMock.WithNoModules()
      Dim prjh2 As New HeatingProject("WithoutDuctedFanCoils", "")
      Assert.IsNotNull(prjh2.PipeSettings.DefaultFlexibleAluminiumDuctPipingSystem)
    End Using
  End Sub

End Class
