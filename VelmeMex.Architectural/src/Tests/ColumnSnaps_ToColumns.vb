' Checks that the column tool aligns a new column with existing ones and refuses overlaps. Each
' test returns at once unless the current application's Id is 22, and the building is cleared
' before each test.
Imports System.Windows.Forms
Imports TestClassAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestClassAttribute
Imports TestMethodAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestMethodAttribute
Imports TestInitializeAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestInitializeAttribute
Imports ClassInitializeAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.ClassInitializeAttribute
Imports TestContext = Microsoft.VisualStudio.TestTools.UnitTesting.TestContext
Imports Assert = Microsoft.VisualStudio.TestTools.UnitTesting.Assert
Imports CollectionAssert = Microsoft.VisualStudio.TestTools.UnitTesting.CollectionAssert
Imports ExpectedException = Microsoft.VisualStudio.TestTools.UnitTesting.ExpectedExceptionAttribute
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Snaps
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.Tests

Namespace Tests
  <TestClass()> Public Class ColumnSnaps_ToColumns

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
      TestBed.Initialize(tc, True)
    End Sub

    <TestInitialize()>
    Public Sub Init()
      ClearBuilding()
    End Sub

    Private ReadOnly Property InHeatingDesign As Boolean
      Get
        Return VelmeMex.Applications.Application.Current.Id = 22
      End Get
    End Property


    <TestMethod>
    Public Sub ColumnSnapsToColumn()
      If Not InHeatingDesign Then Exit Sub
      Dim tool = ClickColumnTool(True)
      Click(0, 0)
      ' The second column is clicked 0.05 off the first's row; equal tops within 0.001 show it
      ' snapped into line.
      Click(5, 0.05)
      Dim tops = bld.Elements.OfType(Of Column).Select(Function(c) c.BoundingBox.Top).ToList
      AssertDoublesAreEqual(tops(0), tops(1), 0.001)
    End Sub

    <TestMethod>
    Public Sub ColumnSnapsToTwoColumns()
      If Not InHeatingDesign Then Exit Sub
      Dim tool = ClickColumnTool(True)
      ClickRibbonButton("SquareColumn")
      Click(0, 0)
      Click(10, 0)
      Click(10, 10)
      ' Three columns sit at (0,0), (10,0) and (10,10); this click is 0.05 off both the first's x
      ' and the third's y.
      Click(-0.05, 10.05)
      Dim col1 = bld.Elements.OfType(Of Column).First
      ' Skip(2) takes the third column in element order, the one clicked at (10,10).
      Dim col2 = bld.Elements.OfType(Of Column).Skip(2).Take(1).Single
      Dim col3 = bld.Elements.OfType(Of Column).Last
      AssertDoublesAreEqual(col1.BoundingBox.Left, col3.BoundingBox.Left, 0.001)
      ' Matching left edge with the first and top edge with the third shows the snap held on both
      ' axes.
      AssertDoublesAreEqual(col2.BoundingBox.Top, col3.BoundingBox.Top, 0.001)
    End Sub

    <TestMethod>
    Public Sub ColumnsShouldNotOverlapWithEachOther()
      If Not InHeatingDesign Then Exit Sub
      Dim tool = ClickColumnTool(True)
      Click(0, 0)
      Dim result = TestActionDraw(0.1, 0.1)
      ' Only 0.1 from the first column, this click must not add a second one.
      Click(0.1, 0.1)
      Assert.AreEqual(1, bld.Elements.OfType(Of Column).Count)
    End Sub

  End Class
End Namespace
