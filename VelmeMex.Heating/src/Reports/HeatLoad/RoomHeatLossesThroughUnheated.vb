' Builds the report section for a room's heat losses through unheated spaces: a heading, a
' surfaces table, a thermal bridges table when any exist, and a closing sum row. GetElements is
' the entry point. It filters the room's surfaces and its architectural room's thermal bridges to
' those whose contact type is ToUnheatedSpace, then hands each list to a table builder. Each
' builder writes a spanning title, the column headers and one row per item, adding up the
' subtotals its row helper returns. The closing figure is read from room.HTiue, not summed from
' the two tables.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Style
Imports Element = VelmeMex.Documents.Element

Namespace Reports.HeatLoad

    Public Class RoomHeatLossesThroughUnheated

        Private document As Document
        Private project As HeatingProject
        Private room As Room
        ''' <summary>
        ''' Light grey fill shared by every title, header and total-label cell in this section.
        ''' </summary>
        Private headerColor As Color = Color.FromArgb(240, 240, 240)

        ''' <summary>
        ''' Keeps the target document, which supplies the page width and heading style, the project,
        ''' which supplies the rooms and EN 12831 settings, and the room being reported.
        ''' </summary>
        Public Sub New(document As Document, project As HeatingProject, room As Room)
            Me.document = document
            Me.project = project
            Me.room = room
        End Sub

        Friend Function GetElements() As List(Of Element)

            Dim surfaces = room.GetSurfaces(SurfaceHeatingType.ToUnheatedSpace).ToList
            Dim thermalBridges = room.ArchRoom.ThermalBridges.
                                    Where(Function(b) b.ContactType = SurfaceHeatingType.ToUnheatedSpace).
                                    ToList

            ' Returns an empty list when the room has no surfaces toward unheated spaces, even if
            ' it has matching thermal bridges, so no heading or tables are produced.
            If Not surfaces.Any Then Return New List(Of Element)

            Dim elements As New List(Of Element)

            Dim title = SimpleLocalization.L("Heat losses through unheated spaces", "Θερμικές απώλειες μέσω μη θερμαινόμενων χώρων") & " (H<sub>T,iue</sub>)"
            elements.Add(New Paragraph(title, document.Heading3))

            If surfaces.Any Then elements.Add(GetSurfacesTable(surfaces))
            If thermalBridges.Any Then elements.Add(GetThermalBridgesTable(thermalBridges))

            Dim formula = "H<sub>T,iue</sub> = Σ<sub>k</sub> A<sub>k</sub>·U<sub>k</sub>·b<sub>u</sub> + Σ<sub>k</sub> Ψ<sub>k</sub>·l<sub>k</sub>·b<sub>u</sub>"
            Dim text = SimpleLocalization.L("Total heat loss coefficient through unheated spaces[W/K]", "Σύνολο θερμικών απωλειών μέσω μη θερμαινόμενων χώρων[W/K]")
            ' The sum row shows the room's stored HTiue value, not a total of the table figures
            ' above.
            elements.Add(GetSumTable($"{text} ({formula})", room.HTiue))
            ' Adds an empty paragraph in heading style after the sum table.
            elements.Add(New Paragraph("", document.Heading3))

            Return elements

        End Function

        Private Function GetSurfacesTable(surfaces As List(Of Surface)) As Table

            Dim elements As New List(Of Element)
            ' The seven columns are the row number, code, construction type, area, U-value, b_u
            ' and product, and their relative widths add up to 100.
            Dim dt As New Table(document.Sections.First.PageNetWidth, {5, 10, 45, 10, 10, 10, 10})
            ' The last argument makes the title cell span all seven columns, so it fills a full
            ' row of its own.
            dt.AddCell(SimpleLocalization.L("Surfaces", "Επιφάνειες"), Nothing, headerColor, , VerticalAlignments.Center, 7)
            SurfaceTableHeaderCells.ForEach(Sub(h) dt.AddCell(h, Nothing, headerColor, HorizontalAlignments.Center, VerticalAlignments.Center))

            ' Select is lazy, so Sum is what runs the lambda. The row cells are therefore added in
            ' list order before the total row below. For example, subtotals of 12.35 and 4.10 give
            ' 16.45.
            Dim total = surfaces.Select(Function(s, index)
                                            dt.AddCell((index + 1).ToString, , , HorizontalAlignments.Center)
                                            Return AddSurfaceRowCellValues(dt, s)
                                        End Function).Sum
            Dim formula = " (Σ<sub>k</sub> A<sub>k</sub>·U<sub>k</sub>·b<sub>u</sub>) [W/K]"
            ' The label spans the first six columns, which leaves the seventh for the total.
            dt.AddCell(SimpleLocalization.L("Total surfaces", "Σύνολο επιφανειών") & formula, , headerColor, HorizontalAlignments.Right, VerticalAlignments.Center, 6)
            dt.AddCell(total.ToString("N" & 2), , , HorizontalAlignments.Right)

            Return dt

        End Function

        Private ReadOnly Property SurfaceTableHeaderCells As List(Of String)
            Get
                ' Each header puts a line break between the symbol and its unit. Splitting the
                ' combined string on commas gives four headers, which with the three prefixed
                ' labels make seven, one for each column.
                Dim csuHeaders = String.Format("A<sub>k</sub>{0}[m²], U<sub>k</sub>{1}[W/m²·K], b<sub>u</sub>{2}[p.u.], A<sub>k</sub>·U<sub>k</sub>·b<sub>u</sub>{3}[W/K]",
                    vbCrLf, vbCrLf, vbCrLf, vbCrLf)

                Dim en = "Nr., Code, Construction type, " & csuHeaders
                Dim gr = "α/α, Όνομα, Δομικό στοιχείο, " & csuHeaders
                Return SimpleLocalization.L(en, gr).Split(","c).Select(Function(x) x.Trim).ToList
            End Get
        End Property

        Private Function AddSurfaceRowCellValues(table As Table, surface As Surface) As Decimal
            ' Single throws unless exactly one project room wraps the surface's architectural
            ' room.
            Dim hr = project.Rooms().Single(Function(i) i.ArchRoom.Equals(surface.Room))
            table.AddCell(surface.Label)
            table.AddCell(surface.ElementTypeCodeAndDescription)
            table.AddCell(surface.Area.ToString("N" & 2), , , HorizontalAlignments.Center)
            table.AddCell(surface.U.ToString("N" & 3), , , HorizontalAlignments.Center)
            ' The b_u coefficient is rounded to three decimals for display only. The subtotal on
            ' the next line is computed separately from the same room and surface.
            table.AddCell(System.Math.Round(EN12831.GetSurfaceCoefficient(hr, surface), 3).ToString("N" & 3), , , HorizontalAlignments.Center)
            ' The subtotal is rounded to two decimals before it is returned, so the table total
            ' equals the sum of the displayed row values.
            Dim total = System.Math.Round(EN12831.GetSurfaceSubTotal(hr, surface), 2)
            table.AddCell(total.ToString("N" & 2), , , HorizontalAlignments.Right)
            Return total
        End Function

        Private Function GetThermalBridgesTable(bridges As List(Of ThermalBridge)) As Table

            Dim elements As New List(Of Element)
            Dim dt As New Table(document.Sections.First.PageNetWidth, {5, 10, 45, 10, 10, 10, 10})
            dt.AddCell(SimpleLocalization.L("Thermal bridges", "Θερμογέφυρες"), Nothing, headerColor, , VerticalAlignments.Center, 7)
            ThermalBridgesTableHeaderCells.ForEach(Sub(h) dt.AddCell(h, Nothing, headerColor, HorizontalAlignments.Center, VerticalAlignments.Center))

            Dim total = bridges.Select(Function(b, index)
                                           dt.AddCell((index + 1).ToString, , , HorizontalAlignments.Center)
                                           Return AddThermalBridgeRowCellValues(dt, b)
                                       End Function).Sum
            Dim formula = " (Σ<sub>k</sub> Ψ<sub>k</sub>·l<sub>k</sub>·b<sub>u</sub>) [W/K]"
            dt.AddCell(SimpleLocalization.L("Total thermal bridges", "Σύνολο θερμογεφυρών") & formula, , headerColor, HorizontalAlignments.Right, VerticalAlignments.Center, 6)
            ' Thermal bridge subtotals are not rounded before summing, and this total is shown
            ' with three decimals.
            dt.AddCell(total.ToString("N" & 3), , , HorizontalAlignments.Right)

            Return dt

        End Function

        Private ReadOnly Property ThermalBridgesTableHeaderCells As List(Of String)
            Get
                Dim csuHeaders = String.Format("Ψ<sub>k</sub>{0}[W/m·K], l<sub>k</sub>{1}[m], b<sub>u</sub>{2}[p.u.], Ψ<sub>k</sub>·l<sub>k</sub>·b<sub>u</sub>{3}[W/K]",
                    vbCrLf, vbCrLf, vbCrLf, vbCrLf)
                Dim en = "Nr., Code, Type, " & csuHeaders
                Dim gr = "α/α, Όνομα, Κωδικός/περιγραφή, " & csuHeaders
                Return SimpleLocalization.L(en, gr).Split(","c).Select(Function(x) x.Trim).ToList
            End Get
        End Property

        Private Function AddThermalBridgeRowCellValues(table As Table, bridge As ThermalBridge) As Decimal
            table.AddCell(bridge.Name)
            table.AddCell(bridge.CodeAndLibName)
            table.AddCell(bridge.Psi.ToString("N" & 3), , , HorizontalAlignments.Center)
            table.AddCell(bridge.Length.ToString("N" & 2), , , HorizontalAlignments.Center)
            ' The b_u column shows the project-wide ek setting, the same value on every row. The
            ' row subtotal comes from GetThermalBridgeSubTotal.
            table.AddCell(project.HeatingSettings.EN12831Settings.ek.ToString("N" & 3), , , HorizontalAlignments.Center)
            Dim total = EN12831.GetThermalBridgeSubTotal(project, bridge)
            table.AddCell(total.ToString("N" & 3), , , HorizontalAlignments.Right)
            Return total
        End Function

        ''' <summary>
        ''' Wraps text in bold tags for the sum table cells.
        ''' </summary>
        Private Function b(text As String) As String
            Return $"<b>{text}</b>"
        End Function

        Private Function GetSumTable(title As String, sum As Decimal) As Table
            ' Two columns in a 90 to 10 split: a wide label cell and a narrow value cell.
            Dim dt As New Table(document.Sections.First.PageNetWidth, {90, 10})
            dt.AddCell(b(title), , headerColor, HorizontalAlignments.Right, VerticalAlignments.Center)
            dt.AddCell(b(sum.ToString("N" & 3)), , , HorizontalAlignments.Right, VerticalAlignments.Center)
            Return dt
        End Function

    End Class

End Namespace
