' Produces the PV technical report as a section whose content is built on demand. The constructor
' only stores the document and project and sets the title. FillContent then writes the title, the
' project name, and one table with a row per PV string and a totals row.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements

Namespace Installations.Reports
    ''' <summary>
    ''' The technical report of the photovoltaic (net-metering) system of the file: one row per PV
    ''' string (the string, the node it feeds, its modules, peak power, area and cable length)
    ''' with the totals of the system.
    ''' </summary>
    Public Class PVTechnicalReport
        Inherits Section
        Implements IDeferredProduction

        ''' <summary>
        ''' Only its PlainStyle is used here, for every paragraph and cell.
        ''' </summary>
        Private ReadOnly _Doc As Document
        Private ReadOnly _Project As ElectricalProject

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        Public Sub New(document As Document, project As ElectricalProject)
            MyBase.New("")
            _Doc = document
            _Project = project
            Title = SimpleLocalization.L("PV system technical report", "Τεχνική έκθεση φωτοβολταϊκού συστήματος")
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Cleared first so that filling again does not repeat the tables.
            Content.Clear()
            Content.Add(New Paragraph(Title, _Doc.PlainStyle))
            Content.Add(New Paragraph(String.Format("{0}: {1}", SimpleLocalization.L("Project", "Έργο"), _Project.Name), _Doc.PlainStyle))

            ' Six relative widths: the two name columns get 22 each and the four numeric columns
            ' 14 each.
            Dim tbl As New Table(PageNetWidth, New Single() {22, 22, 14, 14, 14, 14})
            For Each h In {SimpleLocalization.L("PV string", "Φ/Β στοιχειοσειρά"), SimpleLocalization.L("Fed node", "Κόμβος"),
                           SimpleLocalization.L("Modules", "Πάνελ"), "kWp", SimpleLocalization.L("Area (m²)", "Εμβαδόν (m²)"),
                           SimpleLocalization.L("Cable (m)", "Καλώδιο (m)")}
                tbl.AddCell($"<b>{h}</b>", _Doc.PlainStyle)
            Next
            ' Modules, kWp and area are summed for the totals row. Cable length has no total, so
            ' its cell stays blank.
            Dim modules As Integer = 0
            Dim kWp As Double = 0, area As Double = 0
            For Each s As PVString In _Project.GetPVStrings
                tbl.AddCell(s.Name, _Doc.PlainStyle)
                tbl.AddCell(If(s.ParentNode Is Nothing, "", s.ParentNode.Name), _Doc.PlainStyle)
                tbl.AddCell(s.NoOfModulesFinal.ToString, _Doc.PlainStyle)
                ' The totals add the unrounded values, so a total can differ in its last digit
                ' from the sum of the printed rows. For example, 1.004 + 1.004 prints as 1.00 and
                ' 1.00 but totals 2.01.
                tbl.AddCell(String.Format("{0:N2}", s.kWp), _Doc.PlainStyle)
                tbl.AddCell(String.Format("{0:N1}", s.Area), _Doc.PlainStyle)
                tbl.AddCell(String.Format("{0:N1}", s.CableLength), _Doc.PlainStyle)
                modules += s.NoOfModulesFinal
                kWp += s.kWp
                area += s.Area
            Next
            tbl.AddCell($"<b>{SimpleLocalization.L("Total", "Σύνολο")}</b>", _Doc.PlainStyle)
            tbl.AddCell("", _Doc.PlainStyle)
            tbl.AddCell($"<b>{modules}</b>", _Doc.PlainStyle)
            tbl.AddCell($"<b>{kWp:N2}</b>", _Doc.PlainStyle)
            tbl.AddCell($"<b>{area:N1}</b>", _Doc.PlainStyle)
            tbl.AddCell("", _Doc.PlainStyle)
            Content.Add(tbl)
        End Sub
    End Class
End Namespace
