' A panel that edits the project's YDKE object through an XControlList, which binds the panel's
' controls to that object under the name "YDKE". The constructor keeps a fixed order: fonts and
' icons, then the list, then localization, then the data source, then the first refresh. Each edit
' the list reports is passed on as DataChanged with its undo command, and the panel refreshes
' after each edit and whenever its visibility changes. A browse button writes a chosen image
' file's path into a text box.
Imports VelmeMex.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Imaging

Namespace Installations.UI
Public Class pnlInstallationsYDKE_Old
    Implements Undo.IDataChanger
    Implements ILocalizable
    Implements WindowsForms.IHasHelp
    Implements WindowsForms.IRaisesGenericEvent

    Public Event GenericEvent As WindowsForms.IRaisesGenericEvent.GenericEventEventHandler Implements WindowsForms.IRaisesGenericEvent.GenericEvent
    Public Event DataChanged(cmd As Undo.Command, sender As Object) Implements Undo.IDataChanger.DataChanged
    Public ReadOnly Property HelpTopic As String = "project/parameters/inst/ydke" Implements IHasHelp.HelpTopic


    Private WithEvents _Controls As XControlList
    Private ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            ' Before the list exists this returns a marker built from the key, e.g.
            ' "Message_Photo" gives "Message_Photo not found!!".
            Return If(_Controls Is Nothing, String.Format("{0} not found!!", p1), _Controls.GetMergedString(p1, param))
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(String.Format("ElectricalInstallations\{0}", Name))
        End Get
    End Property

    Private _Project As ElectricalProject


    Public Sub New(ByVal Project As ElectricalProject)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _Project = Project

        Fonts.SetFont(Me, True)
        SetIcons()
        ' Uses the same resource folder path as ResxFiles, built from the panel's Name.
        _Controls = New XControlList(Me, String.Format("ElectricalInstallations\{0}", Name), False)
        Localize(VelmeMex.Applications.Application.Current.Language)
        ' Set before UpdateControls so the first refresh has project data to show.
        _Controls.SetDatasource(_Project.YDKE, "YDKE")
        UpdateControls()
    End Sub

    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Private Sub SetIcons()
        Button1.Image = Utils.GetImage("Common\black_x_16.png")
        ' The text is cleared so the button shows only its icon.
        Button1.Text = ""
    End Sub

    Private Sub UpdateUnboundControls()
    End Sub

    Public Sub UpdateControls()
        _Controls.Update("")
        UpdateUnboundControls()
    End Sub

    Private Sub _xControls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData
        ' The list's undo command is passed on unchanged, with this panel as sender.
        RaiseEvent DataChanged(cmd, Me)
        UpdateControls()
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim file As String
        file = Dialogs.SelectFile(_Strings("Message_Photo"), VelmeMex.Applications.Application.Current.Folders.MyDocumentsFolder, "Images|*.bmp;*.png;*.gif;*.jpg;*.jpeg", "")
        ' A path that does not exist leaves the text box and bindings untouched.
        If IO.File.Exists(file) Then
            If True = (sender Is Button2) Then
                TextBox49.Text = file
                ' Refreshes the controls bound under "YDKE" after the new path is written into the
                ' text box.
                _Controls.Update("YDKE")
            End If
        End If
    End Sub

    Private Sub me_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Refreshing here lets project changes made while the panel was hidden show when it
        ' reappears.
        UpdateControls()
    End Sub

End Class
End Namespace
