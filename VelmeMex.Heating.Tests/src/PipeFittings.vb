' Places a heat pump and a manifold, joins them with one double pipe traced by three clicks, and
' checks the hydronic tree built from that drawing. ClassInitialize prepares the test bed once for
' the class, and the test resets the project through Abbreviations.TestInitialize before it adds
' anything. The tree must then have the heat pump as its single root and the manifold as its only
' child.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

<TestClass()> Public Class PipeFittings

	<ClassInitialize()> Public Shared Sub Init(testContext As TestContext)
		VelmeMex.Tests.TestBed.Initialize(testContext, True)
	End Sub

	<TestMethod()> Public Sub SimpleHeatPumpAndManifold()
		Abbreviations.TestInitialize()
		Dim hp As Heating.Elements.HeatPump = Abbreviations.AddHeatPumpMono(New Geometry.Point(0.008, 0.06, 0.0, -1, -1))
		Dim mnf As VelmeMex.Piping.Elements.Manifold = Abbreviations.AddManifold(New Geometry.Point(3.0, 3.0, 0.0, -1, -1))

		'Add connection only from 1st to collector
		Abbreviations.ClickDoublePipeTool()

		Dim cpts_out As System.Collections.Generic.List(Of VelmeMex.Piping.Elements.ConnectionPoint) = hp.GetConnectionPoints(VelmeMex.Piping.Elements.ConnectionPoint.Status.Indifferent, VelmeMex.Piping.Elements.ConnectionPoint.Pairing.Single).ToList

		' The clicks start near the heat pump at (0.008, 0.06), rise to y 3 and turn right to the
		' manifold at (3, 3), giving a route with one bend.
		Architectural.Tests.Abbreviations.Click(0.418, 0.278)
		Architectural.Tests.Abbreviations.Click(0.418, 3.0)
		Architectural.Tests.Abbreviations.Click(3.0, 3.0)

		Architectural.Tests.Abbreviations.AssertTypedElementsCount(Of Heating.Elements.ConnectionPipe)(12)
		Architectural.Tests.Abbreviations.AssertTypedElementsCount(Of VelmeMex.Piping.Elements.PipeFitting)(10)

		'Construct the tree
		Abbreviations.prjh.HydronicTree.Construct(False)
		' A single root shows that the drawn pipes joined both elements into one tree rather than
		' leaving two separate roots.
		Assert.AreEqual(1, Abbreviations.prjh.HydronicTree.RootNodes.Count)

		Dim txt As String = "
HP1
└─MNF1"
		' Both sides are trimmed, so the line break that opens the literal and any trailing
		' newline in the output don't affect the comparison.
		Assert.AreEqual(txt.Trim, Abbreviations.prjh.HydronicTree.GetTextualRepresentation.Trim)

	End Sub
End Class
