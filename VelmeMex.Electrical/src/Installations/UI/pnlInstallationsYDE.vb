Namespace Installations.UI
    ''' <summary>
    ''' The installer's declaration (YDE) of the project: its version, category, the installation
    ''' data and the check boxes, edited in place on Project.YDE.
    ''' </summary>
    Public Class pnlInstallationsYDE
        Inherits Electrical.UI.pnlSettingsView

        Private ReadOnly _Project As ElectricalProject

        Public Sub New(ByVal Project As ElectricalProject)
            MyBase.New()
            Name = "pnlInstallationsYDE"
            _Project = Project
            Dim names = GetType(Installations.YDE).GetProperties().Where(Function(p) p.CanRead AndAlso p.GetIndexParameters.Length = 0 AndAlso p.Name <> "guid").Select(Function(p) p.Name).ToArray
            SetTarget(_Project.YDE, names)
        End Sub

        Public Overrides ReadOnly Property HelpTopic As String
            Get
                Return "project/yde"
            End Get
        End Property
    End Class
End Namespace
