' A dialog that shows a preview image with a block name and description the user can edit. The
' caller opens it, checks which button closed it, and then reads the edited text back through the
' two properties.
Namespace UI
Public Class frmMakeBlock

    '''<summary>
    ''' Purpose: Standard constructor
    '''</summary>
    Public Sub New(ByVal image As Image, ByVal blockName As String, ByVal blockDescription As String)

        InitializeComponent()

        PictureBox1.Image = image
        textBlockName.Text = blockName
        TextBlockDescription.Text = blockDescription

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The caller's ShowDialog returns this result, which is how it tells OK from Cancel.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Public ReadOnly Property BlockName As String
        Get
            ' Reads the text box each time, so it returns the user's edits whichever button was
            ' pressed.
            BlockName = textBlockName.Text
        End Get
    End Property

    Public ReadOnly Property BlockDescription As String
        Get
            BlockDescription = TextBlockDescription.Text
        End Get
    End Property

End Class
End Namespace
