' Shared Windows Forms helpers: two builders of borderless, centered wait forms that each show one
' filling label, a recursive collector of descendant controls, and a builder of a TableLayoutPanel
' with evenly split percent rows and columns. The wait-form builders only create and return the
' form, and callers show and close it. GetControls walks the control tree depth-first through
' GetControlsD, which fills a dictionary keyed by control name, and then copies its values into a
' list.
Imports VelmeMex.TSystem


Public Class General

#Region "Wait Form"
    Public Class SimpleWaitForm

        Inherits Form

        Public Overloads Sub Show()

            ' When UnitTestsUtil.InUnitTests is true the call returns without showing the form, so
            ' code that shows a wait form can still run under tests.
            If UnitTestsUtil.InUnitTests Then Return
            MyBase.Show()
        End Sub

    End Class

    Shared Function GetWaitForm(ByVal text As String) As SimpleWaitForm
        Dim f As New SimpleWaitForm
        ' A failure to create the font is swallowed, and the form keeps its default font.
        Try
            f.Font = New Font("Segoe UI", 8)
        Catch ex As Exception
        End Try
        f.ShowInTaskbar = False
        f.FormBorderStyle = FormBorderStyle.None
        f.Width = 400
        f.Height = 150
        f.StartPosition = FormStartPosition.CenterScreen

        Dim lbl As New Label
        lbl.Text = text
        lbl.Padding = New Padding(20)
        f.Controls.Add(lbl)

        f.BringToFront()

        lbl.Dock = DockStyle.Fill
        lbl.TextAlign = ContentAlignment.MiddleCenter

        Return f

    End Function


    Public Shared Function WaitForm(ByVal Message As String) As Form

        Dim newWaitForm As New Form

        newWaitForm.FormBorderStyle = FormBorderStyle.None
        ' Each side is a third of the primary screen's working area, and the Double result is
        ' rounded on assignment: for example, a width of 1366 gives 455.
        newWaitForm.Width = Screen.PrimaryScreen.WorkingArea.Width / 3
        newWaitForm.Height = Screen.PrimaryScreen.WorkingArea.Height / 3
        newWaitForm.StartPosition = FormStartPosition.CenterScreen
        Dim newLabel = New Label
        newLabel.Text = Message
        newWaitForm.Controls.Add(newLabel)
        newLabel.Dock = DockStyle.Fill
        newLabel.TextAlign = ContentAlignment.MiddleCenter
        newWaitForm.ShowInTaskbar = False
        Return newWaitForm

    End Function
#End Region


#Region "GetControls"
    Private Shared Sub GetControlsD(ByVal parent As Control, ByRef ret As Dictionary(Of String, Control))

        For Each child As Control In parent.Controls
            ' Only the first control met for a name is kept, and later controls with the same name
            ' are skipped, though the recursion below still visits their children.
            If Not ret.ContainsKey(child.Name) Then ret.Add(child.Name, child)
            GetControlsD(child, ret)
        Next

    End Sub
    Public Shared Function GetControls(ByVal parent As Control) As List(Of Control)

        Dim dictControls As New Dictionary(Of String, Control)
        GetControlsD(parent, dictControls)

        Dim ListControls As New List(Of Control)
        For Each kvp As KeyValuePair(Of String, Control) In dictControls
            ListControls.Add(kvp.Value)
        Next

        Return ListControls

    End Function
#End Region

#Region "TableLayoutPanel management"
    Public Shared Function GetTableLayoutPanel(ByVal RowsPerPage As Integer, ByVal ColumnsPerPage As Integer) As TableLayoutPanel
        Dim total As New TableLayoutPanel

        total.ColumnCount = ColumnsPerPage
        total.RowCount = RowsPerPage

        For i As Integer = 0 To total.RowCount - 1
            total.RowStyles.Add(New RowStyle())
        Next
        For i As Integer = 0 To total.ColumnCount - 1
            total.ColumnStyles.Add(New ColumnStyle())
        Next

        For Each rStyle As RowStyle In total.RowStyles
            rStyle.SizeType = System.Windows.Forms.SizeType.Percent
            ' Each row gets an equal percent share, so 4 rows get 25 each. With zero rows no
            ' styles were added, so this loop body never runs.
            rStyle.Height = 100 / RowsPerPage
        Next
        For Each cStyle As ColumnStyle In total.ColumnStyles
            cStyle.SizeType = System.Windows.Forms.SizeType.Percent
            cStyle.Width = 100 / ColumnsPerPage
        Next

        Return total
    End Function
#End Region

End Class
