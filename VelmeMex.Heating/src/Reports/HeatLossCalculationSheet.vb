' Turns one heated room of a heating project into a printable report laid out after the EN 12831
' transmission heat loss section. The constructor only stores the project and room, and each
' Document call builds a fresh document from them. That document lists the room's surfaces (area
' times U) and its linear thermal bridges (Psi times length) in two tables, totals each one, and
' ends with the sum of both totals.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications

Imports VelmeMex
Imports VelmeMex.Documents
Imports VelmeMex.Localization

Namespace Reports

    Public Class HeatLossCalculationSheet

        Private _Project As HeatingProject
        Private _Room As Room

        ''' <summary>
        ''' Nothing is checked here, so a Nothing room or project only fails later, when Document
        ''' dereferences it.
        ''' </summary>
        Public Sub New(project As HeatingProject, r As Room)
            _Project = project
            _Room = r
        End Sub

        Public Function Document() As Documents.Document
            ' The room name appears in the title, the template heading and the first paragraph, so
            ' all three must change together if the wording changes.
            Dim D As New Documents.Document("Heat loss calculation sheet (" & _Room.ArchRoom.Name & ")", Documents.Template.Default_("Heat loss calculation sheet (" & _Room.ArchRoom.Name & ")", "Μέρος 1", Nothing), "VelmeMex Heating", "Heat loss calculation sheet", "EN12831, heat losses", Date.MinValue, "", False)
            D.AddParagraph("Heat loss calculation sheet (" & _Room.ArchRoom.Name & ")", Style.StyleType.Heading1)
            D.AddParagraph("Project: " & _Project.Name, Style.StyleType.Normal)

            D.AddParagraph("7  Total design heat loss for a heated space", Style.StyleType.Heading2)
            D.AddParagraph("<i>Φ<sub>i</sub> = Φ<sub>T,i</sub> + Φ<sub>V,i</sub></i>", Style.StyleType.Normal)


            D.AddParagraph("7.1 Design transmission heat loss", Style.StyleType.Heading3)
            D.AddParagraph("7.1.1 Heat losses directly to the exterior - Heat loss coefficient <i>H<sub>t,ie</sub></i>", Style.StyleType.Heading3)
            ' These factors are only printed; neither table total below is multiplied by them.
            D.AddParagraph("<i>e<sub>k</sub></i> = " & _Project.HeatingSettings.EN12831Settings.ek.ToString("N3"), Style.StyleType.Normal)
            D.AddParagraph("<i>e<sub>l</sub></i> = " & _Project.HeatingSettings.EN12831Settings.el.ToString("N3"), Style.StyleType.Normal)

            D.AddParagraph("Building elements (" & _Room.ArchRoom.Surfaces.Count & ")", Style.StyleType.Heading3)
            ' There are five relative widths, one per column. The header, each data row and the
            ' total row must each fill exactly five cells to keep the rows aligned.
            Dim BuildingElements As New Table(D.ActiveSection.PageNetWidth, {10.0F, 30.0F, 20.0F, 20.0F, 20.0F})

            Dim i As Integer = 1 'row counter
            Dim sH As Style = D.GetStyle(Style.StyleType.TableHeading)
            Dim sD As Style = D.GetStyle(Style.StyleType.TableTotal)

            BuildingElements.AddCells(New String() {"Nr", "Surface name", "Area (Ak) [m²]", "Uk [W/m²·K]", "Product"}, sH, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Center, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal)

            ' The sum collects unrounded products, so the printed total can differ in its last
            ' digit from adding the rounded values shown in each row. For example, 12.5 m² at U
            ' 0.45 gives 5.625.
            Dim sum As Double = 0
            For Each s As Surface In _Room.ArchRoom.Surfaces
                BuildingElements.AddCells(New String() {i.ToString, s.Label, s.Area.ToString("N2"), s.U.ToString("N3"), (s.Area * s.U).ToString("N3")})
                sum += s.Area * s.U
                i += 1
            Next

            ' Four cells are filled, the fourth labelled Total, and the sum then goes in the fifth
            ' column on a grey background. With no surfaces, the table shows only the header and
            ' 0.000.
            BuildingElements.AddCells(New String() {"", "", "", "Total"}, sD, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Center, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal)
            BuildingElements.AddCell(sum.ToString("N3"), sD, Color.LightGray, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Center, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal, -1.0F)

            D.Add(BuildingElements)

            Dim LinearThermalBridges As New Table(D.ActiveSection.PageNetWidth, {10.0F, 30.0F, 20.0F, 20.0F, 20.0F})

            LinearThermalBridges.AddCells(New String() {"Nr", "Name/code", "Ψi [W/m·K]", "li [m]", "Product [W/k]"}, Nothing, Color.LightGray, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Center, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal)
            Dim sumTB As Double = 0
            ' This counter is shared with the surfaces loop, so it must be reset for the bridges
            ' to be numbered from 1.
            i = 1
            For Each b As ThermalBridge In _Room.ArchRoom.ThermalBridges
                ' For example, Psi 0.1 W/m·K over 4 m contributes 0.400.
                LinearThermalBridges.AddCells(New String() {i.ToString, b.Code, b.Psi.ToString("N3"), b.Length.ToString("N2"), (b.Psi * b.Length).ToString("N3")})
                sumTB += b.Psi * b.Length
                i += 1
            Next

            LinearThermalBridges.AddCells(New String() {"", "", "", "Total"}, sD, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Center, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal)
            LinearThermalBridges.AddCell(sumTB.ToString("N3"), sD, Color.LightGray, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Center, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Table.Cell.TextOrientations.Horizontal, -1.0F)

            D.Add(LinearThermalBridges)

            ' This adds both unrounded table totals; with the examples above it prints 5.625 +
            ' 0.400 = 6.025.
            D.AddParagraph("<i>H<sub>T,ie</sub></i> = " & (sum + sumTB).ToString("N3"), Style.StyleType.Normal)

            Return D
        End Function

    End Class

End Namespace
