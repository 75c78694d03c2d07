' Lets the user view, add and remove DWG files in a building's EmbeddedFormFiles collection. The
' constructor binds the grid straight to that collection, and each handler reads grid rows right
' after changing it, so the code relies on the binding reflecting those changes. The row-count
' caption and the Remove button state are refreshed by hand after every change. Files come in
' through the open-file dialog (button and context menu both call Add) or by dropping them on the
' grid. Removal targets ActiveFile, and help requests are passed out through the ShowHelp event.
Imports VelmeMex.Localization.WindowsForms
Imports VelmeMex.Architectural.Elements
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Models

Namespace UI
Public Class frmManageEmbeddedFiles

#Region "Declarations"

    ''' <summary>
    ''' Carries a help topic path; the form shows no help itself, so a listener must handle it.
    ''' </summary>
    Event ShowHelp(HelpTopic As String)

    ''' <summary>
    ''' Building whose EmbeddedFormFiles list is edited in place; it is assigned in the constructor
    ''' after the grid binding.
    ''' </summary>
    Dim _Building As Building

    ''' <summary>
    ''' String table for the chosen language, used for captions, column headers and the removal
    ''' question.
    ''' </summary>
    Dim _Strings As Localization.LocalizedStrings
#End Region

#Region " Constructors / Destructors "

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New(Building As Building, Language As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Strings = New Localization.LocalizedStrings("Architectural\frmManageEmbeddedFiles_" & Language)
        ' InitializeLayout reads _Strings for column captions, so the string table has to be
        ' loaded before this binding.
        GridEmbedded.DataSource = Building.EmbeddedFormFiles

        Me.Text = _Strings.LocalizedString("Title")
        ' Caption is the count plus a localized word, e.g. three files give "3 " followed by the
        ' "EmbeddedFiles" text.
        GridEmbedded.Text = Building.EmbeddedFormFiles.Count & " " & _Strings.LocalizedString("EmbeddedFiles")
        _Building = Building

        ' Activating the first row gives ActiveFile a target before any click; with no rows it
        ' stays Nothing and Remove starts disabled.
        If GridEmbedded.Rows.Count > 0 Then GridEmbedded.ActiveRow = GridEmbedded.Rows(0)
        ButtonRemove.Enabled = GridEmbedded.Rows.Count > 0

        cmnuAdd.Text = _Strings.LocalizedString("ButtonAdd")
        cmnuRemove.Text = _Strings.LocalizedString("ButtonRemove")

        Util.Localize(Me, _Strings, False)
    End Sub
#End Region

    ''' <summary>
    ''' Each chosen path becomes an EmbeddedFile stamped with the current time, user and machine. If
    ''' building or adding one file throws, the error is shown and that file is skipped, so the rest
    ''' are still added.
    ''' </summary>
    Private Sub Add()
        Dim OpenFileDialog1 As New OpenFileDialog With {
            .Filter = "DWG files|*.dwg",
            .Multiselect = True
        }
        Dim Answer As DialogResult = OpenFileDialog1.ShowDialog
        If Answer = Windows.Forms.DialogResult.OK Then
            For Each SelectedFile As String In OpenFileDialog1.FileNames
                Try
                    _Building.EmbeddedFormFiles.Add(New VelmeMex.Models.EmbeddedFile(SelectedFile, Now, Environment.UserName, Environment.MachineName))
                Catch ex As Exception
                    MsgBox(ex.Message, , ex.Source)
                    Continue For
                End Try
                GridEmbedded.Text = _Building.EmbeddedFormFiles.Count & " " & _Strings.LocalizedString("EmbeddedFiles")
                ' The last row is activated on the assumption that the new item was appended at
                ' the end, making it the target for Remove.
                GridEmbedded.ActiveRow = GridEmbedded.Rows(GridEmbedded.Rows.Count - 1)
                ButtonRemove.Enabled = GridEmbedded.Rows.Count > 0
            Next
        End If
    End Sub

    Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles ButtonAdd.Click
        Add()
    End Sub

    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonRemove.Click
        ' Exits quietly when no row is active or selected. Each "@" in the localized question is
        ' replaced by the file name.
        If ActiveFile Is Nothing Then Exit Sub
        Dim Question As String = Replace(_Strings.LocalizedString("QuestionRemoveEmbedded"), "@", ActiveFile.Name)
        Dim CommandResult As MsgBoxResult = MsgBox(Question, MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
        If CommandResult = MsgBoxResult.Yes Then
            _Building.EmbeddedFormFiles.Remove(ActiveFile)
            GridEmbedded.Text = _Building.EmbeddedFormFiles.Count & " " & _Strings.LocalizedString("EmbeddedFiles")
            ' Which row becomes active after removal is left to the grid.
            ButtonRemove.Enabled = GridEmbedded.Rows.Count > 0
        End If
    End Sub

    ''' <summary>
    ''' A selected row wins over the active row, because CellClickAction.RowSelect makes clicks
    ''' select rows. Returns Nothing on an empty grid.
    ''' </summary>
    Private ReadOnly Property ActiveFile As VelmeMex.Models.EmbeddedFile
        Get
            If GridEmbedded.Selected.Rows.Count > 0 Then
                Return CType(GridEmbedded.Selected.Rows(0).ListObject, VelmeMex.Models.EmbeddedFile)
            ElseIf GridEmbedded.ActiveRow IsNot Nothing Then
                Return CType(GridEmbedded.ActiveRow.ListObject, VelmeMex.Models.EmbeddedFile)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub GridEmbedded_DragDrop(sender As Object, e As DragEventArgs) Handles GridEmbedded.DragDrop
        ' FileDrop data is an array of paths. DragEnter offers Copy only when that format is
        ' present.
        Dim SelectedFiles As String() = e.Data.GetData(DataFormats.FileDrop)
        For Each SelectedFile As String In SelectedFiles
            ' The check ignores case, so "PLAN.DWG" passes. Other types are skipped without a
            ' message, unlike failures inside the Try.
            If Not SelectedFile.ToLowerInvariant.EndsWith(".dwg") Then Continue For
            Try
                _Building.EmbeddedFormFiles.Add(New VelmeMex.Models.EmbeddedFile(SelectedFile, Now, Environment.UserName, Environment.MachineName))
            Catch ex As Exception
                MsgBox(ex.Message, , ex.Source)
                Continue For
            End Try
            GridEmbedded.Text = _Building.EmbeddedFormFiles.Count & " " & _Strings.LocalizedString("EmbeddedFiles")
            GridEmbedded.ActiveRow = GridEmbedded.Rows(GridEmbedded.Rows.Count - 1)
            ButtonRemove.Enabled = GridEmbedded.Rows.Count > 0
        Next
    End Sub

    Private Sub GridEmbedded_DragEnter(sender As Object, e As DragEventArgs) Handles GridEmbedded.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Editing, adding and deleting through the grid are turned off, so changes happen only through
    ''' the collection. The column keys must match EmbeddedFile's property names, or the lookups
    ''' below fail.
    ''' </summary>
    Private Sub GridEmbedded_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles GridEmbedded.InitializeLayout
        e.Layout.Override.AllowAddNew = AllowAddNew.No
        e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        e.Layout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

        e.Layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        e.Layout.Bands(0).Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex

        ' Row selection.
        e.Layout.Override.CellClickAction = CellClickAction.RowSelect

        e.Layout.Bands(0).Columns("Name").Header.Caption = _Strings.LocalizedString("Name")
        e.Layout.Bands(0).Columns("Timestamp").Header.Caption = _Strings.LocalizedString("Timestamp")
        e.Layout.Bands(0).Columns("Timestamp").Format = "yyyy.MM.dd HH:mm:ss"
        e.Layout.Bands(0).Columns("User").Header.Caption = _Strings.LocalizedString("User")
        e.Layout.Bands(0).Columns("Machine").Header.Caption = _Strings.LocalizedString("Machine")
        e.Layout.Bands(0).Columns("Size").Header.Caption = _Strings.LocalizedString("Size")

        ' guid and Filename stay bound but hidden, so only the descriptive columns are shown.
        e.Layout.Bands(0).Columns("guid").Hidden = True
        e.Layout.Bands(0).Columns("Filename").Hidden = True
    End Sub

    Private Sub cmnuAdd_Click(sender As Object, e As EventArgs) Handles cmnuAdd.Click
        Add()
    End Sub

    Private Sub cmnuRemove_Click(sender As Object, e As EventArgs) Handles cmnuRemove.Click
        If ActiveFile Is Nothing Then Exit Sub
        Dim Question As String = Replace(_Strings.LocalizedString("QuestionRemoveEmbedded"), "@", ActiveFile.Name)
        Dim CommandResult As MsgBoxResult = MsgBox(Question, MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
        If CommandResult = MsgBoxResult.Yes Then
            _Building.EmbeddedFormFiles.Remove(ActiveFile)
            GridEmbedded.Text = _Building.EmbeddedFormFiles.Count & " " & _Strings.LocalizedString("EmbeddedFiles")
            ButtonRemove.Enabled = GridEmbedded.Rows.Count > 0
        End If
    End Sub

    Private Sub LinkHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        RaiseEvent ShowHelp("project/buildingmodel/printing/forms")
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        RaiseEvent ShowHelp("project/buildingmodel/printing/forms")
    End Sub
End Class
End Namespace
