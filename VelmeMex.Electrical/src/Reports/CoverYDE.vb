' Builds a cover page section for a project file. It starts with a centered, underlined heading
' between blank paragraphs. It then adds a borderless two-column table of building, owner,
' address, electrician, supply and protocol data. Everything is assembled in the constructor from
' the project object, and the first page has no header or footer.
Imports VelmeMex.Documents

Namespace Reports
    Public Class CoverYDE : Inherits Documents.Section
        Public Sub New(ByVal doc As Documents.Document, ByVal project As ElectricalProject)
            MyBase.New("Εξώφυλλο", Documents.Section.PageOrientations.Portrait, Documents.Section.PaperSizes.A4)
            Me.FirstPageHeader = Nothing
            Me.FirstPageFooter = Nothing
            Me.ForceEvenPageCount = False

            Me.Content.Add(New Documents.Paragraph(" ", doc.GetStyle(Style.StyleType.Paragraph), Style.HorizontalAlignments.Center))
            Me.Content.Add(New Documents.Paragraph(" ", doc.GetStyle(Style.StyleType.Paragraph), Style.HorizontalAlignments.Center))
            Me.Content.Add(New Documents.Paragraph("<u>Φάκελος ΥΔΕ</u>", doc.GetStyle(Style.StyleType.Paragraph), Style.HorizontalAlignments.Center))
            Me.Content.Add(New Documents.Paragraph(" ", doc.GetStyle(Style.StyleType.Paragraph), Style.HorizontalAlignments.Center))
            Me.Content.Add(New Documents.Paragraph(" ", doc.GetStyle(Style.StyleType.Paragraph), Style.HorizontalAlignments.Center))

            ' The style is registered only when absent, so building several covers on one document
            ' does not add it twice. The table below uses Arial14, which is not created here.
            If doc.GetStyle("Arial13") Is Nothing Then doc.Styles.Add(New Documents.Style("Arial13", Documents.Style.StyleType.Text, "Arial", 13, Documents.Style.HorizontalAlignments.Stretch, False, False, False, 0, 0))

            Dim electrician = project.Electrician
            ' Fields are joined with CRLF, so the electrician's name, specialty, license, contact
            ' and tax details appear as separate lines inside one cell.
            Dim vermEngineer As String = electrician.Name & vbCrLf & electrician.Eidikotita & vbCrLf & "ΑΡ.ΑΔΕΙΑΣ : " & electrician.License _
                    & "      ΑM.ΦΟΡΕΑ : " & electrician.NoForea & vbCrLf & "Τηλ. : " & electrician.Phone & "   Κινητό : " & electrician.Mobile & vbCrLf & "Α.Φ.Μ : " & electrician.AFM & "           Δ.Ο.Υ :  " & electrician.DOY

            Dim tableYDE As New Documents.Table(PageNetWidth, 25, 75)
            tableYDE.Cell_ActiveStyle = doc.GetStyle("Arial14")
            ' Each two-string AddCells call fills one row: a label, then the value wrapped in bold
            ' tags.
            tableYDE.AddCells(New String() {"Οικοδομή", "<b>" & project.Name & "</b>"})
            ' Owner and user rows appear only when their flags are set; the AFM row after them is
            ' always added.
            If project.YDE.OwnerCheck = True Then tableYDE.AddCells(New String() {"Ιδιοκτήτης", "<b>" & project.YDE.OwnerName & "</b>"})
            If project.YDE.UserCheck = True Then tableYDE.AddCells(New String() {"Χρήστης", "<b>" & project.YDE.UserName & "</b>"})
            tableYDE.AddCells(New String() {"ΑΦΜ", "<b>" & project.YDE.OwnerAFM & "</b>"})
            tableYDE.AddCells(New String() {"Δήμος/Κοινότητα", "<b>" & project.YDE.Municipality & "</b>"})
            tableYDE.AddCells(New String() {"Περιοχή", "<b>" & project.YDE.Location & "</b>"})
            tableYDE.AddCells(New String() {"Οδος αριθμος", "<b>" & project.YDE.Street & " " & project.YDE.ApartmentNumber & "</b>"})
            tableYDE.AddCells(New String() {"Ηλεκτρολόγος", "<b>" & vermEngineer & "</b>"})
            tableYDE.AddCells(New String() {"Αρ. Παροχής", "<b>" & project.YDE.PPCNo & "</b>"})
            tableYDE.AddCells(New String() {"Αρ. Πρωτοκόλλου ελέγχου", "<b>" & project.InspectionProtocol.No & "</b>"})
            tableYDE.AddCells(New String() {"Αρ. Έκθεσης παράδοσης", "<b>" & project.OtherReports.HandoverNo & "</b>"})
            tableYDE.AddCells(New String() {"Ημερομηνία", "<b>" & project.YDE.YpobolisDate & "</b>"})
            ' Borders are cleared after all rows are added, so the table prints without borders.
            tableYDE.ClearBorders()
            Me.Content.Add(tableYDE)
        End Sub
    End Class
End Namespace
