' A modal dialog for picking a symbol, built around a pnlBrowseSymbols panel in select-file mode
' that starts at the optional last selected symbol file. OK is enabled when the panel raises
' SymbolSelected, and the choice is read back through SelectedSymbol. The folder button loads
' another folder into the same panel, and OK and Cancel set the dialog result before closing.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Public Class frmSelectSymbol

    Private innerPanel As pnlBrowseSymbols
    Private strings As LocalizedStringsGrEn = New LocalizedStringsGrEn(Global.VelmeMex.Applications.Application.Current.Language)

    Sub New(Optional lastSelectedSymbolFile As String = "")
        MyBase.New
        Me.InitializeComponent()
        ' The Greek texts are registered here, before Get reads them for the title and button text
        ' at the end of the constructor.
        Me.strings.Add("Select symbol", "Επιλογή συμβόλου")
        Me.strings.Add("Select folder", "Επιλογή φακέλου")
        Me.innerPanel = New pnlBrowseSymbols(pnlBrowseSymbols.ViewType.SelectFile, lastSelectedSymbolFile)
        ' Once the panel has reported a selection, nothing in this form disables OK again.
        AddHandler Me.innerPanel.SymbolSelected, New System.EventHandler(Of SymbolInfo)(Sub(a, b)
                                                                                             Me.ButtonOK.Enabled = True
                                                                                         End Sub)
        Me.pnlContainer.Controls.Add(Me.innerPanel)
        Me.innerPanel.Dock = DockStyle.Fill
        Me.Icon = Utils.GetIcon("Architectural\symbol_16.png", -1)
        Me.Text = Me.strings.Get("Select symbol")
        Me.ButtonSelectFolder.Text = Me.strings.Get("Select folder")
    End Sub

    Public ReadOnly Property SelectedSymbol() As SymbolInfo
        Get
            ' This comes straight from the panel and is not cleared on Cancel, so callers should
            ' check the dialog result first.
            Return Me.innerPanel.SelectedSymbol
        End Get
    End Property

    Private Sub ButtonSelectFolder_Click(sender As Object, e As EventArgs) Handles ButtonSelectFolder.Click
        Using dlog = New FolderBrowserDialog
            ' Cancelling the folder browser leaves the panel on its current folder.
            If dlog.ShowDialog <> DialogResult.OK Then Return
            Me.innerPanel.LoadFolder(New System.IO.DirectoryInfo(dlog.SelectedPath), "")
        End Using
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' Setting DialogResult before Close makes ShowDialog return OK to the caller.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
