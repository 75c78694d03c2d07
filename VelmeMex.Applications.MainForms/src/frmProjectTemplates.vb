' A dialog that lists project templates and either lets the user pick one to open or saves a given
' project as a user template. The parameterless constructor sets Open mode and the project
' constructor sets Save mode. Both then call InitializeControls, which localizes the form, loads
' built-in and user templates and fills the list view. Selecting an item copies its name,
' description and image into the detail controls. The OK button confirms a selection or calls
' SaveTemplate, and sets DialogResult to OK only when that succeeds.
Imports System.IO
Imports VelmeMex.ApplicationServices
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Imaging
Imports VelmeMex.Projects
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Fonts
Imports VelmeMex.FileSystem

Public Class frmProjectTemplates

    Public Enum Modes
        Open
        Save
    End Enum

    Private _mode As Modes = Modes.Open


    Public Sub New()
        InitializeComponent()

        _mode = Modes.Open
        ' In Open mode OK starts disabled. It becomes enabled when a selected template's name
        ' lands in txtName and TextChanged reevaluates SelectedName.
        btnOK.Enabled = False

        InitializeControls()
    End Sub

    Public Sub New(ByVal project As Project)
        InitializeComponent()

        _mode = Modes.Save
        _project = project
        ' Characters not allowed in file names are removed because this name later becomes the
        ' template's file name in SaveTemplate.
        txtName.Text = RemoveBadCharactersFromFileName(_project.Code)
        btnOK.Enabled = SelectedName <> ""
        txtDescription.Text = _project.Description

        InitializeControls()
    End Sub

    Private _xControls As XControlList
    Private _project As Project
    Private tiTemplates As List(Of ProjectTemplate)
    Private userTemplates As List(Of ProjectTemplate)

    ''' <summary>
    ''' Returns the localized string for key p1 merged with the parameters, or an empty string if
    ''' called before InitializeControls has created _xControls.
    ''' </summary>
    Private ReadOnly Property [_Strings](ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If _xControls IsNot Nothing Then
                Return _xControls.GetMergedString(p1, param)
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property SelectedTemplate As ProjectTemplate
        Get
            If lstTemplates.SelectedItems IsNot Nothing AndAlso lstTemplates.SelectedItems.Count > 0 Then
                ' Only the first selected item is read; the list has MultiSelect turned off, so
                ' there is at most one.
                Return DirectCast(lstTemplates.SelectedItems.Item(0).Tag, ProjectTemplate)
            End If
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property SelectedName As String
        Get
            ' The text is trimmed before invalid characters are removed, so a name made only of
            ' spaces or invalid characters yields "" and keeps OK disabled.
            Return RemoveBadCharactersFromFileName(txtName.Text.Trim())
        End Get
    End Property

    Private Sub SetIcons()
        Me.Icon = GetIcon("Common\template_16.png", -1)
        lblNoTemplatesFound.Image = GetImage("Common\information_32.png")
    End Sub

    Private Sub InitializeControls()
        Fonts.SetFont(Me, True)
        _xControls = New XControlList(Me, "Projects\" & Me.Name, False)
        _xControls.Localize(Application.Current.Language)

        tiTemplates = ProjectTemplate.GetTemplates(ProjectTemplate.Types.VelmeMex)
        userTemplates = ProjectTemplate.GetTemplates(ProjectTemplate.Types.User)

        Me.Text = _Strings("Title")

        SetIcons()

        ' The "no templates" notice is shown only in Open mode; in Save mode an empty list is
        ' acceptable because the user types a new name.
        If _mode = Modes.Open AndAlso tiTemplates.Count + userTemplates.Count = 0 Then
            lblNoTemplatesFound.Visible = True
            lblNoTemplatesFound.BringToFront()
        Else
            lblNoTemplatesFound.Visible = False
        End If

        ' Name and description can be edited only in Save mode; in Open mode they only mirror the
        ' selected template.
        txtName.ReadOnly = _mode = Modes.Open
        txtDescription.ReadOnly = _mode = Modes.Open

        FillTemplatesList()
    End Sub

    Private Sub FillTemplatesList()

        With lstTemplates
            .View = System.Windows.Forms.View.Tile
            .MultiSelect = False

            If .SmallImageList Is Nothing Then
                .SmallImageList = New ImageList
                .SmallImageList.Images.Add("AppIcon", GetImage(Application.Current.Icon))
            End If
            If .LargeImageList Is Nothing Then
                .LargeImageList = New ImageList
                .LargeImageList.ImageSize = New System.Drawing.Size(32, 32)
                .LargeImageList.Images.Add("AppIcon", GetImage(Application.Current.Icon))
            End If

            .Items.Clear()
            .Groups.Add("MadeByVelmeMex", _Strings("ListGroup_MadeByVelmeMex"))
            .Groups.Add("MadeByUser", _Strings("ListGroup_MadeByUser"))

            Dim itm As ListViewItem
            ' Built-in templates are listed only in Open mode, so in Save mode the user can pick
            ' only among their own templates.
            If _mode <> Modes.Save Then
                For Each t In tiTemplates
                    itm = .Items.Add(t.Name, "AppIcon")
                    With itm
                        .Tag = t
                        .Group = lstTemplates.Groups("MadeByVelmeMex")
                    End With
                Next
            End If

            For Each t In userTemplates
                itm = .Items.Add(t.Name, "AppIcon")
                With itm
                    .Tag = t
                    .Group = lstTemplates.Groups("MadeByUser")
                End With
            Next

            ' Selecting the first item raises ItemSelectionChanged, which fills the name box and
            ' so enables OK.
            If _mode = Modes.Open AndAlso lstTemplates.Items.Count > 0 Then
                lstTemplates.Items(0).Selected = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns False if the user declines to overwrite or if the project's SaveAsTemplate fails.
    ''' Otherwise the template is written to the app-data Templates folder as the name plus the
    ''' application's file extension.
    ''' </summary>
    Public Function SaveTemplate() As Boolean
        Dim result = True

        Dim templateName = SelectedName
        Dim description = txtDescription.Text

        For Each t In userTemplates
            ' The match ignores case and surrounding spaces on the stored name. For example, an
            ' existing " Report" matches a typed "report" and triggers the overwrite question.
            If t.Name.Trim().ToLowerInvariant() = templateName.ToLowerInvariant() Then
                If MsgBox(_Strings("Msg_NameAlreadyExists", t.Name), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    result = False
                End If
                ' Only the first matching template is asked about; answering Yes keeps result True
                ' and the file is overwritten.
                Exit For
            End If
        Next

        If result Then
            Dim appDataTemplatesFolder = Application.Current.Folders.GetAppDataFolder("Templates")
            If Not Directory.Exists(appDataTemplatesFolder) Then
                Directory.CreateDirectory(appDataTemplatesFolder)
            End If
            Dim templateFullFileName = Path.Combine(appDataTemplatesFolder, $"{templateName}{CType(Application.Current, FormsApplication).FileExtension}")
            result = _project.SaveAsTemplate(templateName, description, templateFullFileName)
        End If

        Return result
    End Function

    Private Sub lstTemplates_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lstTemplates.ItemSelectionChanged
        ' This event fires for deselection as well as selection. When no item remains selected,
        ' the fields are cleared, which also disables OK through TextChanged.
        If (e.Item.Tag IsNot Nothing) And lstTemplates.SelectedItems.Count > 0 Then
            Dim template = DirectCast(e.Item.Tag, ProjectTemplate)
            txtName.Text = template.Name
            txtDescription.Text = template.Description
            picImage.Image = template.Image
        Else
            txtName.Text = ""
            txtDescription.Text = ""
            picImage.Image = Nothing
        End If
    End Sub

    Private Sub lstTemplates_DoubleClick(sender As Object, e As EventArgs) Handles lstTemplates.DoubleClick
        If lstTemplates.SelectedItems IsNot Nothing AndAlso lstTemplates.SelectedItems.Count > 0 Then
            ' A double-click on a selected item behaves like pressing OK.
            btnOK.PerformClick
        End If
    End Sub

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        btnOK.Enabled = SelectedName <> ""
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' If DialogResult stays unset, the dialog remains open, for example after a refused
        ' overwrite or a failed save.
        Select Case _mode
            Case Modes.Open
                If SelectedTemplate IsNot Nothing Then
                    Me.DialogResult = DialogResult.OK
                End If

            Case Modes.Save
                If SaveTemplate() Then
                    Me.DialogResult = DialogResult.OK
                End If
        End Select
    End Sub
End Class
