' Edits a project's general data in a panel whose controls are bound to the project through an
' XControlList, which also localizes captions, supplies strings and reports edits. Each edit the
' list reports is raised again as DataChanged, carrying its Undo command with the panel as the
' instance. The image buttons change the project's image from a file, from the clipboard or by
' clearing it, then refresh the bound controls; export writes the current image as JPEG. The
' control list must exist before any string lookup, so the constructor creates it first.
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.WindowsForms
Imports VelmeMex.Undo
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization.Culture
Imports VelmeMex.Imaging
Imports VelmeMex.Applications.WindowsForms.Controls
Imports System.Collections.Generic

Namespace Applications.WindowsForms.Projects
Public Class pnlProjectData
    Implements IDataChanger, ILocalizable, IHasHelp

    Public Event DataChanged(ByVal change As Command, ByVal instance As Object) Implements IDataChanger.DataChanged

    ''' <summary>
    ''' Created in the constructor and used for localization, binding, string lookup and change
    ''' notification; WithEvents lets ControlChangedData be handled below.
    ''' </summary>
    Private WithEvents _xControls As XControlList
    Private _project As VelmeMex.Projects.Project

    Public Sub New(project As VelmeMex.Projects.Project)
        Me.InitializeComponent()
        Fonts.SetFont(Me, True)
        ' The resource key is "Common\" plus the panel's Name, the same path ResxFiles returns, so
        ' strings and resource files come from one set.
        _xControls = New XControlList(Me, String.Format("Common\{0}", Name), Application.Current.Language, False)
        _xControls.Localize()
        SetIcons()
        _project = project
        _xControls.SetDatasource(_project, "Project")
        ' Tooltip texts come from _strings, so they can only be added after _xControls is created
        ' and localized.
        AddToolTip(btnRemoveImage, _strings("RemoveImageTooltip"), 5000, 1000, 500, True, True)
        AddToolTip(btnPasteImage, _strings("PasteImageTooltip"), 5000, 1000, 500, True, True)
        AddToolTip(ButtonExportImage, _strings("ExportImageTooltip"), 5000, 1000, 500, True, True)
        _xControls.SetDatasource(_project, "Project")
    End Sub

    ''' <summary>
    ''' Merges the localized string for key p1 with param; returns an empty string when _xControls
    ''' is Nothing.
    ''' </summary>
    Private ReadOnly Property _strings(ByVal p1 As String, ByVal ParamArray param As String()) As String
        Get
            If _xControls IsNot Nothing Then
                Return _xControls.GetMergedString(p1, param)
            Else
                Return ""
            End If
        End Get
    End Property

    Public Sub UpdateControls()
        ' Re-reads the project's values into the bound controls, as the image handlers also do
        ' after a change.
        _xControls.Update("")
    End Sub


    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
        _xControls.Localize(Language)
        ' Rebuilt on each language change, giving text like "Created: <date>,  Revised: <date>"
        ' with the localized labels.
        LabelDates.Text = String.Format("{0}: {1},  {2}: {3}", _strings("Created"), _project.CreationDate, _strings("Revised"), _project.RevisionDate)
    End Sub

    Private Sub SetIcons()
        PictureBox1.Image = Utils.GetImage("Common\note_write.png")
        btnRemoveImage.Image = Utils.GetImage("Common\black_x_16.png")
        btnPasteImage.Image = Utils.GetImage("Common\paste.png")
        ButtonExportImage.Image = Utils.GetImage("Common\export_16.png")
    End Sub

    Private Sub _xControls_ControlChangedData(ByVal sender As VelmeMex.WindowsForms.XControl, ByVal cmd As Undo.Command) Handles _xControls.ControlChangedData
        ' Raised first so listeners receive every change the control list reports.
        RaiseEvent DataChanged(cmd, Me)
        If cmd.Changes.Any(Function(c) c.PropertyName.ToLowerInvariant.Contains("latitude") OrElse c.PropertyName.ToLowerInvariant.Contains("longitude")) Then
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Starts in My Documents and shows only bmp, png, gif, jpg and jpeg files.
        Dim file As String = Dialogs.SelectFile(_strings("Message_Photo"), Application.Current.Folders.MyDocumentsFolder, "Images|*.bmp;*.png;*.gif;*.jpg;*.jpeg", "")
        Try
            ' File.Exists is False for an empty or Nothing path, so a cancelled dialog changes
            ' nothing.
            If System.IO.File.Exists(file) Then
                _project.SetImage(file)
                _xControls.Update("")
            End If
        Catch ex As Exception
            MsgBox(_strings("File_In_Use"), MsgBoxStyle.OkOnly, "Error")
        End Try
    End Sub

    Private Sub btnRemoveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveImage.Click
        ' Passes an empty path to SetImage, then refreshes so the bound controls show the
        ' project's current image.
        _project.SetImage("")
        _xControls.Update("")
    End Sub

    Private Sub btnPasteImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPasteImage.Click
        Dim clipboardImage As Image = VelmeMex.WindowsForms.Util.ClipboardGetImage()
        ' Nothing means the clipboard held no image, so the user is told instead and the project
        ' is untouched.
        If clipboardImage IsNot Nothing Then
            _project.SetImage(clipboardImage)
            _xControls.Update("")
        Else
            MessageBox.Show(_xControls.GetString("EmptyClipboardMsg"), _xControls.GetString("EmptyClipboardTitle"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub ButtonExportImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExportImage.Click
        Using dialog As SaveFileDialog = New SaveFileDialog
        dialog.FileName = "ProjectImage"
        dialog.Filter = "JPEG Files|*.jpg"
        ' Saves only on OK, always in JPEG format whatever the image's source format, with
        ' "ProjectImage" as the suggested name.
        If dialog.ShowDialog = DialogResult.OK Then
            _project.Image.Save(dialog.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
        End If
        End Using
    End Sub

    Public ReadOnly Property ResxFiles() As System.Collections.Generic.List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(String.Format("Common\{0}", Name))
        End Get
    End Property

    Public ReadOnly Property HelpTopic As String = "project\parameters\general" Implements IHasHelp.HelpTopic

End Class
End Namespace
