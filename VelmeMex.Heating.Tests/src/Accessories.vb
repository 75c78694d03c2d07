' Opens a radiator test project from the executing folder's Accessories test projects through the
' shared test bed. It turns the project's first radiator to angle 0 and rebuilds its geometry. It
' then switches the main form to the Model tab and asks the focused building model panel for that
' radiator's 2D sketch. The Ignore attribute makes the test runner skip the test.
Imports System.IO
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Tests
Imports VelmeMex.TSystem

<TestClass()>
Public Class Accessories

    <ClassInitialize()>
    Public Shared Sub Initialize(ByVal tc As TestContext)
        TestBed.Initialize(tc, True)
    End Sub

    <Ignore()>
    <TestMethod()>
    Public Sub RotateAccessories()
        Dim dir As New DirectoryInfo(Path.Combine(TestBed.ExecutingFolder.FullName, "Tests\TestProjects\Accessories"))
        Dim fl As String = Path.Combine(dir.FullName, "radiator-accessory.heatingproj")
        Dim prjh As HeatingProject = CType(TestBed.Current.OpenProject(fl), HeatingProject)
        Dim radiator As Heating.Elements.Radiator = prjh.Building.Elements.OfType(Of Elements.Radiator).First

        radiator.Angle = 0
        ' The geometry is rebuilt after the angle is set, so the sketch asked for below is taken
        ' from the turned radiator.
        radiator.UpdateGeometry(Nothing)

        Dim mainForm As frmProjectMain = TestBed.Current.mainForm
        mainForm.ClickRibbonTab("TabModel")
        ' TryCast gives Nothing when the focused panel is not a building model panel, and the call
        ' on sh below would then throw.
        Dim sh As Architectural.UI.pnlBuildingModel = TryCast(mainForm.FocusedPanel, Architectural.UI.pnlBuildingModel)
        Dim sk As Architectural.Sketches.Sketch = sh.Get2dSketchOf(radiator)
    End Sub

End Class
