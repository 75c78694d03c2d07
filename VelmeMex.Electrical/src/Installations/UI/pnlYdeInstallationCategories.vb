' Shows installation categories with their subcategories as an expanded two-level grid and
' preselects a given subcategory when it is built. Activating a row raises SelectionChanged with
' the subcategory from the Selection property. Selection is Nothing when no row is active or a
' category row is active.
Imports VelmeMex.Electrical.Libraries
Imports Infragistics.Win.UltraWinGrid
Imports System.Linq

Namespace Installations.UI
Public Class pnlYdeInstallationCategories

    Sub New(preselectedSubCategory As EHESubCategory)
        InitializeComponent()
        ' Binding must come first, because ExpandAll and FocusPreselectedCategory below work on
        ' rows that exist only after the data source is set.
        GridYdeInstallationCategories.DataSource = EHECategory.List
        GridYdeInstallationCategories.Rows.ExpandAll(True)
        GridYdeInstallationCategories.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        FocusPreselectedCategory(preselectedSubCategory)
    End Sub

    ''' <summary>
    ''' Band 0 holds the category rows and band 1 their child subcategory rows. Both bands hide
    ''' their id columns and let a click select the whole row.
    ''' </summary>
    Private Sub Grid_InitializeLayout(sender As System.Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridYdeInstallationCategories.InitializeLayout
        With e.Layout.Bands(0)
            .ColHeadersVisible = False
            .Override.SelectTypeCell = SelectType.Single
            .Override.CellClickAction = CellClickAction.RowSelect
            .Columns("Id").Hidden = True
            .Columns("RegularInspectionYears").Hidden = True
        End With

        With e.Layout.Bands(1)
            .ColHeadersVisible = False
            .Columns("Id").Hidden = True
            .Columns("CategoryId").Hidden = True
            .Columns("Category").Hidden = True
            .Override.SelectTypeCell = SelectType.Single
            .Override.CellClickAction = CellClickAction.RowSelect
        End With

        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
        e.Layout.PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None)
    End Sub

    Public Event SelectionChanged(subCategory As EHESubCategory)

    Private Sub GridYdeInstallationCategories_AfterRowActivate(sender As Object, e As EventArgs) Handles GridYdeInstallationCategories.AfterRowActivate
        RaiseEvent SelectionChanged(Selection)
    End Sub

    Private Sub FocusPreselectedCategory(preselectedSubCategory As EHESubCategory)
        ' First throws if no category or subcategory row matches the preselected ids, so callers
        ' must pass an existing subcategory.
        Dim parentRow As UltraGridRow = GridYdeInstallationCategories.Rows.First(Function(x) CInt(x.Cells("Id").Value) = preselectedSubCategory.CategoryId)
        Dim subCategoryRow As UltraGridRow = parentRow.ChildBands(0).Rows.First(Function(x) CInt(x.Cells("Id").Value) = preselectedSubCategory.Id)
        ' This runs inside the constructor, so the AfterRowActivate it triggers raises
        ' SelectionChanged before any outside handler can be attached.
        subCategoryRow.Activated = True
        subCategoryRow.Selected = True
        GridYdeInstallationCategories.DisplayLayout.RowScrollRegions(0).FirstRow = subCategoryRow
    End Sub

    ReadOnly Property Selection As EHESubCategory
        Get
            If GridYdeInstallationCategories.ActiveRow Is Nothing Then Return Nothing
            ' Category rows are also activatable, and they yield Nothing here.
            If Not TypeOf GridYdeInstallationCategories.ActiveRow.ListObject Is EHESubCategory Then Return Nothing
            Return CType(GridYdeInstallationCategories.ActiveRow.ListObject, EHESubCategory)
        End Get
    End Property

End Class
End Namespace
