' Shows the error reports stored on disk in a grid and lets the user view one, send the unreported
' ones, clear them all, or open a folder in Explorer. The constructor only localizes the controls
' and puts a loading overlay in front. Reports are read when the load button is pressed, which
' binds them to the grid and hides the overlay. The _Errors binding list is the state everything
' shares: button enablement, the unreported subset and clearing all work from it. The grid's
' layout and row events add and fill the DateTime and View columns after binding.
Imports System.Security.Cryptography
Imports Infragistics.Win.Misc
Imports VelmeMex.TSystem.Net
Imports VelmeMex.Localization
Imports Newtonsoft.Json

Namespace ErrorReporting
Public Class pnlErrorLog

    Private _Strings As LocalizedStrings
    ''' <summary>
    ''' Stays Nothing until LoadErrorReports runs, so the members that read it rely on the load
    ''' button having been used first.
    ''' </summary>
    Private _Errors As System.ComponentModel.BindingList(Of ErrorReport)
    Private _language, _applicationName As String
    Sub New(ByVal Language As String, applicationName As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _language = Language
        _applicationName = applicationName
        ' The resource name is built from the language code, so "de" gives
        ' "ErrorReporting\ErrorReporting_de".
        _Strings = New Localization.LocalizedStrings("ErrorReporting\ErrorReporting_" & Language)
        VelmeMex.Localization.WindowsForms.Util.Localize(Me, _Strings, False)
        ' The overlay stays in front of the grid until LoadErrorReports hides it.
        pnlLoadErrorReports.Visible = True
        pnlLoadErrorReports.BringToFront()

    End Sub
    Private Sub LoadErrorReports()

        _Errors = ErrorReport.LoadErrorReports(False)
        GridErrors.DataSource = _Errors
        ' The caption is the count followed by the localized text, so three reports give "3 " plus
        ' the LoggedErrors string.
        GridErrors.Text = _Errors.Count & " " & _Strings.LocalizedString("LoggedErrors")
        ' This runs after binding so the buttons reflect the freshly loaded list.
        EnableDisableErrorButtons()
        pnlLoadErrorReports.Visible = False

    End Sub
    Private Sub LinkPrivacy_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ' The privacy path is appended to BaseUrlEl and opened with the shell's default handler.
        System.Diagnostics.Process.Start(VelmeMex.TSystem.Net.WebClient.BaseUrlEl & "/company/contact/privacy")
    End Sub
    Private Sub GridErrors_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridErrors.InitializeLayout

        With e.Layout
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            .Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
            .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
            ' The True argument sorts descending, so the newest Timestamp comes first.
            .Bands(0).SortedColumns.Add("Timestamp", True)
            .Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.VisibleIndex
        End With

        With e.Layout.Bands(0)
            ' Every bound column is hidden first, then only Message and Reported are shown again
            ' below.
            For Each Col As Infragistics.Win.UltraWinGrid.UltraGridColumn In .Columns
                Col.Hidden = True
            Next
            ' The Exists guards skip re-adding unbound columns when the layout event fires again
            ' after a rebind, because adding a key that already exists would fail.
            If Not .Columns.Exists("DateTime") Then
                .Columns.Add("DateTime", _Strings.LocalizedString("Datetime"))
                .Columns("DateTime").DataType = GetType(Date)
                .Columns("DateTime").Header.VisiblePosition = 0
                .Columns("DateTime").Width = 200
                .Columns("DateTime").Format = "yyyy.MM.dd HH:mm:ss"
            End If
            .Columns("Message").Header.VisiblePosition = 1
            .Columns("Message").Hidden = False
            .Columns("Message").Header.Caption = _Strings.LocalizedString("Message")
            .Columns("Reported").Header.VisiblePosition = 2
            .Columns("Reported").Hidden = False
            .Columns("Reported").Header.Caption = _Strings.LocalizedString("Reported")
            If Not .Columns.Exists("View") Then
                .Columns.Add("View", _Strings.LocalizedString("View"))
                .Columns("View").Header.VisiblePosition = 3
                .Columns("View").Width = 150
                .Columns("View").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
                .Columns("View").CellAppearance.ForeColor = System.Drawing.Color.Blue
                .Columns("View").CellAppearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.True
                .Columns("View").CellAppearance.Cursor = System.Windows.Forms.Cursors.Hand
            End If
            ' Message takes the width left over; a grid 800 wide gives 800 - 200 - 150 = 450.
            .Columns("Message").Width = GridErrors.Width - .Columns("DateTime").Width - .Columns("View").Width
        End With
    End Sub

    Private Sub GridErrors_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridErrors.InitializeRow
        ' Each row copies its bound Timestamp into the unbound DateTime column so the column's
        ' date format applies.
        e.Row.Cells("DateTime").Value = e.Row.Cells("Timestamp").Value
        ' The View cell shows the localized link text, and ClickCell matches clicks on it by
        ' column key.
        e.Row.Cells("View").Value = _Strings.LocalizedString("View")
    End Sub

    Private Sub ButtonClear_Click(sender As Object, e As EventArgs) Handles ButtonClear.Click

        Dim Result As MsgBoxResult
        Dim Unreported As List(Of ErrorReport)
        Dim Message As String
        ' Clearing first asks for confirmation, then offers to report unreported errors before
        ' their files are deleted.
        If _Errors.Count = 0 Then Exit Sub
        Result = MsgBox(_Strings.LocalizedString("ClearErrors"), MsgBoxStyle.YesNo + MsgBoxStyle.Question)
        If Result = MsgBoxResult.No Then Exit Sub
        Unreported = UnreportedErrors()
        If Unreported.Count > 0 Then
            ' The "@" in the localized text is replaced by the count, so 2 unreported errors put
            ' "2" in its place.
            Message = _Strings.LocalizedString("UnreportedErrorsExist").Replace("@", Unreported.Count.ToString)
            Result = MsgBox(Message, MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If Result = MsgBoxResult.Yes Then ReportErrors(_language, Unreported)
        End If
        ' A failed delete skips only that file, which stays in the list.
        Dim Failed As New List(Of ErrorReport)
        For Each Report As ErrorReport In _Errors
            Try
                System.IO.File.Delete(Report.File)
            Catch ex As Exception
                Failed.Add(Report)
            End Try
        Next
        ' The bound list is rebuilt from the failures, so the grid keeps only reports whose files
        ' could not be deleted.
        _Errors.Clear()
        For Each Report As ErrorReport In Failed
            _Errors.Add(Report)
        Next

    End Sub

    ''' <summary>
    ''' Any exception from the request counts as no connection, including the WebException that
    ''' GetResponse throws for an error status.
    ''' </summary>
    Private Shared Function ConnectionToInternetAvailable() As Boolean
        Dim Res As System.Net.WebResponse
        Dim reqFP As System.Net.WebRequest = System.Net.WebRequest.Create(New Uri(WebClient.BaseUrl))
        Res = Nothing
        Try
            Res = reqFP.GetResponse()
            Res.Close()
            reqFP = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function ReportErrors(language As String,
                                   errors As List(Of ErrorReport)) As Boolean

        ' Returns False without opening the dialog when the list is empty.
        If errors.Count = 0 Then Return False

        Dim pnlSendErrors As frmSendErrorReports

        ' The dialog gets a freshly computed unreported list rather than the errors argument,
        ' which is used only for the empty check.
        pnlSendErrors = New frmSendErrorReports(UnreportedErrors())
        pnlSendErrors.ShowDialog()
        pnlSendErrors.Dispose()
        Return True

    End Function

    ''' <summary>
    ''' The function name serves as the result variable, so the filled list is returned when the
    ''' loop ends.
    ''' </summary>
    Private Function UnreportedErrors() As List(Of ErrorReport)
        UnreportedErrors = New List(Of ErrorReport)
        For Each Error1 In _Errors
            If Not Error1.Reported Then UnreportedErrors.Add(Error1)
        Next
    End Function

    Private Sub EnableDisableErrorButtons()

        Dim Unreported As List(Of ErrorReport)

        Unreported = UnreportedErrors()
        ' Report needs at least one unreported error, and Clear needs any error at all.
        ButtonReport.Enabled = Unreported.Count > 0
        ButtonClear.Enabled = _Errors.Count > 0

    End Sub

    Private Sub GridErrors_ClickCell(sender As Object, e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles GridErrors.ClickCell
        If e.Cell.Column.Key = "View" Then
            ' cast the ListObject to the type of object that is bound in the current Band
            Dim selectedError As ErrorReport = CType(e.Cell.Row.ListObject,
                ErrorReport)
            Dim pnlError As New frmErrorInfo(selectedError, _language)
            pnlError.ShowDialog()
            pnlError.Dispose()
        End If
    End Sub


    Private Sub ButtonOpenFolder_Click(sender As Object, e As EventArgs) Handles ButtonOpenFolder.Click
        ' _applicationName is passed to Explorer as its command-line argument.
        Process.Start("explorer.exe", _applicationName)
    End Sub

    Private Sub ButtonReport_Click(sender As Object, e As EventArgs) Handles ButtonReport.Click
        ReportErrors(_language, UnreportedErrors())
        ' After the dialog closes, the buttons are checked again against the current Reported
        ' flags.
        EnableDisableErrorButtons()
    End Sub

    Private Sub btnLoadErrorReports_Click(sender As Object, e As EventArgs) Handles btnLoadErrorReports.Click
        LoadErrorReports()
    End Sub
End Class
End Namespace
