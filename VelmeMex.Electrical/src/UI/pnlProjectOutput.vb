Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Reports
Imports VelmeMex.TSystem.ComponentModel

Namespace UI
    ''' <summary>
    ''' The Reports tab of the project: the tree of report chapters and the tree of switchboards,
    ''' from which the project's reports (technical report, calculations, lists, diagrams, the YDE
    ''' forms) are produced as PDF or RTF and its drawings exported. The panel is the one of the
    ''' installations module (pnlProjectOutputYDE), which already carries the localisation of this
    ''' tab (electricaldesign\pnlProjectOutput); it adds the folder of the project's own reports.
    ''' </summary>
    Public Class pnlProjectOutput
        Inherits Installations.UI.pnlProjectOutputYDE

        Public Sub New(ByVal project As ElectricalProject)
            MyBase.New(project)
        End Sub

        ''' <summary>
        ''' One section per report of the project. Those taking boards get the checked boards again
        ''' before each production (IReportWithPinakesSelection), as the single-line section does.
        ''' </summary>
        Protected Overrides Function GetProjectReports(project As ElectricalProject, document As Document, pinakes As ExtendedList(Of Pinakas)) As List(Of Section)
            Return New List(Of Section) From {
                New ElectricalInstallationStudyReport(document, project),
                New ProjectBOQ(document, project),
                New ListOfCables(document, project, pinakes),
                New ListOfDCLoads(document, project, pinakes),
                New ListOfLoadsPerCriticality(document, CType([Enum].GetValues(GetType(LoadCriticality.LoadCriticalities)), LoadCriticality.LoadCriticalities()), project, pinakes),
                New ListOfLoadsFedByTransformer(document, project, pinakes),
                New ListOfLoadsFedByGenerator(document, project, pinakes),
                New ListOfLoadsFedByUPS(document, project, pinakes),
                New PinakesDimensioning(document, project, pinakes),
                New ShortCircuit(document, project, pinakes),
                New VoltageDrop(document, project, pinakes),
                New SupplyPVCableCalculationIEC60364(document, project, pinakes),
                New DGSizing(document, project),
                New UPSSizing(document, project),
                New BlockDiagram(document, New Drawings.Document, project)
            }
        End Function
    End Class
End Namespace
