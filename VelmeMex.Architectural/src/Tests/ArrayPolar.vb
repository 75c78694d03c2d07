' Checks that array-tool parameter objects report Valid only once enough fields are set, asserting
' after each assignment so the first valid state is pinned down.
Imports Assert = Microsoft.VisualStudio.TestTools.UnitTesting.Assert
Imports TestClassAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestClassAttribute
Imports TestMethodAttribute = Microsoft.VisualStudio.TestTools.UnitTesting.TestMethodAttribute

Namespace Tests

  <TestClass> Public Class ArrayPolar

    <TestMethod>
    Public Sub PolarValidParameters()
      Dim arr As New Tools.ArrayPolarParameters
      Assert.IsFalse(arr.Valid)
      arr.Radius = 1
      Assert.IsFalse(arr.Valid)
      arr.NumberOfCopies = 1
      Assert.IsFalse(arr.Valid)
      arr.StartAngle=1
      arr.EndAngle=2
      Assert.IsTrue(arr.Valid)
    End Sub

    <TestMethod>
    Public Sub ArrayValidParameters()
      Dim arr As New Tools.ArrayTabularParameters
      Assert.IsFalse(arr.Valid)
      arr.Columns = 1
      Assert.IsFalse(arr.Valid)
      arr.Rows = 2
      Assert.IsFalse(arr.Valid)
      ' Columns 1 and Rows 2 alone still leave it invalid; setting VerticalDistance is what makes
      ' Valid true.
      arr.VerticalDistance = 1
      Assert.IsTrue(arr.Valid)
    End Sub

  End Class
End Namespace
