' Shows a PDF file inside a WebBrowser control by navigating to a file URL, with Acrobat open
' parameters built from the public view properties appended to it. SetSource navigates to a new
' path. For a path it already holds, it reloads through a blank page: RefreshDocument hooks
' DocumentCompleted, ReleaseFile blanks the browser and clears the stored path, and the handler
' then calls SetSource again and unhooks itself. The stored path is shared by saving, reloading
' and the fallback link. If navigation throws, a localized message with the path replaces the
' browser.
Imports System.IO
Imports VelmeMex.WindowsForms

''' <summary>
''' Benötigt Acrobat Reader
''' </summary>
Public Class pnlViewPDF

    Public Sub New(Language As String)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Name is read after InitializeComponent, so the resource key combines the control's name
        ' with the language, prefixed with PDF\.
        _Strings = New Localization.LocalizedStrings("PDF\" + Name + "_" + Language)
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Fonts.SetFont(Me, True)
    End Sub

    Private _Strings As Localization.LocalizedStrings

    ''' <summary>
    ''' Seite des Dokuments
    ''' </summary>
    Private _Page As Integer

    Public ReadOnly Property ShowsDocument As Boolean
        Get
            Return _ShowsDocument
        End Get
    End Property

    ''' <summary>
    ''' Looks for an "Acrobat Reader" subkey, ignoring case, under HKLM\SOFTWARE\Adobe and then
    ''' under the WOW6432Node branch. A missing key makes OpenSubKey return Nothing, and the next
    ''' call throws. The Catch then moves on to the next check, and the method returns False if
    ''' neither check matches.
    ''' </summary>
    Private Function AcrobatIsInstalled() As Boolean
        Try
            Dim AllKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE")
            Dim HKLMProductsS = AllKey.OpenSubKey("Adobe").GetSubKeyNames.ToList
            If HKLMProductsS.Any(Function(c) c.ToLowerInvariant = "Acrobat Reader".ToLowerInvariant) Then Return True
        Catch ex As Exception

        End Try
        Try
            Dim AllKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE")
            Dim HKLMProductsS = AllKey.OpenSubKey("WOW6432Node").OpenSubKey("Adobe").GetSubKeyNames.ToList
            If HKLMProductsS.Any(Function(c) c.ToLowerInvariant = "Acrobat Reader".ToLowerInvariant) Then Return True
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Sub SetSource(Filepath As String, Optional PageNumber As Integer = -1, Optional PageOffset As Integer = -1)
        ' Page numbers below 1 and negative offsets leave the current property values unchanged.
        ' This includes the -1 defaults.
        If PageNumber > 0 Then Me.PageNumber = PageNumber
        If PageOffset > -1 Then Me.PageOffset = PageOffset
        Try
            ' A repeated path goes through RefreshDocument, which blanks the browser first and
            ' navigates again once that completes.
            If _Filepath = Filepath Then
                RefreshDocument()
            Else
                ' The path is stored before navigating, so if Navigate throws, the message link
                ' still opens this file.
                _Filepath = Filepath
                WebBrowser1.Navigate("file:///" & Filepath & DisplayOptions)
                WebBrowser1.Visible = True
                WebBrowser1.BringToFront()
                _ShowsDocument = True
            End If
        Catch ex As Exception
            LinkLabelMessage.Text = _Strings.LocalizedString("AcrobatNotInstalledDownload") & vbNewLine & vbNewLine & Filepath
            LinkLabelMessage.Visible = True
            LinkLabelMessage.BringToFront()

            _ShowsDocument = False
        End Try
    End Sub

    Public Function SaveDocumentAs(filename As String) As Boolean
        Try
            ' File.Copy does not overwrite, so an existing target makes it throw and the method
            ' return False.
            File.Copy(_Filepath, filename)
            If File.Exists(filename) Then Return True
        Catch ex As Exception

        End Try

        Return False
    End Function

    Private _Filepath As String = ""

    Public ReadOnly Property CurrentFilepath As String
        Get
            Return _Filepath
        End Get

    End Property

    Public Sub ReleaseFile()
        ' Clearing _Filepath makes the next SetSource take the navigation branch, even for the
        ' same path.
        WebBrowser1.Navigate("about:blank")
        WebBrowser1.Visible = True
        WebBrowser1.BringToFront()
        _Filepath = ""
    End Sub

    Private _FileToReload As String = ""
    Private _ShowsDocument As Boolean = False

    Public Sub RefreshDocument() ' Works only if file has been changed
        _FileToReload = _Filepath
        ' The handler is attached before blanking, so the completion of about:blank triggers the
        ' reload of the saved path.
        AddHandler WebBrowser1.DocumentCompleted, AddressOf WebBrowser1_DocumentComplete_LoadSavedPath
        ReleaseFile()
    End Sub

    Public Sub PrintDocument()
        WebBrowser1.Print()
    End Sub

    ''' <summary>
    ''' DisplayOptions reads these settings only when navigating, so changes take effect at the next
    ''' SetSource or RefreshDocument.
    ''' </summary>
    Public Property PageNumber As Integer = 1
    Public Property PageOffset As Integer = 0
    Public Property ZoomMode As ZoomTo = ZoomTo.Fit
    Public Property ZoomFactor As Single = 75
    Public Property PageMode As DocumentOutline = DocumentOutline.None
    Public Property TopToolbar As Boolean = False
    Public Property NavigationsPanes As Boolean = False
    Public Property StatusBar As Boolean = False

    Private ReadOnly Property DisplayOptions As String
        Get
            Dim lst As New List(Of String)
            Select Case ZoomMode
                Case ZoomTo.Number
                    lst.Add("zoom=" & ZoomFactor)
                Case ZoomTo.Fit
                    lst.Add("view=Fit")
                Case ZoomTo.Height
                    lst.Add("view=FitV")
                Case ZoomTo.Width
                    lst.Add("view=FitH")
            End Select
            ' The page is the sum of both values. For example, PageNumber 3 with PageOffset 2
            ' gives page=5, while a sum of exactly 1 adds no page entry.
            If PageNumber + PageOffset <> 1 Then lst.Add("page=" & PageNumber + PageOffset)
            Select Case PageMode
                Case DocumentOutline.None
                    lst.Add("pagemode=none")
                Case DocumentOutline.Bookmarks
                    lst.Add("pagemode=bookmarks")
                Case DocumentOutline.Thumbs
                    lst.Add("pagemode=thumbs")
            End Select
            If TopToolbar = True Then
                lst.Add("toolbar=1")
            Else
                lst.Add("toolbar=0")
            End If
            If NavigationsPanes = True Then
                lst.Add("navpanes=1")
            Else
                lst.Add("navpanes=0")
            End If
            If StatusBar = True Then
                lst.Add("statusbar=1")
            Else
                lst.Add("statusbar=0")
            End If

            ' The first entry is prefixed with "#" and later ones with "&". With the defaults the
            ' result is "#view=Fit&pagemode=none&toolbar=0&navpanes=0&statusbar=0".
            Dim complete As String = ""
            For Each a In lst
                If complete <> "" Then complete &= "&"
                If complete = "" Then complete = "#"
                complete &= a
            Next
            Return complete
        End Get

    End Property

    Private Sub WebBrowser1_DocumentComplete_LoadSavedPath(ByVal sender As Object, _
     ByVal e As WebBrowserDocumentCompletedEventArgs)
        ' This runs after the blank page finishes loading. Because _Filepath is empty at this
        ' point, SetSource navigates to the saved path with the current page settings. The handler
        ' then unhooks, so later loads do not trigger another reload.
        SetSource(_FileToReload, PageNumber, PageOffset)
        RemoveHandler WebBrowser1.DocumentCompleted, AddressOf WebBrowser1_DocumentComplete_LoadSavedPath
    End Sub

    Private Sub LinkLabelMessage_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabelMessage.LinkClicked
        ' Opens the stored path with the application Windows associates with it, from the message
        ' shown when the browser could not display the file.
        Process.Start(_Filepath)
    End Sub
End Class
