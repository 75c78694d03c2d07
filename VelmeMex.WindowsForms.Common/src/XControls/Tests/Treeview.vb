Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace XControls.Tests

#Region "UnitTests"

#If DEBUG Then

  ''' <summary> A class containing XTest unit tests.
  ''' </summary>
  <TestClass> Public Class Treeview

    ''' <summary> Tests the output textual representation of a tree with no nodes.
    ''' </summary>
    <TestMethod> Public Sub EmptyTree()
      Dim test As New Dynamic.ExpandoObject
      Dim tree As New System.Windows.Forms.TreeView
      Dim result As String
      ' An empty tree gives an empty string, not a blank line.
      result = VelmeMex.WindowsForms.Treeview.GetTextualRepresentation(tree, Nothing)
      Assert.AreEqual(String.Empty, result)
    End Sub

    ''' <summary> Tests the output textual representation of a tree with root node only.
    ''' </summary>
    <TestMethod> Public Sub RootOnly()
      Dim tree As New System.Windows.Forms.TreeView
      Dim result As String

      tree.Nodes.Add("Root")
      result = VelmeMex.WindowsForms.Treeview.GetTextualRepresentation(tree, Nothing)
      ' Every node line, including the last one, ends with vbCrLf.
      Assert.AreEqual(String.Format("Root{0}", vbCrLf), result)
    End Sub

    ''' <summary> Tests the output textual representation of a tree with a root node and one child.
    ''' </summary>
    <TestMethod> Public Sub RootAndChild()
      Dim tree As New System.Windows.Forms.TreeView
      Dim result As String

      tree.Nodes.Add("Root").Nodes.Add("Child")
      result = VelmeMex.WindowsForms.Treeview.GetTextualRepresentation(tree, Nothing)
      Assert.AreEqual(String.Format("Root{0}└─Child{1}", vbCrLf, vbCrLf), result)
    End Sub

    ''' <summary> Tests the output textual representation of a tree with a root node and two children.
    ''' </summary>
    <TestMethod> Public Sub RootAndTwoChildren()
      Dim tree As New System.Windows.Forms.TreeView
      Dim result As String

      With tree.Nodes.Add("Root")
        .Nodes.Add("Child1")
        .Nodes.Add("Child2")
      End With
      result = VelmeMex.WindowsForms.Treeview.GetTextualRepresentation(tree, Nothing)
      ' Children that have a later sibling get "├─"; the last child of a parent gets "└─".
      Assert.AreEqual(String.Format("Root{0}├─Child1{1}└─Child2{2}", vbCrLf, vbCrLf, vbCrLf), result)
    End Sub

    ''' <summary> Tests the output textual representation of a tree with a root node, two children and a nested child.
    ''' </summary>
    <TestMethod> Public Sub RootAndTwoChildren_Sub1()
      Dim tree As New System.Windows.Forms.TreeView
      Dim result As String

      With tree.Nodes.Add("Root")
        With .Nodes.Add("Child1")
          .Nodes.Add("SubChild1")
        End With
        .Nodes.Add("Child2")
      End With
      result = VelmeMex.WindowsForms.Treeview.GetTextualRepresentation(tree, Nothing)
      ' Below a child that has a later sibling, deeper lines are indented with "│ " so the line
      ' continues down to that sibling.
      Assert.AreEqual(String.Format("Root{0}├─Child1{1}│ └─SubChild1{2}└─Child2{3}", vbCrLf, vbCrLf, vbCrLf, vbCrLf), result)
    End Sub

    ''' <summary> Tests the output textual representation of a tree with deeply nested nodes.
    ''' </summary>
    <TestMethod> Public Sub DeepNested()
      Dim tree As New System.Windows.Forms.TreeView
      Dim result As String

      tree.Nodes.Add("A").Nodes.Add("B").Nodes.Add("C").Nodes.Add("D").Nodes.Add("E").Nodes.Add("F")
      tree.Nodes(0).Nodes.Add("G")
      result = VelmeMex.WindowsForms.Treeview.GetTextualRepresentation(tree, Nothing)
      ' Below a last child the indent is two spaces instead, so F at depth 5 gets "│ " from B plus
      ' two spaces each for C, D and E, then "└─".
      Dim expected As String =
        "A" & vbCrLf &
        "├─B" & vbCrLf &
        "│ └─C" & vbCrLf &
        "│   └─D" & vbCrLf &
        "│     └─E" & vbCrLf &
        "│       └─F" & vbCrLf &
        "└─G" & vbCrLf
      Assert.AreEqual(expected, result)
    End Sub

    ''' <summary> Tests the firing of the AfterSelect event.
    ''' </summary>
    <TestMethod> Public Sub TestFiringOfAfterSelect()
      Dim tree As New System.Windows.Forms.TreeView
      tree.Nodes.Add("a")
      tree.Nodes.Add("b")
      AddHandler tree.AfterSelect, Sub(s, e)
                                     Dim i = 1
                                   End Sub
      tree.SelectedNode = tree.Nodes(0)
      tree.SelectedNode = tree.Nodes(1)
    End Sub

    ''' <summary> Tests that a key part whose prefix differs in letter case still gives its ID.
    ''' </summary>
    <TestMethod> Public Sub GetIDFromKey_PrefixInOtherCase()
      Assert.AreEqual(42L, VelmeMex.WindowsForms.Treeview.GetIDFromKey("c:", ":", "P:7#C:42"))
    End Sub

  End Class

  ''' <summary>
  ''' Setting SelectedNode on a plain TreeView must not raise AfterSelect, while after
  ''' SetTreeViewTheme it must, and the selection must then stick.
  ''' </summary>
  <TestClass> Public Class Treeview_AfterSelect_WhenUnitTesting
    <TestMethod> Public Sub AfterSelect_NotFiring()
      Dim tv = CreateTreeWithNodes()
      Dim _firedFlag As Boolean = False
      AddHandler tv.AfterSelect, Sub(s, e) _firedFlag = True
      tv.SelectedNode = tv.Nodes(1)
      Assert.IsFalse(_firedFlag)
    End Sub

    <TestMethod> Public Sub AfterSelect_Firing()
      Dim tv = CreateTreeWithNodes()
      Dim _firedFlag As Boolean = False
      Dim _selNodeIs2nd As Boolean = False
      AddHandler tv.AfterSelect, Sub(s, e)
                                   _firedFlag = True
                                   _selNodeIs2nd = True
                                 End Sub
      ' Applying the theme must not select a node or raise AfterSelect by itself, as the three
      ' asserts below check.
      VelmeMex.WindowsForms.Treeview.SetTreeViewTheme(tv)
      Assert.IsFalse(_firedFlag)
      Assert.IsFalse(_selNodeIs2nd)
      Assert.IsNull(tv.SelectedNode)

      ' Only this assignment may raise the event that sets both flags.
      tv.SelectedNode = tv.Nodes(1)
      Assert.IsTrue(_firedFlag)
      Assert.IsTrue(_selNodeIs2nd)
      Assert.AreEqual(tv.Nodes(1), tv.SelectedNode)
    End Sub

    Private Function CreateTreeWithNodes() As System.Windows.Forms.TreeView
      Dim tree As New System.Windows.Forms.TreeView
      tree.Nodes.Add("a")
      tree.Nodes.Add("b")
      Return tree
    End Function

  End Class

#End If
#End Region

End Namespace
