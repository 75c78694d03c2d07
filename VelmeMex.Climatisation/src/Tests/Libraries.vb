' Unit tests check how many entries the shared library instances hold once the test bed has been
' set up. Each expected count is fixed, so adding or removing records in the source data breaks
' these tests.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Climatisation.Libraries
Imports VelmeMex.Tests

Namespace Tests
    <TestClass()> Public Class Libraries

        <ClassInitialize()> Public Shared Sub Init(testContext As TestContext)
            ' Runs once before any test in this class, so every test reads the same initialized
            ' libraries.
            Global.VelmeMex.Tests.TestBed.Initialize(testContext, True)
        End Sub

        <TestMethod()> Public Sub Activities()
            Assert.AreEqual(14, ActivitiesLibrary.Instance.Activities.Count)
        End Sub

        <TestMethod()> Public Sub Criteria()
            Assert.AreEqual(9, CriteriaLibrary.Instance.Categories.Count)
            ' Flattens the criteria of all categories, so 51 is the total across the 9 categories.
            Assert.AreEqual(51, CriteriaLibrary.Instance.Categories.SelectMany(Function(c) c.Criteria).Count)
        End Sub

        <TestMethod()> Public Sub GlassShadingCoefficients()
            Assert.AreEqual(12, GlassShadingCoefficientsLibrary.Instance.Coefficients.Count)
        End Sub

    End Class
End Namespace
