Namespace Applications.WindowsForms

Partial Public Class ControlsSettings

    ''' <summary>
    ''' The reverse of LoadSettings: keeps the size and position of a form (when it is neither
    ''' minimized nor maximized) and the distance of every splitter inside the control tagged "savesize", under the
    ''' same keys LoadSettings reads, and writes the settings file. A file that cannot be written
    ''' is left as it was.
    ''' </summary>
    Public Shared Sub SaveSettings(f As Control)
        If f Is Nothing Then Return
        Dim settings = GetSettings()
        If TypeOf f Is Form Then
            Dim frm As Form = DirectCast(f, Form)
            If frm.WindowState = FormWindowState.Normal AndAlso frm.Name <> "" Then settings.FormSettings(frm.Name) = New FormSettings(frm)
        End If
        Dim l As New List(Of SplitContainer)
        Controls.GetSplitters(f, l)
        For Each s As SplitContainer In l
            settings(Controls.GetControlPathKey(s)) = s.SplitterDistance
        Next
        Try
            settings.Save()
        Catch ex As Exception
        End Try
    End Sub

End Class

End Namespace
