' A WinForms panel for editing the consumer parameters of an electrical project. An XControlList
' binds its controls to the project and to the project's YDE object, as two named datasources.
' Each edit the list reports is raised again as DataChanged, with its undo command, and then every
' control is refreshed. A refresh also runs whenever the panel's visibility changes. The
' constructor's order matters: layout, fonts, control list, localization, datasources, then the
' first refresh.
Imports VelmeMex.TSystem.Directory
Imports VelmeMex
Imports VelmeMex.Projects.Projects
Imports vdFramedControl
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Render
Imports VelmeMex.Projects
Imports VelmeMex.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.Units
Imports VelmeMex.Applications
Imports VelmeMex.Undo
Imports VelmeMex.Math
Imports VelmeMex.Money
Imports VelmeMex.Reports
Imports VelmeMex.Serialization
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VelmeMex.NationalStandards
Namespace Installations.UI

Partial Public Class pnlInstallationsConsumer
    Implements IDataChanger
    Implements ILocalizable
    Implements IHasHelp
    Implements IRaisesGenericEvent
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DataChanged(ByVal cmd As Command, ByVal sender As Object) Implements IDataChanger.DataChanged
    Private _HelpTopic As String = "project/parameters/inst/consumer"
    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property
    Private WithEvents _Controls As XControlList
    Private _Project As ElectricalProject

Private ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
    Get
        ' Before the control list exists, lookups return a message instead of throwing; for
        ' example, p1 "X" gives "X not found!!".
        Return If(_Controls IsNot Nothing, _Controls.GetMergedString(p1, param), String.Format("{0} not found!!", p1))
    End Get
End Property
Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
    Get
        ' This resource path must match the one given to the control list in the constructor, or
        ' the resx files and the controls' strings will diverge.
        Return ResourceFiles.GetResxFiles(String.Format("ElectricalInstallations\{0}", Me.Name))
    End Get
End Property

Public Sub New(ByVal Project As ElectricalProject)

    InitializeComponent()

    _Project = Project

    ' Προσαρμόζει ομοιόμορφα τα χαρακτηριστικά γραμματοσειράς στα χαρακτηριστικά του Container καθώς και σε όλα τα controls που περιλαμβάνει.
    Fonts.SetFont(Me, True)

    _Controls = New XControlList(Me, String.Format("ElectricalInstallations\{0}", Me.Name), False)

    ' Localize works through _Controls, so this call must come after the list is created.
    Localize(VelmeMex.Applications.Application.Current.Language)

    _Controls.SetDatasource(Project, "Project")
    _Controls.SetDatasource(Project.YDE, "YDE")
    ' This first refresh runs after both datasources are set, so the controls show the project's
    ' values from the start.
    UpdateControls()
End Sub

Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
    _Controls.Localize(Language)
End Sub
Private Sub Me_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
    ' VisibleChanged fires on both show and hide, so the controls are refreshed either way.
    UpdateControls()
End Sub
''' <summary>
''' Update controls that do not get updated automatically since they are not bound to a datasource property
''' </summary>
Private Sub UpdateUnboundControls()
End Sub

Public Sub UpdateControls()
    _Controls.Update("")
    UpdateUnboundControls()
End Sub

Private Sub _xControls_ControlChangedData(ByVal sender As XControl, ByVal cmd As Undo.Command) Handles _Controls.ControlChangedData
    ' Listeners get the undo command before the controls are refreshed.
    RaiseEvent DataChanged(cmd, Me)
    UpdateControls()
End Sub

Private Sub TextBox26_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox26.TextChanged

End Sub
End Class
End Namespace
