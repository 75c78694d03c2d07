''' <summary>
''' Single help window shared by all callers; each ShowHelp call reuses it and replaces its title
''' and page.
''' </summary>
Public Class frmHelp
    Private Shared instance As frmHelp
    Private Sub New()
        InitializeComponent()
    End Sub
    Public Shared Function ShowHelp(ByVal help As velmemex.tsystem.ComponentModel.Attributes.Help) As frmHelp
        If instance Is Nothing Then instance = New frmHelp
        instance.Text = help.Title
        instance.TopMost = True

        ' The .html extension lets the browser render the written body as HTML rather than plain
        ' text.
        Dim filename As String = System.IO.Path.GetTempFileName.Replace(".tmp", ".html")
        System.IO.File.WriteAllText(filename, help.HtmlBody)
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

    Private Sub gridHelp_InitializeLayout(ByVal sender As Object, ByVal e As Global.Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        e.Layout.Bands(0).Columns("Icon").Hidden = True
        e.Layout.Bands(0).Columns("Text").CellMultiLine = Global.Infragistics.Win.DefaultableBoolean.True
        e.Layout.AutoFitStyle = Global.Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
    End Sub
End Class
