' Tests the OpeningType equality operators, including Nothing on either side, and checks that the
' browse dialog takes back a type added in it when it is closed by the close box. There is no
' per-test Init, so the building is not cleared here, and the tests need bld.OpeningTypes to hold
' at least two items so that First and Last differ.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Tests

Namespace Tests
<TestClass()> Public Class OpeningTypes

  <ClassInitialize()> Public Shared Sub Initialize(tc As TestContext)
    TestBed.Initialize(tc)
  End Sub

  ''' <summary>
  ''' Taking First twice must give equal items; Nothing on either side compares unequal to a real
  ''' type, and two Nothing values compare equal, so the operator must handle Nothing on both sides
  ''' without throwing.
  ''' </summary>
  <TestMethod()> Public Sub OverloadedOperatorEquals()
    Dim o1 = bld.OpeningTypes.First
    Dim o2 = bld.OpeningTypes.First
    Dim o3 = bld.OpeningTypes.Last
    Assert.AreEqual(o1, o2)
    Assert.AreNotEqual(o1, o3)
    Assert.AreNotEqual(o2, o3)
    Assert.IsTrue(o1 = o2)
    Assert.IsTrue(o2 = o1)
    Assert.IsFalse(o1 = o3)
    Assert.IsFalse(o1 = CType(Nothing, OpeningType))
    Assert.IsFalse(CType(Nothing, OpeningType) = o2)
    Dim n1 As OpeningType = Nothing
    Dim n2 As OpeningType = Nothing
    Assert.IsTrue(n1 = n2)
  End Sub

  ''' <summary>
  ''' This mirrors the equality test: two Nothing values, in any order, must never count as unequal.
  ''' </summary>
  <TestMethod()> Public Sub OverloadedOperatorNotEquals()
    Dim o1 = bld.OpeningTypes.First
    Dim o2 = bld.OpeningTypes.First
    Dim o3 = bld.OpeningTypes.Last
    Assert.AreEqual(o1, o2)
    Assert.AreNotEqual(o1, o3)
    Assert.AreNotEqual(o2, o3)
    Assert.IsTrue(o1 <> o3)
    Assert.IsTrue(o3 <> o1)
    Dim n1 As OpeningType = Nothing
    Dim n2 As OpeningType = Nothing
    Assert.IsFalse(n1 <> CType(Nothing, OpeningType))
    Assert.IsFalse(n2 <> CType(Nothing, OpeningType))
    Assert.IsFalse(CType(Nothing, OpeningType) <> n1)
    Assert.IsFalse(CType(Nothing, OpeningType) <> n2)
    Assert.IsFalse(n1 <> n2)
  End Sub

  <TestMethod()> Public Sub BrowseSimpleOpenTypes_CloseBox_TakesBackAddedType()
    ' The close box ends the dialog without OK, so a type added in it leaves the building again.
    Dim n = bld.OpeningTypes.Count
    Using f As New UI.ConstructionTypes.frmBrowseSimpleOpenTypes(bld.OpeningTypes, bld.OpeningTypes.First, bld.OpeningTypesUsages, bld.Units, "English")
      ' The form is shown first because PerformClick only raises Click on a button that can be
      ' selected, and that needs a visible form.
      f.Show()
      f.ButtonAdd.PerformClick()
      Assert.AreEqual(n + 1, bld.OpeningTypes.Count)
      ' The close box path is taken through Close, and the count is checked again after Using
      ' ends.
      f.Close()
    End Using
    Assert.AreEqual(n, bld.OpeningTypes.Count)
  End Sub

End Class
End Namespace
