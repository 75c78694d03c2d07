' Holds the help, Excel export and legend refresh actions of the project calculation form. The
' help button maps whichever tab is active to a topic path and opens the help page built from it.
' The export button asks for a folder, builds a file name from the project name, and writes every
' grid in Grids into one .xls file. UpdateLegends works on the form's _Project, which the export
' also reads for its name and default folder. It recomputes the cached contents of the building's
' room coverage legends.
Imports System.Text
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Elements.Writers
Imports VelmeMex.Heating.UI.Verifications
Imports VelmeMex.Heating.UI.XControls
Imports VelmeMex.Libraries
Imports VelmeMex.Math.Statistics
Imports VelmeMex.Physics
Imports VelmeMex.Physics.Measurements
Imports VelmeMex.Physics.Measurements.Volume
Imports VelmeMex.Piping
Imports VelmeMex.Piping.HydronicTree
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.QuantityEstimation.Reports
Imports VelmeMex.QuantityEstimation.Reports.Elements
Imports VelmeMex.QuantityEstimation.Reports.Lists
Imports VelmeMex.QuantityEstimation.Reports.Structures
Imports VelmeMex.Reflection.Extensions
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.Units.Volume
Imports VelmeMex.Units.Energy.Heating
Imports VelmeMex.Units.Energy.Cooling
Imports VelmeMex.Units.Length


Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.XControls

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl

Imports infralocal = VelmeMex.Heating.Localization.Labels.frmCalculateAndCheckProject
Imports VelmeMex.Heating.UI.Localization

Namespace UI
Partial Public Class frmCalculateAndCheckProject

    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

#Region "User Interface"

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click

        Dim tag As String = "project_calulate"
        ' Select Case True runs the first Case whose tab comparison is true, comparing tab objects
        ' by reference. If no listed tab is active, tag stays the bare base value with no suffix.
        Select Case True


            Case UltraTabControl.ActiveTab Is tabHeatLoads.Tab
                tag &= "/working_form/rooms"
            Case UltraTabControl.ActiveTab Is tabClimatisation.Tab
                tag &= "/working_form/air-conditioned-rooms"
            Case UltraTabControl.ActiveTab Is tabUFHs.Tab
                tag &= "/working_form/ufh"
            Case UltraTabControl.ActiveTab Is tabRadiators.Tab
                tag &= "/working_form/radiators"
            Case UltraTabControl.ActiveTab Is tabFCUs.Tab
                tag &= "/working_form/fcus"
            Case UltraTabControl.ActiveTab Is tabPipes.Tab
                tag &= "/working_form/pipe_routes"
            Case UltraTabControl.ActiveTab Is tabManifolds.Tab
                tag &= "/working_form/manifolds"
            Case UltraTabControl.ActiveTab Is tabHeatPumps.Tab
                tag &= "/working_form/heatpumps"
            Case UltraTabControl.ActiveTab Is tabDHWBoilers.Tab
                tag &= "/working_form/dhwboilers"
            Case UltraTabControl.ActiveTab Is tabBufferTanks.Tab
                tag &= "/working_form/buffertanks"
            Case UltraTabControl.ActiveTab Is tabWaterVolume.Tab
                tag &= "/working_form/water-volume"
            Case UltraTabControl.ActiveTab Is tabErrors.Tab
                tag &= "/working_form/errors"
            Case UltraTabControl.ActiveTab Is tabWarnings.Tab
                tag &= "/working_form/warnings"
        End Select

        ' The tag is appended after the fixed help path. With the radiators tab active, the path
        ' ends in project_calulate/working_form/radiators.
        Dim link = $"https://www.help-portal.example/el/support/help/heatingdesign/project/buildingmodel/{tag}"
        ' The address is handed to the operating system, which opens it with its default handler.
        Process.Start(link)

    End Sub

    Private Sub btnExportToExcel_Click(sender As Object, e As EventArgs) Handles btnExportToExcel.Click

        Dim f = Dialogs.SelectFolder(_Controls.GetString("LabelExportFolder"), _Project.PriorityExportFolder)
        ' An empty result is treated as no folder chosen, and nothing is exported.
        If f = "" Then Exit Sub

        ' Characters in the project name that cannot appear in a file name are stripped so the
        ' combined path stays valid.
        Dim Outfile As String = FileSystem.RemoveBadCharactersFromFileName($"{_Project.Name}_project_calculations_and_checks")
        ' All grids go into a single workbook at the chosen folder, always with the .xls
        ' extension.
        Global.VelmeMex.WindowsForms.Infragistics.Grids.ExportListOfDBGridToExcel(Grids.ToList, FileSystem.CombinePaths(f, $"{Outfile}.xls"))

    End Sub

    Private Sub UpdateLegends()
        ' Only legends of the room coverage rate type are selected. ToList is needed because
        ' ForEach is a List method.
        Dim coverageLegends = _Project.Building.Elements.OfType(Of SymbolsLegend).Where(Function(s) s.Type = SymbolsLegend.LegendType.RoomCoverageRate).ToList
        ' Each selected legend's cached Base64 contents are replaced with contents computed from
        ' that legend, while other legends keep theirs.
        coverageLegends.ForEach(Sub(l) l.CachedContents = HeatCoolCoverageLegend.GetContentBase64(l))
    End Sub

#End Region


End Class
End Namespace
