' Helpers that read from and fill Infragistics UltraTree controls. GetAllNodesFlattened lists
' every node, and GetComboItems reads the choices offered by a second-level node's Value cell.
' GetTextualRepresentation renders a property-grid style tree as indented text: it passes each
' root to a recursive helper, which calls GetNodeText to choose category or property formatting.
' AddItemsSubTree adds a folder of tagged, checkable item nodes.
Imports System.Runtime.CompilerServices
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinEditors

Public Class UltraTree
    ''' <summary>
    ''' Uses an explicit stack instead of recursion. Parents come before their children, but
    ''' siblings are pushed in order and popped last-first, so they appear reversed: roots A and B,
    ''' with A's children A1 and A2, yield B, A, A2, A1.
    ''' </summary>
    Public Shared Function GetAllNodesFlattened(ultraTree As Global.Infragistics.Win.UltraWinTree.UltraTree) As IEnumerable(Of UltraTreeNode)
        Dim allNodes As New List(Of UltraTreeNode)
        Dim stack As New Stack(Of UltraTreeNode)
        ' Push nodes at level 0 for processing.
        Dim nodeEnumerator As NodeEnumerator = ultraTree.Nodes.GetEnumerator()
        While nodeEnumerator.MoveNext()
            Dim nextNode As UltraTreeNode = nodeEnumerator.Current
            stack.Push(nextNode)
        End While

        While stack.Count > 0
            Dim currentNode As UltraTreeNode = stack.Pop()
            allNodes.Add(currentNode)

            Dim currentNodeEnumerator As NodeEnumerator = currentNode.Nodes.GetEnumerator()
            While currentNodeEnumerator.MoveNext()
                ' Retrieve the next child node and push it onto the stack.
                Dim nextNode As UltraTreeNode = currentNodeEnumerator.Current
                stack.Push(nextNode)
            End While
        End While

        Return allNodes
    End Function

    Public Shared Function GetComboItems(ultraTree As Global.Infragistics.Win.UltraWinTree.UltraTree, nodeName As String) As IEnumerable(Of Object)
        ' Only children of root nodes are searched, matched by exact Key; First throws
        ' InvalidOperationException when none matches.
        Dim itemNode As UltraTreeNode = ultraTree.Nodes.Cast(Of UltraTreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of UltraTreeNode)()).First(Function(n) n.Key = nodeName)

        ' Access the Value field of the node, find all items in the combo associated with it, return their data values.
        Dim items As IEnumerable(Of Object) = DirectCast(itemNode.Cells("Value").EditorComponent, UltraComboEditor).Items.Cast(Of ValueListItem)().[Select](Function(vl) vl.DataValue).ToList()
        Return items
    End Function

    Public Shared Function GetTextualRepresentation(ultraTree As Global.Infragistics.Win.UltraWinTree.UltraTree, Optional options As PropertyGridStringificationOptions = Nothing) As String
        Dim text As String = String.Empty

        ' A missing options object falls back to Default, so no editability markers are added.
        If options Is Nothing Then
            options = PropertyGridStringificationOptions.Default()
        End If

        Dim nodeEnumerator As NodeEnumerator = ultraTree.Nodes.GetEnumerator()
        While nodeEnumerator.MoveNext()
            Dim nextNode As UltraTreeNode = nodeEnumerator.Current
            text += GetTextualRepresentationI(nextNode, 0, options)
        End While

        ' Property and category lines each end with CrLf; only the final one is trimmed, so the
        ' text has no trailing line break.
        If text.EndsWith(vbCrLf) Then
            text = text.Substring(0, text.Length - 2)
        End If

        Return text
    End Function

    ' Recursive helper method
    Private Shared Function GetTextualRepresentationI(node As UltraTreeNode, depth As Integer, options As PropertyGridStringificationOptions) As String
        Dim text As String = GetNodeText(node, depth, options)
        Dim nodeEnumerator As NodeEnumerator = node.Nodes.GetEnumerator()
        While nodeEnumerator.MoveNext()
            Dim child As UltraTreeNode = nodeEnumerator.Current
            ' Each level adds two spaces: roots get none, their children two and grandchildren
            ' four.
            text += GetTextualRepresentationI(child, depth + 2, options)
        End While

        Return text
    End Function

    Private Shared Function GetNodeText(node As UltraTreeNode, indentDepth As Integer, options As PropertyGridStringificationOptions) As String
        ' A node without cells returns its Text as is, with no indentation and no line break, so
        ' the next node's text continues on the same line.
        If node.Cells.Count = 0 Then
            Return node.Text
        End If

        ' A key starting with "C:" marks a category, whose text ignores the indent depth.
        Dim isCategory As Boolean = node.Key.StartsWith("C:")

        If isCategory Then
            Return GetCategoryNodeText(node)
        Else
            Return GetPropertyNodeText(node, indentDepth, options)
        End If
    End Function

    Private Shared Function GetCategoryNodeText(node As UltraTreeNode) As String
        Dim prefix As String = node.Cells(0).Text
        Dim dline As String = New String("-"c, 50)
        ' Frames the first cell's text between two lines of 50 dashes, each line ending with CrLf.
        Return $"{dline}{vbCrLf}{prefix}{vbCrLf}{dline}{vbCrLf}"
    End Function

    Private Shared Function GetPropertyNodeText(node As UltraTreeNode, indentDepth As Integer, options As PropertyGridStringificationOptions) As String
        Dim bracketedName As String = String.Empty
        ' When the Name cell has a Tag, it is shown in square brackets before the property name.
        If node.Cells("Name").Tag IsNot Nothing Then
            bracketedName = $"[{node.Cells("Name").Tag}] "
        End If

        Dim prefix As String = node.Cells(0).Text
        Dim value As String = String.Empty

        ' A value that is whitespace only is shown as empty.
        If Not String.IsNullOrWhiteSpace(node.Cells(1).Text) Then
            value = node.Cells(1).Text
        End If

        Dim nodeIndent As String = New String(" "c, indentDepth)
        Dim description As String = String.Empty

        If Not String.IsNullOrWhiteSpace(node.Cells(2).Text) Then
            ' Puts the description in parentheses, removes every colon and follows each embedded
            ' CrLf with twice the node indent, so continuation lines sit deeper than the property
            ' line; "Width: in px" becomes " (Width in px)".
            description = $" ({node.Cells(2).Text})".Replace(vbCrLf, vbCrLf & nodeIndent & nodeIndent).Replace(":", String.Empty)
        End If

        Dim editabilityMarker As String = GetEditabilityMarker(node, options)

        ' Example at depth 2 with Tag "id", cells "Width", "100" and "Pixels", editable and
        ' marking on: "  [id] Width: 100 * (Pixels)" followed by CrLf.
        Dim text As String = $"{nodeIndent}{bracketedName}{prefix}: {value}{editabilityMarker}{description}{vbCrLf}"
        Return text
    End Function

    Private Shared Function GetEditabilityMarker(node As UltraTreeNode, options As PropertyGridStringificationOptions) As String
        If node.Key.StartsWith("C:") Then
            Return String.Empty
        ElseIf options.MarkEditabilityOfProperties AndAlso CellIsEditable(node.Cells("Value")) Then
            Return " *"
        Else
            Return String.Empty
        End If
    End Function

    Private Shared Function CellIsEditable(cell As UltraTreeNodeCell) As Boolean
        ' A cell counts as editable when AllowEdit is the AllowCellEdit value 0 or
        ' AllowEditIfItemEditorExists; any other setting counts as read-only.
        Dim editableCells() As AllowCellEdit = {0, AllowCellEdit.AllowEditIfItemEditorExists}
        Return editableCells.Contains(cell.AllowEdit)
    End Function

    Public Shared Sub AddItemsSubTree(Of T)(tree As Global.Infragistics.Win.UltraWinTree.UltraTree, items As IEnumerable(Of T), folderName As String, folderText As String, imageKey As String, nodeNameSelector As Func(Of T, String), nodeTextSelector As Func(Of T, String),
                             getCheckedState As Func(Of T, Boolean))
        ' The folder is added as a root node keyed by folderName with the "Folder" image, and it
        ' is expanded only after all items have been added.
        Dim allItemsFolder As UltraTreeNode = tree.Nodes.Add(folderName, folderText)
        allItemsFolder.LeftImages.Add("Folder")

        For Each item As T In items
            Dim itemNode As UltraTreeNode = New UltraTreeNode(nodeNameSelector(item), nodeTextSelector(item))

            allItemsFolder.Nodes.Add(itemNode)
            ' Each item node keeps its source object in Tag, so the object can be read back from
            ' the node.
            itemNode.Tag = item
            itemNode.LeftImages.Add(imageKey)
            If getCheckedState(item) Then
                itemNode.CheckedState = CheckState.Checked
            Else
                itemNode.CheckedState = CheckState.Unchecked
            End If
        Next item

        allItemsFolder.Expanded = True
    End Sub

    Public Shared Sub AddItemsSubTree(tree As Global.Infragistics.Win.UltraWinTree.UltraTree, items As IEnumerable(Of Object), folderName As String, folderText As String, imageKey As String, nodeNameSelector As Func(Of Object, String), nodeTextSelector As Func(Of Object, String),
                                 getCheckedState As Func(Of Object, Boolean))
        ' Takes the same steps as the generic overload, for items and selectors typed as Object.
        Dim allItemsFolder As UltraTreeNode = tree.Nodes.Add(folderName, folderText)
        allItemsFolder.LeftImages.Add("Folder")

        For Each item In items
            Dim itemNode As UltraTreeNode = New UltraTreeNode(nodeNameSelector(item), nodeTextSelector(item))

            allItemsFolder.Nodes.Add(itemNode)
            itemNode.Tag = item
            itemNode.LeftImages.Add(imageKey)
            If getCheckedState(item) Then
                itemNode.CheckedState = CheckState.Checked
            Else
                itemNode.CheckedState = CheckState.Unchecked
            End If
        Next item

        allItemsFolder.Expanded = True
    End Sub
End Class
