''' <summary>
''' Shows help HTML in one shared, topmost browser form that is reused across calls. Each call
''' writes the help body to a new temp .html file after deleting the previous one, and closing the
''' form deletes the current file.
''' </summary>
Public Class frmHelp
    Private Shared instance As frmHelp
    Private Shared lastFile As String
    Private Sub New()
        InitializeComponent()
    End Sub
    Public Shared Function ShowHelp(ByVal help As velmemex.tsystem.ComponentModel.Attributes.Help) As frmHelp
        If instance Is Nothing Then instance = New frmHelp
        instance.Text = help.Title
        instance.TopMost = True

        Dim tempName As String = System.IO.Path.GetTempFileName
        Dim filename As String = tempName.Replace(".tmp", ".html")
        ' GetTempFileName creates an empty .tmp file, which is removed so that only the .html path
        ' is written.
        System.IO.File.Delete(tempName)
        DeleteLastFile()
        System.IO.File.WriteAllText(filename, help.HtmlBody)
        lastFile = filename
        Try
            instance.Text = help.Title
            instance.WebBrowser1.Navigate(New Uri(filename))
            instance.Show()
        Catch ex As Exception
            instance = New frmHelp
            instance.Text = help.Title
            instance.WebBrowser1.Navigate(New Uri(filename))
            instance.Show()
        End Try
        Return instance
    End Function

    Private Shared Sub DeleteLastFile()
        If lastFile IsNot Nothing AndAlso System.IO.File.Exists(lastFile) Then System.IO.File.Delete(lastFile)
        lastFile = Nothing
    End Sub

    Private Sub frmHelp_ClosedCleanup(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DeleteLastFile()
    End Sub

    ''' <summary>
    ''' Hides the Icon column, lets Text cells wrap onto several lines and stretches the last column
    ''' to fill the grid.
    ''' </summary>
    Private Sub gridHelp_InitializeLayout(ByVal sender As Object, ByVal e As Global.Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        e.Layout.Bands(0).Columns("Icon").Hidden = True
        e.Layout.Bands(0).Columns("Text").CellMultiLine = Global.Infragistics.Win.DefaultableBoolean.True
        e.Layout.AutoFitStyle = Global.Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
    End Sub
End Class
