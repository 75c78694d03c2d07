' Builds the report block for one room's heat losses directly to the exterior: a heading, a table
' of exterior surfaces, an optional table of exterior thermal bridges, and a bold sum row. The row
' helpers write one row of cells each and return that row's subtotal. The table builders add those
' subtotals into their total rows. The RoomSurfacesViewWidthHeight setting switches the surfaces
' table between 7 and 9 columns, so the column widths, header labels and row cells must change
' together.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Documents

Namespace Reports.HeatLoad
    Public Class RoomHeatLossesToExterior
        Dim document As Documents.Document
        Dim project As HeatingProject
        Dim room As Room

        Private headerColor As Color = Color.FromArgb(240, 240, 240)

        Public Sub New(document As Documents.Document, project As HeatingProject, room As Room)
            Me.document = document
            Me.project = project
            Me.room = room
        End Sub

        Friend Function GetElements() As List(Of Documents.Element)
            Dim surfaces As List(Of Surface) = room.GetSurfaces(SurfaceHeatingType.ToExterior).ToList
            ' A bridge is kept if its attached surface faces the exterior, or if the bridge itself
            ' is marked as exterior.
            Dim thermalBridges As List(Of ThermalBridge) = room.ArchRoom.ThermalBridges.Where(Function(b)
                                                                                                  Return (b.Surface IsNot Nothing AndAlso b.Surface.ContactType = SurfaceContactType.ToExterior) OrElse b.ContactType = SurfaceContactType.ToExterior
                                                                                              End Function).ToList
            ' A room with no exterior surfaces produces no output, even if exterior thermal
            ' bridges exist.
            If Not surfaces.Any Then Return New List(Of Documents.Element)

            Dim output As New List(Of Documents.Element)

            'Title - Rooms surfaces
            Dim title As String = SimpleLocalization.L("Heat losses directly to the exterior", "Άμεσες θερμικές απώλειες προς το εξωτερικό περιβάλλον") & " (H<sub>T,ie</sub>)"
            output.Add(New Paragraph(title, document.Heading3, Style.HorizontalAlignments.NotSet))

            'Table - Room surfaces:
            If surfaces.Any Then output.Add(GetSurfacesTable(surfaces))
            If thermalBridges.Any Then output.Add(GetThermalBridgesTable(thermalBridges))

            Dim formula As String = "H<sub>T,ie</sub> = Σ<sub>k</sub> A<sub>k</sub>·U<sub>k</sub>·e<sub>k</sub> + Σ<sub>k</sub> Ψ<sub>k</sub>·l<sub>k</sub>·e<sub>k</sub>"
            Dim text As String = SimpleLocalization.L("Total heat loss coefficient directly to the exterior ", "Σύνολο άμεσων θερμικών απωλειών προς το εξωτερικό περιβάλλον ") & formula & "[W/K]"
            ' The figure in the sum row is read from room.HTie; it is not added up from the table
            ' totals above.
            output.Add(GetSumTable(text, room.HTie))

            'Space after the table
            output.Add(New Paragraph("", document.Heading3, Style.HorizontalAlignments.NotSet))
            Return output
        End Function

        ''' <summary>
        ''' Relative widths summing to 100. Nine columns (Nr, Name, Construction type, A, W, H, U,
        ''' e, A·U·e) when width and height are shown, seven otherwise.
        ''' </summary>
        Private Function GetSurfacesTableColumnWidths() As Single()
            If project.HeatingSettings.RoomSurfacesViewWidthHeight Then
                Return New Single() {5, 10, 45, 6, 6, 7, 7, 7, 7}
            Else
                Return New Single() {5, 10, 45, 10, 10, 10, 10}
            End If
        End Function

        Private Function GetSurfacesTable(surfaces As List(Of Surface)) As Documents.Table
            Dim output As New List(Of Documents.Element)

            'Create new table.
            Dim widths() As Single = GetSurfacesTableColumnWidths()
            Dim table As New Documents.Table(document.Sections.First.PageNetWidth, widths)

            ' Add header cells as group.
            table.AddCell(SimpleLocalization.L("Surfaces", "Επιφάνειες"), Nothing, headerColor, Style.HorizontalAlignments.NotSet, Style.VerticalAlignments.Center, widths.Count)

            'Add header cells.
            SurfaceTableHeaderCells.ForEach(Sub(h) table.AddCell(h, Nothing, headerColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center))

            ' Select is lazy, so the rows are written while Sum enumerates. Each element first
            ' adds its row number, so index 0 becomes "1", then adds its row cells. The row
            ' subtotals are summed into total.
            Dim total As Decimal = surfaces.Select(Function(s, index)
                                                       table.AddCell((index + 1).ToString, Nothing)
                                                       Return AddSurfaceRowCellValues(table, s)
                                                   End Function).Sum

            'Add total row
            Dim formula As String = " (Σ<sub>k</sub> A<sub>k</sub>·U<sub>k</sub>·e<sub>k</sub>) [W/K]"
            ' The label fills every column but the last, and the total goes in the last one; with
            ' 9 columns, the label spans 8.
            Dim columnsForTotal = widths.Count - 1
            table.AddCell(SimpleLocalization.L("Total surfaces", "Σύνολο επιφανειών") & formula, Nothing, headerColor, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Center, columnsForTotal)
            table.AddCell(total.ToString("N2"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Top)
            Return table
        End Function

        Private ReadOnly Property SurfaceTableHeaderCells As List(Of String)
            Get
                ' The labels are built as one comma-separated string and later split on commas, so
                ' every comma starts a new column. The vbCrLf pairs put each unit on a line under
                ' its symbol. This default gives 3 + 4 = 7 labels.
                Dim nn As String = "A<sub>k</sub>" & vbCrLf & vbCrLf & "[m²], U<sub>k</sub>" & vbCrLf & vbCrLf & "[W/m²·K], e<sub>k</sub>" & vbCrLf & vbCrLf & "[p.u.], A<sub>k</sub>·U<sub>k</sub>·e<sub>k</sub>" & vbCrLf & vbCrLf & "[W/K]"

                If project.HeatingSettings.RoomSurfacesViewWidthHeight Then
                    ' W and H sit between A and U to match the cell order in
                    ' AddSurfaceRowCellValues, giving 9 labels.
                    nn = "A<sub>k</sub>" & vbCrLf & vbCrLf & "[m²], W" & " [m], H" & " [m], U<sub>k</sub>" & vbCrLf & vbCrLf & "[W/m²·K], e<sub>k</sub>" & vbCrLf & vbCrLf & "[p.u.], A<sub>k</sub>·U<sub>k</sub>·e<sub>k</sub>" & vbCrLf & vbCrLf & "[W/K]"
                End If

                Dim names As String = "Nr., Name, Construction type, " & nn
                Dim gr As String = "α/α, Όνομα, Δομικό στοιχείο, " & nn

                ' Trim removes the spaces left around each piece after splitting.
                Dim output = SimpleLocalization.L(names, gr).Split(",")
                Return output.Select(Function(x) x.Trim).ToList
            End Get
        End Property

        Private Function AddSurfaceRowCellValues(table As Documents.Table, surface As Surface) As Decimal
            ' The coefficient uses the project room that owns the surface's architectural room.
            ' Single throws if no project room, or more than one, matches.
            Dim hrCalc As Room = project.Rooms.Single(Function(hr) hr.ArchRoom.Equals(surface.Room))

            table.AddCell(surface.Label)
            table.AddCell(surface.ElementTypeCodeAndDescription)
            table.AddCell(surface.Area.ToString("N2"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Top)
            If project.HeatingSettings.RoomSurfacesViewWidthHeight Then
                table.AddCell(surface.Width.ToString("N2"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Top)
                table.AddCell(surface.Height.ToString("N2"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Top)
            End If
            table.AddCell(surface.U.ToString("N3"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Top)

            ' e_k is rounded to 3 decimals for display only. The subtotal below is rounded on its
            ' own from GetSurfaceSubTotal, not from the rounded shown values.
            Dim el As Decimal = Math.Round(EN12831.GetSurfaceCoefficient(hrCalc, surface), 3)
            table.AddCell(el.ToString("N3"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Top)

            Dim subTotal As Decimal = Math.Round(EN12831.GetSurfaceSubTotal(hrCalc, surface), 2)
            table.AddCell(subTotal.ToString("N2"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Top)
            ' The rounded subtotal is returned so that the table total equals the sum of the
            ' values printed in the rows.
            Return subTotal
        End Function

        Private Function GetThermalBridgesTable(bridges As List(Of ThermalBridge)) As Documents.Table
            Dim output As New List(Of Documents.Element)

            'Create new table.
            Dim table As New Documents.Table(document.Sections.First.PageNetWidth, New Single() {5, 10, 45, 10, 10, 10, 10})

            ' Add new header cell as group.
            table.AddCell(SimpleLocalization.L("Thermal bridges", "Θερμογέφυρες"), Nothing, headerColor, Style.HorizontalAlignments.NotSet, Style.VerticalAlignments.Center, 7)

            ThermalBridgesTableHeaderCells.ForEach(Sub(h) table.AddCell(h, Nothing, headerColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center))

            Dim total As Decimal = bridges.Select(Function(b, index)
                                                      table.AddCell((index + 1).ToString, Nothing)
                                                      Return AddThermalBridgeRowCellValues(table, b)
                                                  End Function).Sum

            'Add total row
            Dim formula As String = " (Σ<sub>k</sub> Ψ<sub>k</sub>·l<sub>k</sub>·e<sub>l</sub>) [W/K]"
            ' The label spans the first 6 columns and the total sits in the 7th, shown to 3
            ' decimals.
            table.AddCell(SimpleLocalization.L("Total thermal bridges", "Σύνολο θερμογεφυρών") & formula, Nothing, headerColor, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Center, 6)

            table.AddCell(total.ToString("N" & 3 & ""), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Top)

            Return table
        End Function

        Private ReadOnly Property ThermalBridgesTableHeaderCells As List(Of String)
            Get
                ' Same comma-split scheme as the surfaces header: 3 fixed labels plus these 4.
                Dim nn As String = ("I<sub>k</sub>" & vbCrLf & vbCrLf & "[m], Ψ<sub>k</sub>" & vbCrLf & vbCrLf & "[W/m·K], e<sub>l</sub>" & vbCrLf & vbCrLf & "[p.u.], Ψ<sub>k</sub>·l<sub>k</sub>·e<sub>l</sub>" & vbCrLf & vbCrLf & "[W/K]")
                Dim names As String = "Nr., Name, Code/description, " & nn
                Dim gr As String = "α/α, Όνομα, Κωδικός/περιγραφή, " & nn

                Dim output() As String = SimpleLocalization.L(names, gr).Split(",")
                Return output.Select(Function(x) x.Trim).ToList
            End Get
        End Property

        Private Function AddThermalBridgeRowCellValues(table As Documents.Table, bridge As ThermalBridge) As Decimal
            table.AddCell(bridge.Name)
            table.AddCell(bridge.CodeAndLibName)
            table.AddCell(bridge.Length.ToString("N2"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Top)
            table.AddCell(bridge.Psi.ToString("N3"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Top)
            ' The e_l column shows the single project-wide EN12831 setting, so every bridge row
            ' prints the same value.
            table.AddCell(project.HeatingSettings.EN12831Settings.el.ToString("N3"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Center, Documents.Style.VerticalAlignments.Top)
            ' Unlike the surface subtotal, this value is not rounded before being returned, so the
            ' total adds up unrounded values and shows the result to 3 decimals.
            Dim subTotal As Decimal = EN12831.GetThermalBridgeSubTotal(project, bridge)
            table.AddCell(subTotal.ToString("N3"), Nothing, Color.Empty, Documents.Style.HorizontalAlignments.Right, Documents.Style.VerticalAlignments.Top)
            Return subTotal
        End Function

        ''' <summary>
        ''' Wraps the text in bold markup tags for the document's cell rendering.
        ''' </summary>
        Private Function B(text As String) As String
            Return $"<b>{text}</b>"
        End Function

        ''' <summary>
        ''' A single row across two columns (90/10): the bold label with the formula, then the bold
        ''' value to 3 decimals.
        ''' </summary>
        Private Function GetSumTable(title As String, sum As Decimal) As Documents.Table
            'Create new table.
            Dim table As New Documents.Table(document.Sections.First.PageNetWidth, New Single() {90, 10})

            'Add Total row.
            table.AddCell(B(title), Nothing, headerColor, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center)
            table.AddCell(B(sum.ToString("N" & 3 & "")), Nothing, Color.Empty, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center)

            Return table
        End Function
    End Class
End Namespace
