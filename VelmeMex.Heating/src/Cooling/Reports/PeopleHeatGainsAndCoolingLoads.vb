' Builds a portrait A4 report section for one room's occupants: room load data, the room transfer
' function coefficients, an hourly table of heat gains and cooling loads with daily totals, the
' formula text, and a chart. The hourly values are not computed here. They come ready-made in the
' supplied row list, which this class only formats and sums. The constructor stores its inputs,
' resolves unit labels and report settings, and then calls FillContent. FillContent appends every
' table in a fixed order. The chart comes from saving the supplied drawing document to a temporary
' PDF and embedding that file.
Imports VelmeMex.Documents
Imports System.Drawing
Imports VelmeMex.Heating.Cooling.AshraeLegacyFunctions

Namespace Cooling.Reports
Public Class PeopleHeatGainsAndCoolingLoads
    Inherits Section

#Region " Fields "

    Private _strings As Localization.LocalizedStrings
    Private _doc As Document
    Private _vdDoc As VectorDraw.Professional.vdObjects.vdDocument
    Private _RS As VelmeMex.Reports.Settings
    Private _project As HeatingProject
    Private _roomPeople As RoomPeople
    ''' <summary>
    ''' Precomputed hourly rows in display order; GetHeatGainsBodyTable prints one line per row and
    ''' sums them.
    ''' </summary>
    Private _tableRows As VelmeMex.DataTypes.TList(Of HeatGainAnalysisTableRow)
    ''' <summary>
    ''' Power unit label used as the unit heading of both value columns in the hourly table.
    ''' </summary>
    Private _unitP As String = ""
    Private _unitPa As String = ""

#End Region 'Fields

#Region " Construtors "

    ''' <summary>
    ''' The caller must have filled tmpDoc with the chart drawing beforehand, because it is saved
    ''' as-is when the chart table is built.
    ''' </summary>
    Public Sub New(document As Document, project As HeatingProject, people As RoomPeople, TableRows As VelmeMex.DataTypes.TList(Of HeatGainAnalysisTableRow), tmpDoc As VectorDraw.Professional.vdObjects.vdDocument)
        MyBase.New("", PageOrientations.Portrait, PaperSizes.A4)
        Me._strings = New Localization.LocalizedStrings(String.Format("rptAirLoads_{0}", Applications.Application.Current.Language))
        Me.Title = "Αναλυτικός υπολογισμός θερμικών κερδών και ψυκτικών φορτίων 24ώρου από ανθρώπους διά ακτινοβολίας"
        Me._doc = document
        Me._project = project
        Me._roomPeople = people
        Me._tableRows = TableRows
        Me._vdDoc = tmpDoc
        Me._RS = VelmeMex.Reports.Settings.Load
        Me._unitP = Units.UnitConverter.GetUnitDescription(Me._project.Units.Unit_Power)
        Me._unitPa = String.Format("[{0}/m²]", Units.UnitConverter.GetUnitDescription(Me._project.Units.Unit_Power, False))
        ' Must run last, since building the content reads every field assigned above.
        Me.FillContent()

    End Sub

#End Region 'Construtors

#Region " Public Methods "

    ''' <summary>
    ''' Feeds the base header/footer builder with the logo, footer and date from report settings,
    ''' the project name, and localized page-counter words.
    ''' </summary>
    Public Sub InitializeHeaderFooter()

        Dim slPage As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim slFrom As String = Applications.SimpleLocalization.L("from", "από")
        MyBase.InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, slPage, slFrom)

    End Sub

#End Region 'Public Methods

#Region " Private Methods "

    Private Sub FillContent()

        MyBase.ForceEvenPageCount = True

        ' Header and footer are set up before any content is appended.
        Me.InitializeHeaderFooter()
        'TITLE
        Me.Content.Add(Template.ReportSectionTitle(_doc, MyBase.PageNetWidth, MyBase.Title, "", ""))
        ' Single-space paragraphs in small styles act as vertical spacers between tables.
        Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))

        Me.Content.Add(Me.GetHeaderTable())
        Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel"), Style.HorizontalAlignments.Default))

        Me.Content.Add(Me.GetRoomPeopleDataTable())
        Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))

        Me.Content.Add(Me.GetRoomTransferFunctionTable())
        Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))

        Me.Content.Add(Me.GetHeatGainsBodyTable())

        ' Forces the formula and chart onto a fresh page after the hourly table.
        Me.Content.Add(New PageBreak())

        Me.Content.Add(Me.GetFormulaTable())
        Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))

        Me.Content.Add(Me.GetChartTable())


    End Sub
    Private Function GetHeaderTable() As Table

        ' Labels and values are matched by index, so both arrays must keep the same length and
        ' order.
        Dim hsl() As String = {Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"), Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"), Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
        Dim hcell() As String = {Me._project.FullName, Me._project.FullAddress, Me._project.Customer.FullName}

        Return MyBase.GetHeaderTableForProjectReport(_doc, hsl, hcell)

    End Function

    Function GetRoomPeopleDataTable() As Table

        ' Four equal columns hold two label/value pairs per row, so the six pairs below fill three
        ' rows under the title that spans all four columns.
        Dim ATable As New Table(MyBase.PageNetWidth, {25, 25, 25, 25})
        With ATable

            .AddCell("Δεδομένα εσωτερικού φορτίου δωματίου", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Centre, , 4)

            .AddCell("Δωμάτιο", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
            .AddCell(Me._roomPeople.Room.Name, _doc.GetStyle("Small"))

            .AddCell("Δραστηριότητα", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
            .AddCell(Me._roomPeople.ActivityName, _doc.GetStyle("Small"))

            .AddCell("Αριθμός ατόμων", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
            .AddCell(String.Format("{0}", Me._roomPeople.NoOfPeople), _doc.GetStyle("Small"))

            .AddCell("Αισθητό φορτίο ανά άτομο", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
            ' Rounded to whole watts for display, e.g. 75.4 shows as "75 W/person".
            .AddCell(String.Format("{0:N0} W/person", Me._roomPeople.SensibleWattPerPerson), _doc.GetStyle("Small"))

            .AddCell("Ποσοστό που ακτινοβολεί", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
            ' Printed with a percent sign and one decimal, so a stored 58 shows as "58.0 %",
            ' matching the /100 in the formula text.
            .AddCell(String.Format("{0:N1} %", Me._roomPeople.RadiantFraction), _doc.GetStyle("Small"))

            .AddCell("Χρονοπρόγραμμα", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
            .AddCell(Me._roomPeople.ScheduleName, _doc.GetStyle("Small"))

        End With

        Return ATable
    End Function

    Function GetRoomTransferFunctionTable() As Table

        Dim ATable As New Table(MyBase.PageNetWidth, {25, 60, 15})
        ' Coefficients are read by position: index 0 is w1, 1 is v0 and 2 is v1.
        Dim coefficients() As Double = RoomTransferFunctionCoefficients(Me._roomPeople.Room, 1)

        Dim w1 As Double = coefficients(0)
        Dim v0 As Double = coefficients(1)
        Dim v1 As Double = coefficients(2)

        With ATable

            .AddCell("Παράμετροι της συνάρτησης μεταφοράς του δωματίου (RTF)", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Centre, , 3)

            .AddCell("Κυκλοφορία προσαγ. αέρα", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
            .AddCell(Me._project.CoolingSettings.RTFAirCirculationName, _doc.GetStyle("Small"))
            ' Spans two rows, so the floor-mass row below supplies only two cells; its third
            ' column is already taken by this one.
            .AddCell(String.Format("w<sub>1</sub> = {0:N3}", w1), _doc.GetStyle("Small"), , Style.HorizontalAlignments.Centre, , , 2)

            .AddCell("Ειδική μάζα δαπέδου", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
            .AddCell(Me._project.CoolingSettings.RTFFloorMassName, _doc.GetStyle("Small"))

            .AddCell("Τύπος φωτιστικών, επίπλωσης", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
            .AddCell(String.Format("{0}", Me._project.CoolingSettings.RTFFurnishingName), _doc.GetStyle("Small"))
            .AddCell(String.Format("v<sub>0</sub> = {0:N3}", v0), _doc.GetStyle("Small"), , Style.HorizontalAlignments.Centre)

            .AddCell("Κατασκευή περιβλήματος", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
            .AddCell(String.Format("{0}", Me._project.CoolingSettings.RTFRoomEnvelopeName), _doc.GetStyle("Small"))
            .AddCell(String.Format("v<sub>1</sub> = {0:N3}", v1), _doc.GetStyle("Small"), , Style.HorizontalAlignments.Centre)

        End With

        Return ATable
    End Function

    Private Function GetHeatGainsBodyTable() As Table

        ' Two narrow columns for hour and schedule percentage, then two wide value columns.
        Dim ATable As New Table(MyBase.PageNetWidth, {15, 15, 35, 35})

        With ATable

            .AddCell("Φορτία 24ώρου από ανθρώπους διά ακτινοβολίας", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Centre, , 4)

            ' Active style, alignment and colour apply to every following AddCell call that leaves
            ' those arguments out.
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Centre
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            ' Spans the hour and percentage columns; "local hour" below spans three rows, so the
            ' symbol and unit rows supply only three cells each.
            .AddCell("Χρονοπρόγραμμα", , , , , 2)
            .AddCell("Θερμικά κέρδη από ανθρώπους διά ακτινοβολίας")
            .AddCell("Ψυκτικά φορτία από ανθρώπους διά ακτινοβολίας")

            .AddCell("Τοπική ώρα", , , , , , 3)
            .AddCell("Ποσοστό")
            .AddCell("Θερμικό κέρδος")
            .AddCell("Ψυκτικό φορτίο")

            .AddCells(New String() {"PCPEOP<sub>sched</sub>", "Q<sub>hg</sub>", "Q<sub>peop,rad</sub>"})
            .AddCells(New String() {"[%]", _unitP, _unitP})
            ' Clears the header shading so the data rows and total are unshaded.
            .Cell_ActiveBackColor = Color.Empty
            ' Both totals start at zero, so an empty row list prints only headers and a total row
            ' of 0.
            Dim TotalHeatGain As Double
            Dim TotalCoolingLoad As Double
            'ΓΙΑ ΚΑΘΕ ΩΡΑ

            For Each row As HeatGainAnalysisTableRow In Me._tableRows

                ' Displayed values are rounded, but the totals add the unrounded ones, so 10.4 +
                ' 10.4 shows as 10 and 10 with a total of 21.
                .AddCells(New String() {String.Format("{0}:00", row.LocalHour), String.Format("{0:N0}", row.SchedulePercent), String.Format("{0:N0}", row.HeatGain), String.Format("{0:N0}", row.CoolingLoad)})
                TotalHeatGain += row.HeatGain
                TotalCoolingLoad += row.CoolingLoad

            Next

            'ΣΥΝΟΛΟ
            .AddCell("Σύνολο 24ώρου", , , , , 2)
            ' Follows the two-column total label, placing both sums under their value columns.
            .AddCells(New String() {String.Format("{0:N0}", TotalHeatGain), String.Format("{0:N0}", TotalCoolingLoad)})


        End With

        Return ATable
    End Function

    Private Function GetFormulaTable() As Table

        ' One full-width column holds the title and the explanatory text.
        Dim ATable As New Table(MyBase.PageNetWidth, {100})
        With ATable
            .Cell_ActiveStyle = _doc.GetStyle("Small")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Centre
            .AddCell("Αισθητό φορτίο από ανθρώπους διά ακτινοβολίας (Q<sub>peop,rad</sub>)", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Centre)

            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
            ' Nothing for a Color equals Color.Empty, so the text cell is unshaded.
            .Cell_ActiveBackColor = Nothing
            ' Example of the formula: 4 people × 75 W × 58/100 × 100/100 = 174 W of radiant heat
            ' gain for that hour.
            Dim tx As String = "Tα θερμικά κέρδη του 24ώρου υπολογίζονται από την εξίσωση : " & vbCrLf & vbCrLf &
                                       "<b><i>Q<sub>peop,rad</sub>=NPEOPLE*SENS<sub>peop</sub>*(PCPEOP<sub>rad</sub>/100) *(PCPEOP<sub>sched</sub>/100)</b></i>" & vbCrLf & vbCrLf &
                                        "Όπου: " & vbCrLf &
                                        "- <i>NPEOPLE</i> = Αριθμός ατόμων στο Δωμάτιο" & vbCrLf &
                                        "- <i>SENS<sub>peop</sub></i> = Αισθητό φορτίο ανά άτομο" & vbCrLf &
                                        "- <i>PCPEOP<sub>rad</sub></i> = Ποσοστό από το φορτίο που ακτινοβολεί" & vbCrLf &
                                        "- <i>PCPEOP<sub>sched</sub></i> = Ποσοστό χρονοπρογράμματος" & vbCrLf & vbCrLf &
                                        "Κατόπιν, τα θερμικά κέρδη μετατρέπονται σε ψυκτικά φορτία με την βοήθεια της Συνάρτησης Μεταφοράς του Δωματίου (RTF=Room Transfer Function)"
            .AddCell(tx)

        End With

        Return ATable

    End Function

    Private Function GetChartTable() As Table

        Dim ATable As New Table(MyBase.PageNetWidth, {100})
        With ATable
            .AddCell("Διάγραμμα φορτίων 24ώρου", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Centre)

            ' The returned path is embedded directly; if the save fails it is an empty string.
            Dim tmpPDF As String = Me.GetCTPdf
            .AddCell(New PDFPage(tmpPDF, New Drawing.SizeF(15, 15)))

        End With

        Return ATable
    End Function
    Private Function GetCTPdf() As String
        ' A temporary .pdf path is requested and any leftover file there is removed, so the save
        ' below starts from no file.
        Dim fileName As String = Applications.Application.Current.Folders.GetTempFilepath(".pdf")
        If IO.File.Exists(fileName) Then IO.File.Delete(fileName)

        ' The Boolean result of SaveAs decides whether the path or an empty string is returned.
        Dim bRes As Boolean = _vdDoc.Document.SaveAs(fileName) '' save as
        If (bRes = True) Then

            Return fileName
        Else
            Return String.Empty
        End If
    End Function

#End Region 'Private Methods

End Class
End Namespace
