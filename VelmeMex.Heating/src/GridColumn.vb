' Describes grid columns and applies them to the first band of an Infragistics grid while its
' layout is initialized. Each GridColumn holds a key, a localized caption, editability, alignment,
' width, tooltip and an optional callback. InitializeGridColumns walks the list in order: it
' creates any missing extra column, then unhides and styles each column and hands it to its
' callback.
Imports VelmeMex.Applications

Friend Class GridColumn

    Public Name As String
    Public Caption As String

    Public InitAction As Action(Of Infragistics.Win.UltraWinGrid.UltraGridColumn)
    Public Editable As Boolean

    Public IsExtra As Boolean = False
    Public Tooltip As String
    Public HorJustify As Infragistics.Win.HAlign = Infragistics.Win.HAlign.Left
    Public Width As Integer? = Nothing
    Public DataType As Type

    ''' <summary>
    ''' The caption is chosen once here from the English or Greek text through SimpleLocalization
    ''' and stored as a plain string.
    ''' </summary>
    Public Sub New(name As String, captionEnglish As String, captionGreek As String, Optional editable As Boolean = False, Optional initAction As Action(Of Infragistics.Win.UltraWinGrid.UltraGridColumn) = Nothing)
        Me.Name = name
        Me.Caption = VelmeMex.Applications.SimpleLocalization.L(captionEnglish, captionGreek)
        Me.Editable = editable
        Me.InitAction = initAction
    End Sub

    ''' <summary>
    ''' List order sets display order, so item i gets VisiblePosition i. Only listed columns are
    ''' unhidden and styled, and all other band-0 columns keep their current state.
    ''' </summary>
    Public Shared Sub InitializeGridColumns(e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs, visibleColumns As IEnumerable(Of GridColumn))
        For i As Integer = 0 To visibleColumns.Count - 1
            Dim pCol As GridColumn = visibleColumns(i)

            'PATCH: add columns to generated bands if they do not exist
            If pCol.IsExtra AndAlso Not e.Layout.Bands(0).Columns.Exists(pCol.Name) Then
                ' A column is created only when it is flagged IsExtra and is absent. DataType is
                ' applied only when set; otherwise the new column keeps the grid's default type.
                Dim pCreatedCol As Infragistics.Win.UltraWinGrid.UltraGridColumn = e.Layout.Bands(0).Columns.Add(pCol.Name)
                If pCol.DataType IsNot Nothing Then pCreatedCol.DataType = pCol.DataType
            End If

            Dim pColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn = e.Layout.Bands(0).Columns(pCol.Name)
            pColumn.Hidden = False
            pColumn.Header.Caption = pCol.Caption

            pColumn.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            pColumn.Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle

            pColumn.Header.VisiblePosition = i

            pColumn.CellAppearance.TextHAlign = pCol.HorJustify
            ' Editable columns show red text and accept edits, and all others show blue text and
            ' are read-only.
            pColumn.CellAppearance.ForeColor = If(pCol.Editable, Color.Red, Color.Blue)
            pColumn.CellActivation = If(pCol.Editable, Infragistics.Win.UltraWinGrid.Activation.AllowEdit, Infragistics.Win.UltraWinGrid.Activation.NoEdit)
            pColumn.Header.ToolTipText = pCol.Tooltip
            If pCol.Width.HasValue Then pColumn.Width = pCol.Width.Value

            ' This runs last, so the callback can override any setting made above, such as width
            ' or activation.
            If pCol.InitAction IsNot Nothing Then pCol.InitAction.Invoke(pColumn)
        Next

    End Sub
End Class
