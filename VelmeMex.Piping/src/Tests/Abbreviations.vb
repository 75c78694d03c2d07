' Gives tests short access to the test bed's current piping project and to the piping systems
' panel obtained through GetPanel.
Imports VelmeMex.Tests

Namespace Tests
Public Class Abbreviations

    Shared ReadOnly Property prji As IProjectWithPiping
        Get
            Return TestBed.Current.project
        End Get
    End Property

    Shared ReadOnly Property PipingSystemsPanel As UI.pnlPipingSystems
        Get
            Return GetPanel(Of UI.pnlPipingSystems)()
        End Get
    End Property

End Class
End Namespace
