' A modal picker that shows a library table of U-values, in W/(m²·K), and returns the cell the
' user chooses together with a text description. SelectUValue binds the grid to a DataView of that
' table and maps the restriction category to a group category. It then fills the group combo and
' selects its first entry, which sets the grid's row filter, and then shows the form. Binding the
' grid raises InitializeLayout, which builds the header groups and localizes the columns. The OK
' button is enabled, and a double-click is accepted, only when the active cell is a data cell in a
' column whose key starts with "col".
Imports VelmeMex.Architectural
Imports System.Data
Imports System.Linq
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Architectural.Elements.ConstructionType
Imports VelmeMex.TOTEE.Libraries
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Infragistics.Grids

Namespace Global.VelmeMex.TOTEE.UI
Public Class frmSelectUValueFromTOTEE_Table34

#Region " Build-in Properties & Methods "
    ''' <summary>
    ''' Resolves a localized string by key, merging any parameters; before _Controls exists it
    ''' returns a visible "not found" marker instead.
    ''' </summary>
    Default Friend ReadOnly Property [_strings](ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found !!", p1)
            End If
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        Fonts.SetFont(Me, True)
        ' The resource path joins the "NationalStandards" folder with the form's Name, so renaming
        ' the form changes which strings are loaded.
        _Controls = New XControlList(Me, String.Format("NationalStandards\{0}", Name), False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)

        ' This must come after _Controls is created, or the title would fall back to the "not
        ' found" text.
        Me.Text = _strings("Title")
        LibUValues = New VelmeMex.TOTEE.Libraries.UValues()
    End Sub

    Private _Controls As VelmeMex.WindowsForms.XControlList
    Private LibUValues As VelmeMex.TOTEE.Libraries.UValues
#End Region

#Region " Properties "
#End Region
#Region " Methods "

    ''' <summary>
    ''' Returned by SelectUValue. On cancel the function returns this structure's default value:
    ''' nUValue 0 and sDescription Nothing.
    ''' </summary>
    Public Structure TOTEESelectedValue
        Public nUValue As Single
        Public sDescription As String
    End Structure

    Public Function SelectUValue(ByVal umaxCategory As UMaxRestrictionsCategory) As TOTEESelectedValue
        lChangeByCode = True
        ' The grid is bound to a DataView, not the table, so the combo handler can later narrow it
        ' by setting RowFilter. Binding also raises InitializeLayout.
        UltraGrid.DataSource = New DataView(LibUValues.Table("LibUvalueBefore1979").DataTable)
        lChangeByCode = False

        StartPosition = FormStartPosition.CenterParent


        ' Both wall categories map to 0, the exterior ceiling maps to 4, and every other category
        ' maps to 2. The chosen value filters both the combo groups and the grid rows.
        Select Case umaxCategory
            Case UMaxRestrictionsCategory.ExternalWall_UT_max, UMaxRestrictionsCategory.WallToUnHeatedSpace_UTU_max
                _CategoryID = 0
            Case UMaxRestrictionsCategory.CeilingExterior_UR_max
                _CategoryID = 4
            Case Else
                _CategoryID = 2
        End Select

        lChangeByCode = True
        ' This must follow the category mapping, because the combo is filled only with groups of
        ' _CategoryID.
        FillComboControls()
        lChangeByCode = False

        ' Selecting the first group raises SelectedIndexChanged, which applies the grid's row
        ' filter before the dialog appears.
        cbLibUValueBefore1979Groups.SelectedIndex = 0
        ShowDialog()

        ' The result is read from the grid's last active cell after the modal loop ends, repeating
        ' the test the OK button uses.
        If DialogResult = Windows.Forms.DialogResult.OK Then
            If UltraGrid.ActiveCell IsNot Nothing AndAlso UltraGrid.ActiveCell.IsDataCell Then
                If UltraGrid.ActiveCell.Column.Key.ToLowerInvariant.StartsWith("col") Then
                    ' For example, group "Walls" and a Name of "Brick" + CRLF + "250mm" give
                    ' "Walls, Brick 250mm".
                    Return New TOTEESelectedValue With {.nUValue = CSng(UltraGrid.ActiveCell.Value), .sDescription = DirectCast(cbLibUValueBefore1979Groups.SelectedItem, ComboBoxItem).Text + ", " + UltraGrid.ActiveRow.Cells("Name").Value.ToString().Trim().Replace(vbCrLf, " ")}
                End If
            End If
        End If

        Return Nothing
    End Function

    Private _CategoryID As Long
    Private lChangeByCode As Boolean

    Private Sub FillComboControls()

        ' Only groups of the current category are listed, ordered by ID ascending. The combo
        ' displays Name and stores ID, which becomes the GroupID in the grid filter.
        Dim rowsView As New DataView(LibUValues.Table("LibUvalueBefore1979Groups").DataTable, "CategoryID = " & _CategoryID, "ID ASC", DataViewRowState.CurrentRows)
        Dim colDisplay = "Name"
        ComboBox.FillCombo(cbLibUValueBefore1979Groups, rowsView, colDisplay, "ID", False)
    End Sub

    ''' <summary>
    ''' Runs from InitializeLayout on every layout initialization, so it first clears groups and
    ''' then rebuilds them before localizing the columns.
    ''' </summary>
    Private Sub InititateUltraGrid(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        Dim ColumnNameKey = "Name"

        Dim Band As UltraGridBand = e.Layout.Bands(0)
        Band.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Band.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None

        ' Four header lines leave room for a caption plus the unit line added in LocalizeGrid.
        Band.ColHeaderLines = 4

        Grids.ClearGroups(UltraGrid.DisplayLayout)

        ' For each triple, A is the group key and also the localization key for its caption, B
        ' lists the member column keys, and C is the header color.
        For Each item In UltraGridGroupProperties
            Grids.AddGroup(UltraGrid.DisplayLayout, item.A, _strings(item.A), item.B, item.C, Nothing)
        Next

        Band = Nothing


        LocalizeGrid(Applications.Application.Current.Language)
    End Sub

    ''' <summary>
    ''' Defines three header groups: the Name column, col1–col3, and col4–col6.
    ''' </summary>
    Public ReadOnly Property UltraGridGroupProperties() As List(Of Triple(Of String, String(), Color))
        Get
            Dim list As New List(Of Triple(Of String, String(), Color))
            list.Add(New Triple(Of String, String(), Color)("GridGroupName", New String() {"Name"}, Color.Aqua))
            list.Add(New Triple(Of String, String(), Color)("GridGroupWithOutProtection", New String() {"col1", "col2", "col3"}, Color.Aquamarine))
            list.Add(New Triple(Of String, String(), Color)("GridGroupWithProtection", New String() {"col4", "col5", "col6"}, Color.Azure))
            Return list
        End Get
    End Property

    Private Sub LocalizeGrid(ByVal Language As String)
        Dim ColumnNameKey = "Name"

        Dim allColumns As String() = {ColumnNameKey, "col1", "col2", "col3", "col4", "col5", "col6"}

        Dim columns As List(Of Grids.Column) = Grids.GetColumns(UltraGrid.Name, allColumns)

        ' Unit descriptions come from the same table the grid shows, so the column headers match
        ' its data.
        Grids.AddUnitDescriptions(LibUValues.Table("LibUvalueBefore1979").GetColumnUnitDescriptions(False), columns)

        UltraGrid.Text = _strings("Grid_Text")
        Grids.InitiateDisplayedColumns(UltraGrid.DisplayLayout, Grids.GridMode.Advanced, columns)

        Dim Band As UltraGridBand = UltraGrid.DisplayLayout.Bands(0)
        With Band
            ' N3 shows three decimals, so 0.4567 displays as 0.457; the stored value returned by
            ' SelectUValue keeps full precision.
            .Columns("Col1").Header.Caption = _strings("Grid_col1") & vbCrLf & "W/(m²·K)"
            .Columns("Col1").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("Col1").Format = "N3"
            .Columns("Col2").Header.Caption = _strings("Grid_col2") & vbCrLf & "W/(m²·K)"
            .Columns("Col2").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("Col2").Format = "N3"
            .Columns("Col3").Header.Caption = _strings("Grid_col3") & vbCrLf & "W/(m²·K)"
            .Columns("col3").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("col3").Format = "N3"

            ' Columns col4–col6 reuse the captions of col1–col3, and their group header is what
            ' tells the two sets apart.
            .Columns("Col4").Header.Caption = _strings("Grid_col1") & vbCrLf & "W/(m²·K)"
            .Columns("col4").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("col4").Format = "N3"
            .Columns("Col5").Header.Caption = _strings("Grid_col2") & vbCrLf & "W/(m²·K)"
            .Columns("col5").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("col5").Format = "N3"
            .Columns("Col6").Header.Caption = _strings("Grid_col3") & vbCrLf & "W/(m²·K)"
            .Columns("col6").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("col6").Format = "N3"
        End With
        Band = Nothing

        ' A bold, black-bordered active cell marks the value that OK will return. CellSelect makes
        ' a click activate one cell rather than a whole row.
        UltraGrid.DisplayLayout.Override.ActiveCellAppearance.BorderColor = Color.Black
        UltraGrid.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.Black
        UltraGrid.DisplayLayout.Override.ActiveCellAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        UltraGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
    End Sub

#End Region


    ''' <summary>
    ''' The Name column, and any non-data cell such as a header, leaves OK disabled so that only a
    ''' value column can be returned.
    ''' </summary>
    Private Sub UltraGrid_AfterCellActivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraGrid.AfterCellActivate
        If UltraGrid.ActiveCell IsNot Nothing AndAlso UltraGrid.ActiveCell.IsDataCell Then
            If UltraGrid.ActiveCell.Column.Key.ToLowerInvariant.StartsWith("col") Then
                btnOK.Enabled = True
            Else
                btnOK.Enabled = False
            End If
        Else
            btnOK.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Setting DialogResult on a modal form closes it, so a double-click on a value cell accepts it
    ''' without pressing OK.
    ''' </summary>
    Private Sub UltraGrid_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles UltraGrid.DoubleClickCell
        If e.Cell.IsDataCell = True Then
            If e.Cell.Column.Key.ToLowerInvariant.StartsWith("col") Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub UltraGrid_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles UltraGrid.InitializeLayout
        InititateUltraGrid(e)
    End Sub

    Private Sub cbLibUValueBefore1979Groups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbLibUValueBefore1979Groups.SelectedIndexChanged
        Dim CatID = ComboBox.GetComboItemData(cbLibUValueBefore1979Groups)
        ' The filter combines the category with the chosen group's ID. For example, category 4 and
        ' group 7 give "CategoryID = 4 AND GroupID = 7".
        CType(UltraGrid.DataSource, DataView).RowFilter = String.Format("CategoryID = {0} AND GroupID = {1}", _CategoryID, CatID)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmSelectUValueFromTOTEE_Table34_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Column widths are fitted after the form appears, using only the rows currently visible
        ' on screen.
        UltraGrid.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)
    End Sub
End Class
End Namespace
