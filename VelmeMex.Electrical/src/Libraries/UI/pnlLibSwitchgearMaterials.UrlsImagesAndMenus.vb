' Code-behind for the switchgear materials library panel. It pastes URLs from the clipboard into
' the active subcategory as an undoable command. It turns grid cell-button clicks into web
' searches or datasheet launches, and refreshes a material's symbol, images and dimension drawing.
' It routes favorites menus and forwards favorites changes, and reorders tree nodes in place. Most
' handlers depend on the tree's selected node tag, the active material and category, and the
' grid's active row or cell.
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets




Imports CnvICR = VelmeMex.Data.CnvICR


Imports VelmeMex.WindowsForms

Imports VelmeMex.Undo
Imports VelmeMex.Data
Imports VelmeMex.Models
Imports System.Linq
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.WindowsForms.Graphics.VDraw
Imports VelmeMex.Electrical.Libraries


Namespace Libraries.UI
Partial Public Class pnlLibSwitchgearMaterials
    Inherits System.Windows.Forms.UserControl
    Implements IDataChanger, IHasHelp, ILocalizable, IRaisesGenericEvent, IReceivesActions, IHasToolSet, IPanelWithVdraw



    ''' <summary>
    ''' Pasting needs both an active category and an active row in the subcategory grid. Every
    ''' clipboard URL becomes one AddToList change, so the whole paste runs as a single command.
    ''' </summary>
    Private Sub UrlClipPaste()
        If UrlClipCanPaste() = False Then Exit Sub


        If _ActiveCategory IsNot Nothing Then

            Dim _ActiveSubCategory As MaterialSubCategory = GridSubCategories.ActiveRow.ListObject

            Dim myListFromClip As IList(Of Url) = _xmlClipboardSer.GetListFromClipboard(Of Url)("URLs")

            Dim myChanges As New List(Of UndoableChange)
            For Each _Url In myListFromClip
                myChanges.Add(UndoableChange.AddToList(_Url, _ActiveSubCategory.URLs, Nothing, "", -1))
            Next

            ' The command is given LoadTreeAndSelect and the selected node's tag. After executing
            ' it, the panel raises DataChanged and reloads the tree on that same tag.
            Dim myCmd As New Undo.Command(myChanges, "PasteItems", New Action(Of Object)(AddressOf LoadTreeAndSelect), MyTree.SelectedNode.Tag)

            myCmd.Execute(False)

            RaiseEvent DataChanged(myCmd, Me)
            LoadTreeAndSelect(MyTree.SelectedNode.Tag)

        End If

    End Sub
    ''' <summary>
    ''' Keystrokes are accepted through the interface but nothing is done with them.
    ''' </summary>
    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    ''' <summary>
    ''' Button column keys carry a company prefix, for example "XLink" or "XPDF". A PDF click reads
    ''' the row's "XProductDataSheet" cell and opens it only if it is not blank.
    ''' </summary>
    Private Sub GridUrls_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridDetails.ClickCellButton
        If e.Cell.Column.Key.Contains("Link") Then
            Process.Start(GoogleSearch(e.Cell.Column.Key.Replace("Link", "")))
        ElseIf e.Cell.Column.Key.Contains("PDF") Then
            Dim Company As String = e.Cell.Column.Key.Replace("PDF", "").ToString()
            Dim DataSheet As String = e.Cell.Row.Cells(String.Format("{0}ProductDataSheet", Company)).Value.ToString()
            If Not String.IsNullOrWhiteSpace(DataSheet) Then Process.Start(DataSheet)
        End If
    End Sub
    ''' <summary>
    ''' The search text is the company's product number as a quoted phrase. If that number is empty,
    ''' the material code plus the company name is used instead. For example, product number "AB 12"
    ''' escapes to "AB%2012", is restored to "AB 12", and becomes "%22AB 12%22".
    ''' </summary>
    Private Function GoogleSearch(ByVal Company As String) As String
        If _ActiveMaterial Is Nothing Then Return "http://www.google.com"

        Dim Url As String

        If GridDetails.ActiveCell IsNot Nothing Then
            Url = Uri.EscapeDataString(GridDetails.ActiveCell.Row.Cells(Company & "ProductNo").Value.ToString()).Replace("%20", " ")

            If Url = "" Then
                Url = String.Format("{0}+{1}", Uri.EscapeDataString(_ActiveMaterial.Code).Replace("%20", " "), Company)
            Else
                Url = String.Format("%22{0}%22", Url)
            End If

            ' UCase makes the company match case-insensitive. Three of the four named keys strip
            ' spaces, giving "%22AB12%22". The fourth key and unmatched companies keep them.
            Select Case UCase(Company)
                Case "LEGRAND"
                    Url = Replace(Url, " ", "")
                    Return "http://www.google.com/search?q=" & Url & "+legrand+product"
                Case "SIEMENS"
                    Url = Replace(Url, " ", "")
                    Return "http://www.google.com/search?q=" & Url & "+pdf+product+detail+siemens mall"
                Case "ABB"
                    Url = Replace(Url, " ", "")
                    Return "http://www.google.com/search?q=" & Url & "+abb+product+details"
                Case "SCHNEIDER"
                    Return "http://www.google.com/search?q=" & Url & "+pdf+product+datasheet+schneider-electric.com"
                Case Else
                    Return "http://www.google.com/search?q=" & Url & "+pdf+product+datasheet"
            End Select
        Else
            ' Without an active cell, the code is escaped but spaces are not restored, so they
            ' stay as %20.
            Return "http://www.google.com/search?q=" & Uri.EscapeDataString(_ActiveMaterial.Code) & "+" & Company & "+pdf+product+datasheet"
        End If
    End Function

    ''' <summary>
    ''' The single-line symbol and the images are refreshed before the dimensional drawing is
    ''' chosen.
    ''' </summary>
    Private Sub UpdateMaterialImageAndDimBlock(ByVal Material As Material)
        UpdateVDSymbolSingleline(Material)
        UpdateImages(Material)

        ' Only the first detail's block is drawn, and "-" is passed when it has none. With no
        ' details, "-" is passed as well.
        If Material.MaterialDetails.Count > 0 Then
            Dim Block As Symbol = Material.MaterialDetails(0).DimensionBlock
            If Block IsNot Nothing Then
                UpdateVDDimensionalDrawing(Block.BlockFullPath)
            Else
                UpdateVDDimensionalDrawing("-")
            End If
        Else
            UpdateVDDimensionalDrawing("-")
        End If

    End Sub


    ''' <summary>
    ''' Both menu items are dispatched to Action, using the clicked item's Name as the action key.
    ''' </summary>
    Private Sub ConText_Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuAddToFavorites.Click, cmnuFavoriteRemove.Click
        Action(CType(sender, System.Windows.Forms.ToolStripMenuItem).Name, Nothing)
    End Sub

    ''' <summary>
    ''' Changes made in the favorites control are re-raised as this panel's DataChanged, with the
    ''' same command.
    ''' </summary>
    Private Sub _xFavorites_ChangedData(ByVal sender As XControl, ByVal cmd As Undo.Command) Handles _xFavorites.ChangedData
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    ''' <summary>
    ''' The menu opens only when the element under the cursor is a grid cell. The screen position is
    ''' first converted to grid client coordinates, and the type test is exact.
    ''' </summary>
    Private Sub cmnuGridFavorites_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmnuGridFavorites.Opening
        Dim item As Infragistics.Win.UIElement
        item = DBGridFavorites.DisplayLayout.UIElement.ElementFromPoint(DBGridFavorites.PointToClient(Cursor.Position))
        If item Is Nothing Then
            e.Cancel = True
        Else
            If item.SelectableItem Is Nothing Then
                e.Cancel = True
            ElseIf item.SelectableItem.GetType IsNot GetType(Infragistics.Win.UltraWinGrid.UltraGridCell) Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The node's tag type selects the list that owns it: a subcategory's materials, a category's
    ''' subcategories, or the library's categories.
    ''' </summary>
    Private Sub cmnuTreeNodeMove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuTreeNodeUP.Click, cmnuTreeNodeDown.Click
        If CanEdit = False Then Exit Sub

        Dim Obj As Object = Nothing
        Dim myList As IList = Nothing
        Dim CurrentPosition, NewPosition As Integer
        NewPosition = 0
        Select Case True
            Case TypeOf MyTree.SelectedNode.Tag Is Material
                Dim Mat As Material = CType(MyTree.SelectedNode.Tag, Material)
                myList = Mat.SubCategory.Materials
                Obj = Mat
            Case TypeOf MyTree.SelectedNode.Tag Is MaterialSubCategory
                Dim Mat As MaterialSubCategory = CType(MyTree.SelectedNode.Tag, MaterialSubCategory)
                myList = Mat.Category.SubCategories
                Obj = Mat
            Case TypeOf MyTree.SelectedNode.Tag Is MaterialCategory
                Dim Mat As MaterialCategory = CType(MyTree.SelectedNode.Tag, MaterialCategory)
                myList = _libSwitchgearMaterials.MaterialCategories
                Obj = Mat
        End Select

        CurrentPosition = myList.IndexOf(Obj)

        ' The first item cannot move up and the last cannot move down, so both cases exit
        ' unchanged.
        If sender Is cmnuTreeNodeUP Then
            If CurrentPosition = 0 Then Exit Sub
            NewPosition = -1
        ElseIf sender Is cmnuTreeNodeDown Then
            If CurrentPosition = myList.Count - 1 Then Exit Sub
            NewPosition = 1
        End If

        ' Removing the item before reinserting it means the new index applies to the shortened
        ' list. For example, moving B down in [A,B,C] gives [A,C] and then [A,C,B].
        myList.Remove(Obj)
        myList.Insert(CurrentPosition + NewPosition, Obj)
        ' No command is passed, so the reorder is reported as a change but not as an undoable
        ' step. The tree is rebuilt and the moved object is reselected by its tag.
        RaiseEvent DataChanged(Nothing, Me)

        LoadMyTree(Nothing)
        MyTree.SelectedNode = WindowsForms.Treeview.GetTreeNodeByTag(Obj, MyTree.Nodes)

    End Sub
    Private Sub UltraTabControlImages_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles UltraTabControlImages.SelectedTabChanged

    End Sub


    ''' <summary>
    ''' No work is done before a node expands.
    ''' </summary>
    Private Sub MyTree_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles MyTree.BeforeExpand

    End Sub


End Class 'pnlLibSwitchgearMaterials

End Namespace 'VelmeMex.Electrical.Libraries.UI
