' Builds the report section on a room's heat losses to neighbouring spaces heated at a different
' temperature. GetElements is the entry point: it gathers the room's surfaces of that heating type
' and, if there are any, returns a heading, a per-surface table, a totals table and an empty
' spacer paragraph. Each surface row is filled by AddSurfaceRowCellValues, which looks up the
' matching project rooms and asks EN12831 for the subtotal. The total shown is read from the
' room's HTij rather than from the row sum. Both tables share the document's page width and the
' grey header colour.
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Documents
Imports VelmeMex.Applications

Namespace Reports.HeatLoad

Public Class RoomHeatLossesThroughDiffTemp

    Private doc As Document
    Private project As HeatingProject
    Private heatRoom As Room
    Private headerColor As Color = Color.FromArgb(240, 240, 240)

    Public Sub New(document As Document, project As HeatingProject, room As Room)
        Me.doc = document
        Me.project = project
        Me.heatRoom = room
    End Sub

    Friend Function GetElements() As List(Of VelmeMex.Documents.Element)

        Dim surfaces = heatRoom.GetSurfaces(SurfaceHeatingType.ToHeatedSpace_DifferentTemperature).ToList()
        Dim toBothSides = heatRoom.ArchRoom.ThermalBridges.Where(Function(b) (Not b.Surface Is Nothing AndAlso b.Surface.ContactType = SurfaceContactType.ToHeated) OrElse b.ContactType = SurfaceHeatingType.ToHeatedSpace_DifferentTemperature).ToList()

        ' With no surfaces the section is omitted entirely, including its heading.
        If Not surfaces.Any() Then Return New List(Of VelmeMex.Documents.Element)

        Dim elements As New List(Of VelmeMex.Documents.Element)
        Dim header = L("Heat losses to spaces heated at different temperatures", "Θερμικές απώλειες προς χώρους θερμαινόμενους σε διαφορετική θερμοκρασία") + " (H<sub>T,ij</sub>)"
        elements.Add(New Paragraph(header, doc.Heading3))
        If surfaces.Any() Then elements.Add(GetSurfacesTable(surfaces))
        elements.Add(GetSumTable())
        elements.Add(New Paragraph("", doc.Heading3))

        Return elements
    End Function

    Private Function GetSurfacesTable(surfaces As List(Of Surface)) As Table

        ' Seven columns whose widths 5, 10, 45, 10, 10, 10, 10 add up to 100.
        Dim st = New Table(doc.Sections.First().PageNetWidth, 5, 10, 45, 10, 10, 10, 10)
        ' The trailing 7 matches the column count, so the title fills the whole first row.
        st.AddCell(L("Surfaces", "Επιφάνειες"), Nothing, headerColor, , Style.VerticalAlignments.Center, 7)
        SurfaceTableHeaderCells.ForEach(Sub(h) st.AddCell(h, Nothing, headerColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center))

        ' Cells are only added when Sum enumerates the lazy Select. The row number is written
        ' first so it lands in column one, and index is zero-based, so the first surface shows 1.
        Dim SumHTij = surfaces.Select(Function(s, index)
                                          st.AddCell((index + 1).ToString(), Nothing, Nothing, Style.HorizontalAlignments.Center)
                                          Return AddSurfaceRowCellValues(st, s)
                                      End Function).Sum()

        Return st
    End Function

    Private ReadOnly Property SurfaceTableHeaderCells As List(Of String)
        Get
            ' vbCrLf puts each unit on its own line under its symbol inside the header cell.
            Dim units = String.Format("f<sub>ij</sub>{0}[p.u.], A<sub>k</sub>{1}[m²], U<sub>k</sub>{2}[W/m²·K], f<sub>ij</sub>·A<sub>k</sub>·U<sub>k</sub>{3}[W/K]", vbCrLf, vbCrLf, vbCrLf, vbCrLf)

            Dim res = "Nr., Name, Construction type, " & units

            Dim reslocal = "α/α, Όνομα, Δομικό στοιχείο, " & units

            ' Splitting on commas yields the seven column captions, so no caption may itself
            ' contain a comma.
            Dim local = L(res, reslocal).Split(","c)
            Return local.Select(Function(x) x.Trim()).ToList()
        End Get
    End Property

    Private Function AddSurfaceRowCellValues(tbl As Table, surf As Surface) As Decimal
        ' Single throws unless exactly one project room wraps the surface's room. The same holds
        ' for the adjacent space below.
        Dim hr = project.Rooms().Single(Function(r) r.ArchRoom.Equals(surf.Room))
        tbl.AddCell(surf.Label)
        tbl.AddCell(surf.ElementTypeCodeAndDescription)
        ' The message spans the four value columns, and the row adds 0 to the sum.
        If surf.AdjacentSpace Is Nothing Then
            tbl.AddCell("Δεν έχετε ορίσει Όμορο χώρο", Nothing, Nothing, , , 4)
            Return 0
        End If

        Dim adjHr = project.Rooms().Single(Function(r) r.ArchRoom.Equals(surf.AdjacentSpace))
        Dim fij = heatRoom.fij(adjHr)
        tbl.AddCell(Math.Round(fij, 3).ToString("N3"), Nothing, Nothing, Style.HorizontalAlignments.Center)
        tbl.AddCell(surf.Area.ToString("N2"), Nothing, Nothing, Style.HorizontalAlignments.Center)
        tbl.AddCell(surf.U.ToString("N3"), Nothing, Nothing, Style.HorizontalAlignments.Center)

        ' Rounded before display and summing, e.g. 3.456 becomes 3.46.
        Dim subTotal = VelmeMex.TSystem.Double.Round(EN12831.GetSurfaceSubTotal(hr, surf), 2)
        tbl.AddCell(subTotal.ToString("N" & 2), Nothing, Nothing, Style.HorizontalAlignments.Right)

        Return subTotal
    End Function

    ''' <summary>
    ''' Wraps text in bold markup for the table cells.
    ''' </summary>
    Private Function b(text As String) As String
        Return String.Format("<b>{0}</b>", text)
    End Function

    Private Function GetSumTable() As Table
        Dim sum = "H<sub>T,ij</sub> = Σ<sub>k</sub> f<sub>ij</sub>·A<sub>k</sub>·U<sub>k</sub>"
        Dim headerText = L("Total heat loss coefficient through spaces at different temperature ", "Σύνολο θερμικών απωλειών προς χώρους θερμαινόμενους σε διαφορετική θερμοκρασία ")
        ' Two columns: a 90-wide label and a 10-wide value.
        Dim sumTable = New Table(doc.Sections.First().PageNetWidth, 90, 10)
        sumTable.AddCell(b($"{headerText} ({sum})"), Nothing, headerColor, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center)
        ' Shows the room's own HTij to three decimals, e.g. 12.3456 as 12.346.
        sumTable.AddCell(b(heatRoom.HTij.ToString("N" & 3)), Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center)
        ' Assigning to the function name sets the return value.
        GetSumTable = sumTable
    End Function

End Class

End Namespace
