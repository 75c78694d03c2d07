' Dialog for viewing and editing a drawing's modification history: its created and modified dates
' plus a grid bound directly to the history's list of modification entries. The constructor sorts
' the entries, loads localized captions and images, and binds the grid while a flag stops the date
' pickers' handlers from writing back. Toolbar buttons and context-menu items share the add and
' delete routines, which edit the bound list and then refresh the grid caption, the warning label
' and the delete tools. All edits go straight into the history object passed in.
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Drawings
Imports VelmeMex.Localization
Imports VelmeMex.Imaging
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports VelmeMex.WindowsForms

Namespace Applications.WindowsForms.Drawings
Public Class frmEditModificationHistory

    ''' <summary>
    ''' True only while the constructor fills the pickers from the history, so their ValueChanged
    ''' handlers do not write those same values back.
    ''' </summary>
    Private _ChangeByCode As Boolean = False
    Private _History As ModificationHistory
    Private _Strings As LocalizedStrings
    Public Sub New(h As ModificationHistory, DrawingName As String)
        InitializeComponent()
        Fonts.SetFont(Me, True)
        _ChangeByCode = True
        _History = h
        ' Sorting before the grid is bound makes the grid open in ascending timestamp order.
        _History.Modifications.Sort("Timestamp", ComponentModel.ListSortDirection.Ascending)
        _Strings = New LocalizedStrings("Drawings\frmEditModificationHistory_" & Application.Current.Language)
        Text = _Strings.LocalizedString("Title") & " " & DrawingName
        ButtonNew.ToolTipText = _Strings.LocalizedString("ButtonNew")
        ButtonDelete.ToolTipText = _Strings.LocalizedString("ButtonDelete")
        dtCreated.Value = h.Created
        dtModified.Value = h.Modified
        LabelCreated.Text = _Strings.LocalizedString("Created")
        LabelModified.Text = _Strings.LocalizedString("Modified")
        ButtonNew.Image = Utils.GetImage("common\16_document.png")
        ButtonDelete.Image = Utils.GetImage("common\Delete.png")
        cmnuNew.Image = Utils.GetImage("common\16_document.png")
        cmnuDelete.Image = Utils.GetImage("common\Delete.png")

        GridModifications.DataSource = _History.Modifications
        LabelWarning.Text = "       " & _Strings.LocalizedString("OnlyFour")
        UpdateGridTitle()
        _ChangeByCode = False
        BringToFront()
    End Sub

    Private Sub UpdateGridTitle()
        GridModifications.Text = _History.Modifications.Count & " " & _Strings.LocalizedString("Modifications")
        ' The warning appears only above four entries; with five entries the caption reads "5"
        ' plus the localized word, and the label is shown.
        LabelWarning.Visible = _History.Modifications.Count > 4
    End Sub
    ''' <summary>
    ''' Takes the highest existing Version, adds one and left-pads with zeros to at least three
    ''' digits: versions 1, 2 and 7 give "008", an empty list gives "001", and 999 gives "1000"
    ''' unpadded.
    ''' </summary>
    Private Function GetNewModVerion() As String
        Dim m As Integer = 0
        For Each mod1 As Modification In _History.Modifications
            Dim i As Integer = mod1.Version
            If i > m Then m = i
        Next
        GetNewModVerion = (m + 1).ToString
        Do While GetNewModVerion.Length < 3
            GetNewModVerion = "0" & GetNewModVerion
        Loop
    End Function

    Private Sub AddNew()
        ' A new entry gets a localized default description, the current Windows user name and the
        ' current time.
        Dim n As New Modification(GetNewModVerion(), _Strings.LocalizedString("Modification"), System.Environment.UserName, Date.Now)
        _History.Modifications.Add(n)
        _History.Modified = Date.Now
        ' This runs with the flag off, so the picker's change handler also copies its value into
        ' the history's Modified date.
        dtModified.Value = Date.Now
        SelectRow(n)
        UpdateGridTitle()
    End Sub
    Private Sub SelectRow(n As Modification)
        ' Activates the row whose bound object equals the given entry; if no row matches, the
        ' active row is left unchanged.
        For Each r As UltraGridRow In GridModifications.Rows
            If CType(r.ListObject, Modification).Equals(n) Then
                GridModifications.ActiveRow = r
                Exit For
            End If
        Next
    End Sub
    Private Sub Delete()
        If GridModifications.ActiveRow Is Nothing Then Exit Sub
        Dim x As Modification = CType(GridModifications.ActiveRow.ListObject, Modification)
        ' The index is taken before removal so the entry just above the deleted one, now at n - 1,
        ' can be activated; deleting the first row (n = 0) selects nothing explicitly.
        Dim n As Integer = _History.Modifications.IndexOf(x)
        _History.Modifications.Remove(x)
        If n > 0 Then
            Dim y As Modification = _History.Modifications.Item(n - 1)
            SelectRow(y)
        End If
        UpdateGridTitle()
        EnableDisableTools()
    End Sub
    Private Sub ButtonNew_Click(sender As Object, e As EventArgs) Handles ButtonNew.Click
        AddNew()
    End Sub
    Private Sub cmnuNew_Click(sender As Object, e As EventArgs) Handles cmnuNew.Click
        AddNew()
    End Sub
    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click
        Delete()
    End Sub
    Private Sub cmnuDelete_Click(sender As Object, e As EventArgs) Handles cmnuDelete.Click
        Delete()
    End Sub

    Private Sub GridModifications_AfterRowActivate(sender As Object, e As EventArgs) Handles GridModifications.AfterRowActivate
        EnableDisableTools()
    End Sub

    Private Sub GridModifications_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles GridModifications.InitializeLayout
        ' Rows are numbered by index, and adding or deleting inside the grid is turned off so
        ' changes go through AddNew and Delete, which keep version numbers and the caption in
        ' step.
        e.Layout.Bands.Item(0).Override.RowSelectors = DefaultableBoolean.True
        e.Layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
        e.Layout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        e.Layout.Override.AllowDelete = DefaultableBoolean.False
        ' Column keys must match the Modification property names; guid is hidden and the rest get
        ' localized headers and fixed widths.
        e.Layout.Bands.Item(0).Columns("guid").Hidden = True
        e.Layout.Bands.Item(0).Columns("Version").Header.Caption = _Strings.LocalizedString("Version")
        e.Layout.Bands.Item(0).Columns("Version").Width = 50
        e.Layout.Bands.Item(0).Columns("Description").Header.Caption = _Strings.LocalizedString("Description")
        e.Layout.Bands.Item(0).Columns("Description").Width = 200
        e.Layout.Bands.Item(0).Columns("Username").Header.Caption = _Strings.LocalizedString("Username")
        e.Layout.Bands.Item(0).Columns("Username").Width = 100
        e.Layout.Bands.Item(0).Columns("Timestamp").Header.Caption = _Strings.LocalizedString("Timestamp")
        e.Layout.Bands.Item(0).Columns("Timestamp").Width = 100
    End Sub

    Private Sub EnableDisableTools()
        ' Both delete tools are enabled only while a grid row is active.
        cmnuDelete.Enabled = Not GridModifications.ActiveRow Is Nothing
        ButtonDelete.Enabled = Not GridModifications.ActiveRow Is Nothing
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' OK only closes with an OK result; every edit has already been applied to the history.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub dtCreated_ValueChanged(sender As Object, e As EventArgs) Handles dtCreated.ValueChanged
        ' Skipped during constructor loading.
        If _ChangeByCode Then Exit Sub
        _History.Created = dtCreated.Value
    End Sub

    Private Sub dtModified_ValueChanged(sender As Object, e As EventArgs) Handles dtModified.ValueChanged
        If _ChangeByCode Then Exit Sub
        _History.Modified = dtModified.Value
    End Sub
End Class
End Namespace
