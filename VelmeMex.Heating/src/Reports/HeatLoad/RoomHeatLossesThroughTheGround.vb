' Builds the report section on a room's heat losses through the ground as a list of document
' elements: a heading, a table of the room's ground surfaces with their A·Uequiv products and
' total, a table of correction factors, and a summary line with the room's HTig. GetElements is
' the entry point and calls the private table builders in that order. Every table takes its width
' from the first section of the shared document. All captions come in English and Greek through
' SimpleLocalization.L. Rooms without ground surfaces produce an empty list.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Style

Namespace Reports.HeatLoad
    Public Class RoomHeatLossesThroughTheGround
        Private document As Document
        Private project As HeatingProject
        Private room As Room
        Private headerColor As Color = Color.FromArgb(240, 240, 240)

        Public Sub New(document As Document, project As HeatingProject, room As Room)
            Me.document = document
            Me.project = project
            Me.room = room
        End Sub

        Friend Function GetElements() As List(Of VelmeMex.Documents.Element)
            Dim groundSurfaces = room.GetSurfaces(SurfaceHeatingType.ToGround).ToList
            ' With no ground surfaces the whole section is left out of the report, including its
            ' heading.
            If Not groundSurfaces.Any Then Return New List(Of VelmeMex.Documents.Element)

            Dim elements As New List(Of VelmeMex.Documents.Element)

            Dim t = SimpleLocalization.L("Heat losses through the ground", "Θερμικές απώλειες μέσω του εδάφους") & " (H<sub>T,ig</sub>)"
            elements.Add(New Paragraph(t, document.Heading3))

            If groundSurfaces.Any Then
                elements.Add(GetSurfacesTable(groundSurfaces))
            End If

            elements.Add(GetCorrectionFactorsTable())

            Dim eq = "H<sub>T,ig</sub> = (Σ<sub>k</sub> A<sub>k</sub>·U<sub>equiv</sub>)·f<sub>g1</sub>·f<sub>g2</sub>·G<sub>w</sub> [W/K]"
            Dim st = SimpleLocalization.L("Total heat loss coefficient through the ground ", "Σύνολο θερμικών απωλειών μέσω του εδάφους ") & eq
            elements.Add(GetSumTable(st, room.HTig))
            ' The empty heading paragraph acts as a spacer after the sum table.
            elements.Add(New Paragraph("", document.Heading3))

            Return elements
        End Function

        Private Function GetSurfacesTable(surfaces As List(Of Surface)) As Table
            Dim elements As New List(Of VelmeMex.Documents.Element)

            ' Six columns whose relative widths add up to 100; they match the six header captions.
            Dim table = New Table(document.Sections.First.PageNetWidth, {5, 10, 45, 13, 13, 14})
            SurfaceTableHeaderCells.ForEach(Sub(h) table.AddCell(h, Nothing, headerColor, HorizontalAlignments.Center, VerticalAlignments.Center))

            ' The cells are added as a side effect of the lambda; Sum enumerates the sequence, so
            ' each row is written in order while the total is computed.
            Dim sumHtig = surfaces.Select(Function(s, index)
                                              table.AddCell((index + 1).ToString)
                                              Return AddSurfaceRowCellValues(table, s)
                                          End Function).Sum
            Dim uEquiv = " (Σ<sub>k</sub> A<sub>k</sub>·U<sub>equiv</sub>) [W/K]"
            ' Spans the first five columns so the total lands under the A·Uequiv column. It is the
            ' sum of the rounded row values.
            table.AddCell(SimpleLocalization.L("Total surfaces", "Σύνολο επιφανειών") & uEquiv, , headerColor, HorizontalAlignments.Right, VerticalAlignments.Center, 5)
            table.AddCell(sumHtig.ToString("N" & 2), , , HorizontalAlignments.Right)

            Return table
        End Function

        Private ReadOnly Property SurfaceTableHeaderCells As List(Of String)
            Get
                Dim dimensionsMetric = $"A<sub>k</sub>{vbNewLine}[m²], U<sub>equiv</sub>{vbNewLine}[W/m²·K], A<sub>k</sub>·U<sub>equiv</sub>{vbNewLine}[W/K]"
                Dim en = $"Nr., Name, Construction type, {dimensionsMetric}"
                Dim gr = $"α/α, Όνομα, Δομικό στοιχείο, {dimensionsMetric}"
                ' The string is split on commas, so the three unit captions in dimensionsMetric
                ' become separate headers, giving six in all. A comma inside any caption would
                ' shift the columns.
                Return SimpleLocalization.L(en, gr).Split(",").Select(Function(x) x.Trim).ToList
            End Get
        End Property

        Private Function AddSurfaceRowCellValues(table As Table, surface As Surface) As Decimal
            ' Single throws unless exactly one project room has an ArchRoom equal to the surface's
            ' room.
            Dim room = project.Rooms.Single(Function(hr) hr.ArchRoom.Equals(surface.Room))
            table.AddCell(surface.Label)
            table.AddCell(surface.ElementTypeCodeAndDescription)
            table.AddCell(surface.Area.ToString("N2"), , , HorizontalAlignments.Center)

            table.AddCell(EN12831.GetUEquivOld(surface).ToString("N3"), , , HorizontalAlignments.Center)

            ' Rounded to two decimals before it is returned, so the table total matches the
            ' printed rows. For example, 0.4567 × 12.5 = 5.70875 becomes 5.71.
            Dim Htig = Math.Round(EN12831.GetSlabUEquivOld(surface) * surface.Area, 2)
            table.AddCell(Htig.ToString("N" & 2), , , HorizontalAlignments.Center,, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            Return Htig
        End Function

        Private Function b(text As String) As String
            Return String.Format("<b>{0}</b>", text)
        End Function

        ''' <summary>
        ''' Five columns. The label cell spans both the header row and the value row, which leaves
        ''' four cells in each row for the factors and their product.
        ''' </summary>
        Private Function GetCorrectionFactorsTable() As Table
            Dim table = New Table(document.Sections.First.PageNetWidth, {40, 15, 15, 15, 15})
            table.AddCell(SimpleLocalization.L("Correction factors", "Συντελεστές διόρθωσης"), , headerColor, HorizontalAlignments.Left, VerticalAlignments.Center, , 2)
            table.AddCell("f<sub>g1</sub>", , headerColor, HorizontalAlignments.Center, VerticalAlignments.Center)
            table.AddCell("f<sub>g2</sub>", , headerColor, HorizontalAlignments.Center, VerticalAlignments.Center)
            table.AddCell("G<sub>w</sub>", , headerColor, HorizontalAlignments.Center, VerticalAlignments.Center)
            table.AddCell("f<sub>g1</sub>·f<sub>g2</sub>·G<sub>w</sub>", , headerColor, HorizontalAlignments.Center, VerticalAlignments.Center)
            table.AddCell(project.HeatingSettings.EN12831Settings.fg1.ToString("N3"), , , HorizontalAlignments.Center, VerticalAlignments.Center)
            table.AddCell(room.fg2.ToString("N3"), , , HorizontalAlignments.Center, VerticalAlignments.Center)
            table.AddCell(project.HeatingSettings.EN12831Settings.Gw.ToString("N3"), , , HorizontalAlignments.Center, VerticalAlignments.Center)
            ' The product uses the unrounded factors and is only rounded when formatted. For
            ' example, 1.45 × 0.5 × 1.0 = 0.725.
            Dim fg1fg2Gw = project.HeatingSettings.EN12831Settings.fg1 * room.fg2 * project.HeatingSettings.EN12831Settings.Gw
            table.AddCell(fg1fg2Gw.ToString("N3"), , , HorizontalAlignments.Center, VerticalAlignments.Center)
            Return table
        End Function

        ''' <summary>
        ''' A single bold row: the right-aligned title takes 90% of the width and the value takes
        ''' the rest.
        ''' </summary>
        Private Function GetSumTable(title As String, sum As Decimal) As Table
            Dim table = New Table(document.Sections.First.PageNetWidth, {90, 10})
            table.AddCell(b(title),,headerColor, HorizontalAlignments.Right, VerticalAlignments.Center, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' Formatted with three decimals, while the surface table uses two.
            table.AddCell(b(sum.ToString("N" & 3)), , , HorizontalAlignments.Right, VerticalAlignments.Center)
            Return table
        End Function
    End Class
End Namespace
