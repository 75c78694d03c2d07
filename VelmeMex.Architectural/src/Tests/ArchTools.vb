Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Tests
Imports VelmeMex.WindowsForms.Toolsets

Namespace Tests

<TestClass>
Public Class ArchTools

	''' <summary>
	''' Initialize test bed.
	''' </summary>
	''' <param name="tc">The test context instance to be set.</param>
	<ClassInitialize>
	Public Shared Sub Initialize(tc As TestContext)
		Call TestBed.Initialize(tc, True)
	End Sub

	<TestInitialize>
	Public Sub Init()
		Call ClearBuilding()
	End Sub

	<TestMethod>
	Public Sub ActivateAllTools_ClickAFewPoints()
		frm.ClickBuildingModelRibbonTab()
		Dim origElements = bld.Elements.ToList
		' Only visible state buttons whose key ends in "Tool" are exercised.
		Dim tools As List(Of StateButton) = pnl.ToolSet.GetTools(True, True, True).Where(Function(tool) tool.Key.EndsWith("Tool")). _
			  OfType(Of StateButton)().Where(Function(t) t.Visible).ToList()
		For Each tool In tools
			frm.ClickRibbonButton(tool.Key)
			' Key and active tool name are compared case-insensitively, so each ribbon click must
			' activate the tool it names.
			Assert.AreEqual(tool.Key.ToLowerInvariant, pnl.ActiveTool.Name.ToLowerInvariant)
			pnl.Editor2dClick(Point.Zero)  'Maybe Right click is necessary for finishing/restart a tool or Escape
			pnl.Editor2dClick(New Point(1, 3))
			' Random coordinates change every run, so a failure here may not recur at the same
			' points.
			pnl.Editor2dClick(Point.GetRandom(100, 100))
			pnl.SimulateViewActionMouseUp()
			pnl.Editor2dMouseDownMoveMouseUp_ToSimulateMove(Point.GetRandom(100, 100), Point.GetRandom(100, 100))
		Next
		Dim arrowTool = ClickArrowTool()
		Dim count = 1
		' The test returns only after the view action clears.
		While arrowTool.ViewAction 'ArrowTool is restarted automatically after viewAction is completed for moving/copying
			System.Threading.Thread.Sleep(100) 'Wait for thread actions according to undoSystem
			count += 1
		End While
	End Sub

	''' <summary>
	''' With no symbol chosen before, the symbol tool takes the first drawing under Symbols beside
	''' the program; the symbol it places is drawn from that file, not as a missing one.
	''' </summary>
	<TestMethod>
	Public Sub SymbolTool_PlacesAShippedSymbol()
		bld.ToolSettings.LastSelectedSymbolFile = ""
		frm.ClickBuildingModelRibbonTab()
		frm.ClickRibbonButton("SymbolTool")
		pnl.Editor2dClick(New Point(1, 3))
		Dim symbol = bld.Elements.OfType(Of Symbol).Last
		Dim sketch = symbol.GetSketch(New VelmeMex.Drawings.Document().vdDoc, False, Sketches.Sketcher2D.SketchType.Normal)
		Assert.IsFalse(sketch.Figures.OfType(Of VectorDraw.Professional.vdFigures.vdText).Any, symbol.File)
	End Sub

	''' <summary>
	''' A dimension whose measure line lies below its points: the extension lines run down to the
	''' measure line and stop 0.05 short of it.
	''' </summary>
	<TestMethod>
	Public Sub DimensionWithNegativeOffset_ExtensionLinesStopShortOfTheMeasureLine()
		Dim d As New Elements.Dimension("D1", bld.ActiveFloor, New Point(0, 0), New Point(4, 0), -1, Nothing, "", 2, 0.2)
		Assert.AreEqual(-0.95, d.RightExtensionLine.ToPoint.Y, 0.000001)
		Assert.AreEqual(-0.95, d.LeftExtensionLine.ToPoint.Y, 0.000001)
	End Sub

End Class

End Namespace
