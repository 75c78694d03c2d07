' Binds this panel's child controls to the project's inspection protocol and other-reports data
' through an XControlList, localizes them, and refreshes them on construction, on visibility
' change and after each edit. The constructor must create the list before calling Localize and
' SetDatasource, because both go through it. Edits reported by the list are raised again as
' DataChanged, with this panel as sender, and then the controls are refreshed.
Imports VelmeMex.WindowsForms
Imports VelmeMex.Undo

Namespace Installations.UI
Public Class pnlInstallationsHandover
    Implements IDataChanger, ILocalizable, IHasHelp, IRaisesGenericEvent

#Region "Variables"

    Private _HelpTopic As String = "project/parameters/inst/handoverreport"
    Private WithEvents _Controls As XControlList

    Private _Project As ElectricalProject

#End Region

#Region "Event Definitions"

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DataChanged(cmd As Command, Sender As Object) Implements IDataChanger.DataChanged

#End Region

#Region "Udried"

    ''' <summary>
    ''' Default property that returns the list's merged string for key p1 with param filled in.
    ''' Before the list exists it returns "&lt;key&gt; not found!!" instead of throwing.
    ''' </summary>
    Default Friend ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            Return If(_Controls Is Nothing, String.Format("{0} not found!!", p1), _Controls.GetMergedString(p1, param))
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(String.Format("ElectricalInstallations\{0}", Name))
        End Get
    End Property

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

#End Region

#Region "New"

    Public Sub New(Project As ElectricalProject)
        InitializeComponent()

        _Project = Project
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)

        ' Must be assigned before Localize runs on the next line, since Localize dereferences
        ' _Controls and would otherwise throw a NullReferenceException.
        _Controls = New XControlList(Me, String.Format("ElectricalInstallations\{0}", Me.Name), False)
        Localize(Applications.Application.Current.Language)
        _Controls.SetDatasource(_Project.InspectionProtocol, "InspectionProtocol")
        _Controls.SetDatasource(_Project.OtherReports, "OtherReports")

        UpdateControls()
    End Sub

#End Region

#Region "Localization"
    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize

        _Controls.Localize(Language)

    End Sub

#End Region

#Region "Methods"
    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        UpdateControls()
    End Sub

    Private Sub UpdateUnboundControls()

    End Sub

    ''' <summary>
    ''' Refreshes the bound controls through the list and then the unbound ones.
    ''' </summary>
    Public Sub UpdateControls()
        _Controls.Update("")
        UpdateUnboundControls()
    End Sub

#End Region

#Region "Control changes"

    ''' <summary>
    ''' DataChanged is raised before the refresh, so listeners receive the command before the panel
    ''' re-reads its data.
    ''' </summary>
    Private Sub _xControls_ControlChangedData(ByVal sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, Me)
        UpdateControls()
    End Sub

#End Region

End Class
End Namespace
