Imports VelmeMex.Applications
Imports VelmeMex.Licensing
Imports VelmeMex.WindowsForms.Toolsets

Partial Class pnlStartPage

    ''' <summary>
    ''' The start page's own tools on the start tab, built on first use: the views of the page as
    ''' one option group (recent projects, samples, videos, release history, help, licence,
    ''' settings, language, EULA, about), and the groups of buttons each view shows (help links,
    ''' licence commands, EULA print), hidden until their view is chosen.
    ''' </summary>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then _Toolset = GetToolset()
            Return _Toolset
        End Get
    End Property

    Private Const ViewsOptionGroup As String = "StartPageView"

    Private Function GetToolset() As Toolset
        Dim views As New RibbonGroup("GroupStartPage", ToolCaption("GroupStartPage", "Start page", "Αρχική σελίδα"))
        views.Tools.Add(ViewOption("ORecentProjects", "Recent projects", "Πρόσφατα έργα", "Common\open_file_32.png", True))
        views.Tools.Add(ViewOption("SampleProjects", "Sample projects", "Δειγματικά έργα", "Common\page_32.png"))
        If Application.HasVideoTutorials Then views.Tools.Add(ViewOption("Videos", "Videos", "Βίντεο", "Common\video_32.png"))
        views.Tools.Add(ViewOption("ReleaseHistory", "Release history", "Ιστορικό εκδόσεων", "Common\update_50x50.png"))
        views.Tools.Add(ViewOption("Help", "Help", "Βοήθεια", "Common\Help_Circle_Blue_32x32.png"))
        views.Tools.Add(ViewOption("License", "License", "Άδεια χρήσης", "Common\key_32.png"))
        views.Tools.Add(ViewOption("LSettings", "Settings", "Ρυθμίσεις", "Common\Tools_32x32.png"))
        views.Tools.Add(ViewOption("Language", "Language", "Γλώσσα", "Common\language_32.png"))
        views.Tools.Add(ViewOption("EULA", "License agreement", "Σύμβαση άδειας χρήσης", "Common\technical_document_32x32.png"))
        views.Tools.Add(ViewOption("AboutTool", "About", "Πληροφορίες", "Common\info_32.png"))

        Dim help As New RibbonGroup("GroupHelp", ToolCaption("GroupHelp", "Help", "Βοήθεια"))
        help.Tools.Add(LinkButton("HelpContents", "Help contents", "Περιεχόμενα βοήθειας", "Common\Help_Circle_Blue_32x32.png"))
        help.Tools.Add(LinkButton("KnowledgeBase", "Knowledge base", "Γνωσιακή βάση", "Common\Help_Circle_Blue_32x32.png"))
        help.Tools.Add(LinkButton("FAQ", "FAQ", "Συχνές ερωτήσεις", "Common\Help_Circle_Blue_32x32.png"))
        help.Tools.Add(LinkButton("SupportCenter", "Support center", "Κέντρο υποστήριξης", "Common\support_16.png"))
        help.Tools.Add(LinkButton("RemoteSupport", "Remote support", "Απομακρυσμένη υποστήριξη", "Common\support_16.png"))
        help.Tools.Add(LinkButton("Seminars", "Seminars", "Σεμινάρια", "Common\video_32.png"))
        help.Tools.Add(LinkButton("CheckForUpdatesTool", "Check for updates", "Έλεγχος για νεότερη έκδοση", "Common\update_50x50.png"))
        help.Tools.Add(LinkButton("HomePage", "Home page", "Αρχική σελίδα προϊόντος", "Common\info_32.png"))
        help.Visible = False

        ' The licence commands carry an "L" in front, so that they stay apart from the same commands
        ' of the main menu; the main form takes it off again.
        Dim lic As New RibbonGroup("GroupLicense", ToolCaption("GroupLicense", "License", "Άδεια χρήσης"))
        For Each cmd In License.CommandSet
            ' Which of them show is set by RefreshLicenseButtons once the licence is read.
            lic.Tools.Add(LinkButton("L" & cmd, SplitWords(cmd), SplitWords(cmd), "Common\key_page_32.png"))
        Next
        lic.Tools.Add(LinkButton("Purchase", "Purchase", "Αγορά", "Common\key_32.png"))
        lic.Visible = False

        Dim eula As New RibbonGroup("GroupEULA", ToolCaption("GroupEULA", "License agreement", "Σύμβαση άδειας χρήσης"))
        eula.Tools.Add(LinkButton("PrintEULA", "Print", "Εκτύπωση", "Common\print_32.png"))
        eula.Visible = False

        Dim tab As New RibbonTab("TabStart", "", "", True)
        tab.Groups.Add(views)
        tab.Groups.Add(help)
        tab.Groups.Add(lic)
        tab.Groups.Add(eula)

        Dim t As New Toolset(Me.Name)
        t.Ribbon.Tabs.Add(tab)
        Return t
    End Function

    Private Function ViewOption(key As String, english As String, greek As String, icon As String, Optional checked As Boolean = False) As OptionButton
        Dim caption = ToolCaption(key, english, greek)
        Return New OptionButton(key, caption, caption, icon, icon, ViewsOptionGroup, Tool.ToolSize.Large, "", Nothing, checked)
    End Function

    Private Function LinkButton(key As String, english As String, greek As String, icon As String) As Button
        Dim caption = ToolCaption(key, english, greek)
        Return New Button(key, caption, caption, icon, icon, Tool.ToolSize.Large, "", True, True)
    End Function

    ''' <summary>
    ''' The caption from the start page's strings ("Tool_" + key) where they hold one, otherwise the
    ''' English or Greek text given.
    ''' </summary>
    Private Function ToolCaption(key As String, english As String, greek As String) As String
        Dim s As String = ""
        If _Controls IsNot Nothing Then s = _Controls.GetString("Tool_" & key)
        If String.IsNullOrEmpty(s) OrElse s.Contains("not found") Then s = SimpleLocalization.L(english, greek, Application.Language)
        Return s
    End Function

    ''' <summary>
    ''' "ActivateLicense" gives "Activate License".
    ''' </summary>
    Private Shared Function SplitWords(s As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(s, "(?<=[a-z])(?=[A-Z])", " ")
    End Function

End Class
