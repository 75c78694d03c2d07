Namespace UI
    ''' <summary>
    ''' The Reports tab of the project: the tree of report chapters and the tree of switchboards,
    ''' from which the project's reports (technical report, calculations, lists, diagrams, the YDE
    ''' forms) are produced as PDF or RTF and its drawings exported. The panel is the one of the
    ''' installations module (pnlProjectOutputYDE), which already carries the localisation of this
    ''' tab (electricaldesign\pnlProjectOutput).
    ''' </summary>
    Public Class pnlProjectOutput
        Inherits Installations.UI.pnlProjectOutputYDE

        Public Sub New(ByVal project As ElectricalProject)
            MyBase.New(project)
        End Sub
    End Class
End Namespace
