' A user control that edits a project's electrical earthing-system settings and shows a picture of
' the chosen system. The constructor binds an XControlList to the project's ElectricalSettings.
' When a bound control edits data, the list raises ControlChangedData. The panel then passes the
' undo command on through its DataChanged event and refreshes the picture. Each visibility change
' reloads the bound controls and the picture.
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Imaging

Namespace UI
Public Class pnlElectricalEarthing
    Inherits System.Windows.Forms.UserControl
    Implements IDataChanger
    Implements VelmeMex.WindowsForms.ILocalizable
    Implements IHasHelp

#Region "IHasHelp"
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property
    Private _HelpTopic As String = "project/parameters/earthing_scheme"
#End Region '/IHasHelp

    '---------------------------------------------------------------------------
    Public Event DataChanged(ByVal cmd As VelmeMex.Undo.Command, ByVal obj As Object) Implements IDataChanger.DataChanged

    '--------------------------------------------------------------------------
    Private WithEvents _xControls As VelmeMex.WindowsForms.XControlList
    Public ReadOnly Property ResxFiles As System.Collections.Generic.List(Of System.String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            ' The resource path is built from the control's Name, so renaming the control changes
            ' which resx files are found.
            Return Localization.ResourceFiles.GetResxFiles($"Electrical\{Me.Name}")
        End Get
    End Property
    '-----------------------------------------------------------------------------------------------------------------------------------
    Private ReadOnly Property _Strings(ByVal p1 As String, ParamArray param() As String) As String
        Get
            ' Returns an empty string when the control list has not been created yet.
            If _xControls IsNot Nothing Then
                Return _xControls.GetMergedString(p1, param)
            Else
                Return ""
            End If
        End Get
    End Property

#Region "Members"
    Private _Project As ElectricalProject
#End Region

    Sub New(ByVal Project As ElectricalProject)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)

        _xControls = New XControlList(Me, $"Electrical\{Me.Name}", False)
        _xControls.Localize(Application.Current.Language)

        ' The project must be stored before SetDatasource and UpdateUnboundControls, since both
        ' read its ElectricalSettings.
        _Project = Project
        _xControls.SetDatasource(_Project.ElectricalSettings, "Electrical")

        UpdateUnboundControls()
    End Sub

    Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        Me._xControls.Localize(Language)
    End Sub
    Public Sub UpdateControls()
        _xControls.Update("")
        UpdateUnboundControls()
    End Sub

    Private Sub UpdateUnboundControls()
        Dim s As String = ""

        ' A value outside these five cases leaves s empty, which gives a file name such as
        ' earthing_system__en.png.
        Select Case _Project.ElectricalSettings.EarthingSystemIndex
            Case EarthingSystem.IT
                s = "it"
            Case EarthingSystem.TN_C
                s = "tn_c"
            Case EarthingSystem.TN_S
                s = "tn_s"
            Case EarthingSystem.TN_C_S
                s = "tn_c_s"
            Case EarthingSystem.TT
                s = "tt"
        End Select

        ' Only Greek, compared case-insensitively, keeps the plain picture name; for example, TN_C
        ' in English loads earthing_system_tn_c_en.png.
        If Application.Current.Language.ToLowerInvariant <> "greek" Then s &= "_en"

        PictureEarthingSystem.Image = Imaging.Utils.GetImage($"electrical\earthing_system_{s}.png")
    End Sub

    Private Sub _xControls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _xControls.ControlChangedData
        ' The command is forwarded before the picture is redrawn, so a change of earthing system
        ' shows at once.
        RaiseEvent DataChanged(cmd, Me)
        UpdateUnboundControls()
    End Sub

    ''' <summary>
    ''' Runs on both showing and hiding, so changes made elsewhere appear when the panel is shown
    ''' again.
    ''' </summary>
    Private Sub pnlElectricalEarthing_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        UpdateControls()
    End Sub
End Class
End Namespace
