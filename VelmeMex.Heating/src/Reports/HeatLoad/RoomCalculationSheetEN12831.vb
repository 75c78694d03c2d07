' Builds the EN 12831 heat load calculation sheet for one room as an ordered list of document
' elements: headings, a room information table, the four transmission loss sections, summary
' tables for transmission, ventilation and reheat, and the final result. The constructor must run
' first: it takes the target document and room, loads the language-specific string resource, and
' makes sure a bold style exists. GetElements then calls the private builders in a fixed order and
' returns their output, which the caller inserts into the document. The room and project values
' shown here are read as they are; this code only formats and labels them.
Imports VelmeMex.Heating.Reports.HeatLoad
Imports VelmeMex.Localization
Imports VelmeMex.Applications

Namespace Reports.HeatLoad
Public Class RoomCalculationSheetEN12831

#Region " Members "

    ''' <summary>
    ''' String resource chosen in the constructor from the application's current language; the
    ''' "%%Key%%" lookups throughout the sheet read from it.
    ''' </summary>
    Private _strings As LocalizedStrings

    Private document As Documents.Document

    ''' <summary>
    ''' Taken from the room in the constructor, so the sheet always reports the project that owns
    ''' the room; the u property reads its units.
    ''' </summary>
    Private project As HeatingProject

    Private room As Room

    ''' <summary>
    ''' Light grey fill for the label cells of the room information table; value cells keep the
    ''' default background.
    ''' </summary>
    Private headerColor As Color = Color.FromArgb(240, 240, 240)

    ''' <summary>
    ''' Bold variant of the document's plain style, used for highlighted result rows and the
    ''' correction factor documentation heading.
    ''' </summary>
    Private plainBold As Documents.Style

#End Region

#Region " Constructor "

    Public Sub New(ByVal document As Documents.Document, room As Room)

        ' The resource name ends with the current language, so each language needs its own
        ' resource for the "%%...%%" keys to resolve.
        _strings = New LocalizedStrings(String.Format("Heating\rptHeatLossesDetailsEN12831_{0}", VelmeMex.Applications.Application.Current.Language))

        Me.project = room.Project

        Me.room = room

        Me.document = document

        ' The style is looked up by name first so that repeated sheets in the same document share
        ' one "PlainBold" style.
        Me.plainBold = document.GetStyle("PlainBold")

        If Me.plainBold Is Nothing Then
            ' When the document has no such style, a copy of the plain style is made bold and
            ' registered. Later sheets for other rooms in the same document then find it and do
            ' not add a duplicate.
            Me.plainBold = document.PlainStyle.Copy()
            Me.plainBold.Bold = True
            document.Styles.Add(Me.plainBold)
        End If

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns the sheet in reading order. The ventilation section without a system is always
    ''' included, and the section with a mechanical system is added only for mechanically ventilated
    ''' rooms. The correction factor section may add nothing.
    ''' </summary>
    Friend Function GetElements() As IEnumerable(Of Documents.Element)

        Dim strSubscript As String

        Dim elements = New List(Of Documents.Element)

        ' Both language variants of the heading carry the room name, so the sheet can be
        ' identified when several rooms are printed one after another.
        strSubscript = SimpleLocalization.L(String.Format("Heat load calculation ({0})", room.Name), String.Format("Υπολογισμός θερμικού φορτίου ({0})", room.Name))

        elements.Add(New Documents.Paragraph(strSubscript, document.Heading2))

        ' Add Room Information

        elements.Add(Me.GetRoomInfoTable)

        ' Each of the four loss helpers gets the same document, project and room, and its elements
        ' are appended in turn. Their coefficients are the H_T,ie, H_T,iue, H_T,ig and H_T,ij
        ' terms summed in the table that follows.
        Dim roomHeatLossesToExterior As New RoomHeatLossesToExterior(document, project, room)

        elements.AddRange(roomHeatLossesToExterior.GetElements())

        Dim roomHeatLossesThroughUnheated As New RoomHeatLossesThroughUnheated(document, project, room)

        elements.AddRange(roomHeatLossesThroughUnheated.GetElements())

        Dim roomHeatLossesThroughTheGround As New RoomHeatLossesThroughTheGround(document, project, room)

        elements.AddRange(roomHeatLossesThroughTheGround.GetElements())

        Dim roomHeatLossesThroughDiffTemp As New RoomHeatLossesThroughDiffTemp(document, project, room)

        elements.AddRange(roomHeatLossesThroughDiffTemp.GetElements())

        elements.Add(Me.GetHeatLossSumTable())

        elements.AddRange(Me.GetDesignVentilationbyNaturalVentilationTable())

        ' Only a room whose VentilationSystem is Mechanical gets the second ventilation table; any
        ' other value leaves the natural ventilation section alone.
        If room.VentilationSystem = Room.SystemsOfVentilation.Mechanical Then elements.AddRange(Me.GetDesignVentilationbyMechanicalVentilation())

        elements.AddRange(GetReheatCapacityTable())

        elements.AddRange(GetHeatLoadResult())

        elements.AddRange(GetHeatLoadResultWithCorrectionFactor())

        Return elements

    End Function

    ''' <summary>
    ''' Four-column table (widths 20/32/20/28) holding three rows of two label/value pairs each:
    ''' room and floor area, level and volume, flat and design internal temperature. Labels get the
    ''' grey header fill.
    ''' </summary>
    Private Function GetRoomInfoTable() As Documents.Table

        Dim table As Documents.Table

        table = New Documents.Table(document.Sections.First().PageNetWidth, New Single() {20, 32, 20, 28})

        With table

            .AddCell(_strings.LocalizedString("%%Room%%"), , Me.headerColor, , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(room.Name, , , , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(_strings.LocalizedString("%%FloorArea%%"), , Me.headerColor, , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            ' Area is shown with two decimals followed by the project's area unit, e.g. 23.456
            ' becomes "23.46" plus the unit text.
            .AddCell(String.Concat(room.Area.ToString("N2"), " ", Me.u.AreaUnit), , , , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(_strings.LocalizedString("%%Level%%"), , Me.headerColor, , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(room.ArchRoom.Floor.Name, , , , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(_strings.LocalizedString("%%RoomVolume%%"), , Me.headerColor, , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(String.Concat(room.ArchRoom.Volume.ToString("N2"), " ", Me.u.VolumeUnit), , , , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(_strings.LocalizedString("%%Appartment%%"), , Me.headerColor, , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            ' A room that belongs to no flat still gets a value cell with a fixed text, so the
            ' label/value pairing of the grid is kept.
            If room.ArchRoom.Flat IsNot Nothing Then
                .AddCell(room.ArchRoom.Flat.Name, , , , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            Else
                .AddCell(SimpleLocalization.L("Without flat", "Χωρίς διαμέρισμα."), , , , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            End If

            .AddCell(SimpleLocalization.L("Design internal temperature", "Εσωτερική θερμ. σχεδιασμού"), , Me.headerColor, , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(String.Concat(room.Thita_I.ToString("N1"), " ", Me.u.TemperatureUnit), , , , , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

        End With

        Return table

    End Function

    ''' <summary>
    ''' Five-column summary: the total transmission coefficient row, the temperature data block,
    ''' then the design transmission loss row. In each result row the caption covers four columns
    ''' (span argument 4) and the bold value sits in the fifth.
    ''' </summary>
    Private Function GetHeatLossSumTable() As Documents.Table

        Dim innerText As String

        Dim subscriptText As String

        Dim text As String

        Dim table As Documents.Table

        innerText = SimpleLocalization.L("Total transmission heat loss coefficient ", "Σύνολο συντελεστών θερμικών απωλειών από μεταφορά ")

        subscriptText = "H<sub>T,i</sub> = H<sub>T,ie</sub> + H<sub>T,iue</sub> + H<sub>T,ig</sub> + H<sub>T,ij</sub>"

        table = New Documents.Table(document.Sections.First().PageNetWidth, New Single() {40, 15, 15, 15, 15})

        table.AddCell(b(innerText & subscriptText & " [W/K]"), , , , , 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

        ' H_T,i is shown with two decimals and right-aligned, while the transmission loss Φ_T,i
        ' below is shown as a whole number.
        table.AddCell(b(room.HTi.ToString("N2")), , , Documents.Style.HorizontalAlignments.right, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

        ' Add temperatures

        Me.AddTemperatureData(table)

        innerText = SimpleLocalization.L("Design transmission heat loss", "Σύνολο θερμικών απωλειών από μεταφορά ")

        text = "Φ<sub>T,i</sub> = H<sub>T,i</sub>·(θ<sub>int,I</sub>-θ<sub>e</sub>) "

        table.AddCell(b(innerText & text & " [W]"), , , , , 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

        table.AddCell(b(room.PhiTI.ToString("N" & 0)), , , Documents.Style.HorizontalAlignments.right, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

        ' A blank row spanning all five columns closes the table and leaves space before the next
        ' section.
        table.AddCell(" ", , , , Documents.Style.VerticalAlignments.Middle, 5, 1, 0.02, 0, 0, 0, 0.05, 0.05, 0.05, 0.05)

        Return table

    End Function

    ''' <summary>
    ''' Adds a full-width title row and then one row per temperature. Each row has exactly five
    ''' cells (label, symbol, unit, value and an empty filler) so it fills the five-column table.
    ''' </summary>
    Private Sub AddTemperatureData(table As Documents.Table)

        table.AddCell(SimpleLocalization.L("Temperature data", "Δεδομένα θερμοκρασιών"), , , , , 5, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

        ' Each tuple holds the label, the symbol markup and the value already formatted without
        ' decimals. The difference is computed here from the room and project values, e.g. θint 20
        ' and θe -5 give "25".
        Dim properties = New List(Of Tuple(Of String, String, String)) From {
            Tuple.Create(SimpleLocalization.L("Design external temperature", "Εξωτερική θερμοκρασία σχεδιασμού"), "θ<sub>e</sub>", project.HeatingSettings.THITA_e.ToString("N0")),
            Tuple.Create(SimpleLocalization.L("Design internal temperature", "Εσωτερική θερμοκρασία σχεδιασμού"), "θ<sub>int,I</sub>", room.Thita_I.ToString("N0")),
            Tuple.Create(SimpleLocalization.L("Design temperature difference", "Διαφορά θερμοκρασίας σχεδιασμού"), "θ<sub>int,I</sub>-θ<sub>e</sub>", (room.Thita_I - project.HeatingSettings.THITA_e).ToString("N0"))}

        For Each prop In properties
            table.AddCell(prop.Item1, , , Documents.Style.HorizontalAlignments.center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            table.AddCell(prop.Item2, , , Documents.Style.HorizontalAlignments.center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            table.AddCell(u.TemperatureUnit, , , Documents.Style.HorizontalAlignments.center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            table.AddCell(prop.Item3, , , Documents.Style.HorizontalAlignments.center, , 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            table.AddCell("", , , , Documents.Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        Next

    End Sub

    ''' <summary>
    ''' Wraps text in the same inline markup the sheet uses for &lt;sub&gt;, so the document renders
    ''' it bold.
    ''' </summary>
    Private Function b(text As String) As String
        Return String.Format("<b>{0}</b>", text)
    End Function

    ''' <summary>
    ''' Natural ventilation block: volume, minimum air change, infiltration inputs, the larger of
    ''' the two flows, the coefficient H_v,i and the loss Φ_V,i. The last row is bold. The result is
    ''' a Heading3 paragraph followed by the table.
    ''' </summary>
    Private Function GetDesignVentilationbyNaturalVentilationTable() As IEnumerable(Of Documents.Element)

        Dim table As New Documents.Table(document.Sections.First().PageNetWidth, New Single() {50, 30, 10, 10})

        With table

            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left

            .Cell_ActiveBackColor = Nothing

            Dim vminFormula = "q<sub>v,min,i</sub> = V<sub>i</sub>·n<sub>min,i</sub>"

            Dim vinfFormula = "q<sub>v,inf,i</sub> = 2 · V<sub>i</sub> · n<sub>50</sub> · e · ε"

            Dim viFormula = "q<sub>v,i</sub> = max(q<sub>v,inf,i</sub> , q<sub>v,min,i</sub>)"

            ' The coefficient 0.34 is formatted with the current culture, so it may print as
            ' "0,34" where the comma is the decimal separator.
            Dim hviFormula = String.Format("H<sub>v,i</sub> = {0} ·q<sub>v,i</sub>", 0.34.ToString("N2"))

            Dim phiviFormula = "Φ<sub>V,i</sub> = H<sub>V,i</sub>·(θ<sub>int,i</sub> - θ<sub>e</sub>)"

            AddRow(table, _strings.LocalizedString("%%RD2_1%%"), "V<sub>i</sub>", String.Format("{0:N2}", room.ArchRoom.Volume), u.VolumeUnit, False)

            AddRow(table, _strings.LocalizedString("%%RD2_2%%"), "n<sub>min,i</sub>", String.Format("{0:N2}", room.n_min), "1/h", False)

            AddRow(table, _strings.LocalizedString("%%RD2_3%%"), vminFormula, String.Format("{0:N2}", room.Vmin_i), "m³/h", False)

            AddRow(table, _strings.LocalizedString("%%RD2_4%%"), "n<sub>50</sub>", project.HeatingSettings.EN12831Settings.n50.ToString("N2"), "1/h", False)

            AddRow(table, _strings.LocalizedString("%%RD2_5%%"), "e", String.Format("{0:N2}", room.e), "", False)

            AddRow(table, _strings.LocalizedString("%%RD2_6%%"), "ε", String.Format("{0:N2}", room.epsilon), "", False)

            AddRow(table, _strings.LocalizedString("%%RD2_7%%"), vinfFormula, String.Format("{0:N2}", room.Vinf_i), "m³/h", False)

            AddRow(table, _strings.LocalizedString("%%RD2_8%%"), viFormula, String.Format("{0:N2}", room.Vi), "m³/h", False)

            ' H_v,i is shown with one decimal here, while the mechanical table shows it with two.
            AddRow(table, _strings.LocalizedString("%%RD2_9%%"), hviFormula, String.Format("{0}", room.Hvi.ToString("N" & 1)), u.HeatTransferUnit, False)

            AddRow(table, _strings.LocalizedString("%%RD2_10%%"), phiviFormula, String.Format("{0:N0}", room.PhiVI), u.PowerUnit, True)

        End With

        Dim parText = String.Format("{0} Φ<sub>v,i</sub>", SimpleLocalization.L("Design ventilation heat loss without ventilation system", "Θερμικές απώλειες σχεδιασμού από αερισμό χωρίς σύστημα μηχανικού αερισμού"))

        Dim item = New Documents.Paragraph(parText, document.Heading3)

        Return {item, table}

    End Function

    ''' <summary>
    ''' Mechanical ventilation block. Unlike the natural table it has no minimum air change rows,
    ''' and it adds exhaust and supply flows, supply temperature and the reduction factor f_v,i. The
    ''' loss row is not bold and is shown with one decimal.
    ''' </summary>
    Private Function GetDesignVentilationbyMechanicalVentilation() As IEnumerable(Of Documents.Element)

        Dim table As New Documents.Table(document.Sections.First().PageNetWidth, New Single() {50, 30, 10, 10})

        With table

            .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left

            .Cell_ActiveBackColor = Nothing

            Dim vminFormula = "q<sub>v,min,i</sub> = V<sub>i</sub>·n<sub>min,i</sub>"

            Dim vinfFormula = "q<sub>v,inf,i</sub> = 2 · V<sub>i</sub> · n<sub>50</sub> · e · ε"

            Dim fviFormula = "f<sub>v,i</sub> = (θ<sub>int,i</sub> - θ<sub>su,i</sub>)/(θ<sub>e</sub> - θ<sub>int,i</sub>)"

            Dim viFormula = "q<sub>v,i</sub> = q<sub>v,inf,i</sub> + q<sub>v,su,i</sub> · f<sub>v,i</sub> + q<sub>v,mech,inf,i</sub>"

            Dim hviFormula = "H<sub>v,i</sub> = 0.34 ·V'<sub>i</sub>"

            Dim phiviFormula = "Φ<sub>V,i</sub> = H<sub>V,i</sub>·(θ<sub>int,i</sub> - θ<sub>e</sub>)"

            AddRow(table, _strings.LocalizedString("%%RD2_1%%"), "V<sub>i</sub>", String.Format("{0:N2}", room.ArchRoom.Volume), u.VolumeUnit, False)

            AddRow(table, _strings.LocalizedString("%%RD2_4%%"), "n<sub>50</sub>", project.HeatingSettings.EN12831Settings.n50.ToString("N2"), "1/h", False)

            AddRow(table, _strings.LocalizedString("%%RD2_5%%"), "e<sub>i</sub>", String.Format("{0:N2}", room.e), "", False)

            AddRow(table, _strings.LocalizedString("%%RD2_6%%"), "ε", String.Format("{0:N2}", room.epsilon), "", False)

            AddRow(table, _strings.LocalizedString("%%RD2_7%%"), vinfFormula, String.Format("{0:N2}", room.Vinf_i), "m³/h", False)

            AddRow(table, SimpleLocalization.L("Exhaust air flow rate", "Παροχή αέρα απαγωγής"), "q<sub>v,ex,i</sub>", String.Format("{0:N1}", room.Vex_i), "m³/h", False)

            AddRow(table, SimpleLocalization.L("Supply air flow rate", "Παροχή αέρα προσαγωγης"), "q<sub>v,su,i</sub>", String.Format("{0:N1}", room.Vsu_i), "m³/h", False)

            AddRow(table, SimpleLocalization.L("Supply air temperature", "Θερμοκρασία αέρα προσαγωγης"), "θ<sub>su,i</sub>", String.Format("{0:N1}", room.thitasu_i), u.TemperatureUnit, False)

            AddRow(table, SimpleLocalization.L("Temperature reduction factor", "Συντελεστής μείωσης θερμοκρασίας"), fviFormula, String.Format("{0:N2}", room.fV_i), "", False)

            ' The two surplus exhaust rows show their symbols with empty value and unit cells.
            AddRow(table, SimpleLocalization.L("Building surplus exhaust air flow rate ", "Πλεονάζων αέρας εξαγωγής κτηρίου"), "q<sub>v,mech,inf</sub>", "", "", False)

            AddRow(table, SimpleLocalization.L("Room surplus exhaust air flow rate ", "Πλεονάζων αέρας εξαγωγής δωματίου"), "q<sub>v,mech,inf,i</sub>", "", "", False)

            AddRow(table, SimpleLocalization.L("Room total air flow rate", "Συνολική παροχή αέρα δωματίου"), viFormula, String.Format("{0:N2}", room.Vi), "m³/h", False)

            AddRow(table, _strings.LocalizedString("%%RD2_9%%"), hviFormula, String.Format("{0:N2}", room.Hvi), u.HeatTransferUnit, False)

            AddRow(table, _strings.LocalizedString("%%RD2_10%%"), phiviFormula, String.Format("{0:N1}", room.PhiVI), u.PowerUnit, False)

        End With

        Dim parText = String.Format("{0} Φ<sub>v,i</sub>", SimpleLocalization.L("Design ventilation heat loss with ventilation system", "Θερμικές απώλειες σχεδιασμού από αερισμό με σύστημα μηχανικού αερισμού"))

        Dim item = New Documents.Paragraph(parText, document.Heading3)

        Return {item, table}

    End Function

    ''' <summary>
    ''' Reheat capacity: room area, the project's reheat factor and the resulting Φ_RH,i = f_RH·A_i.
    ''' The result row is bold and shown as a whole number.
    ''' </summary>
    Private Function GetReheatCapacityTable() As IEnumerable(Of Documents.Element)

        Dim table As New Documents.Table(document.Sections.First().PageNetWidth, New Single() {50, 30, 10, 10})

        With table

            ' The bold argument is omitted here, so it defaults to False like the explicit rows
            ' below.
            AddRow(table, _strings.LocalizedString("%%RD3_1%%"), "A<sub>i</sub>", String.Format("{0:N2}", room.Area), u.AreaUnit)

            AddRow(table, _strings.LocalizedString("%%RD3_2%%"), "f<sub>RH</sub>", project.HeatingSettings.EN12831Settings.ReheatFactor.ToString("N2"), "W/m2", False)

            AddRow(table, _strings.LocalizedString("%%RD3_3%%"), "Φ<sub>RH,i</sub> = f<sub>RH</sub>·A<sub>i</sub>", String.Format("{0:N0}", room.PhiRHi), u.PowerUnit, True)

        End With

        Dim parText = _strings.LocalizedString("%%ReheatCapacity%%")

        Dim item = New Documents.Paragraph(parText, document.Heading3)

        Return {item, table}

    End Function

    Private Function GetHeatLoadResult() As IEnumerable(Of Documents.Element)

        Dim table As New Documents.Table(document.Sections.First().PageNetWidth, New Single() {50, 30, 10, 10})

        ' The total is rounded to a whole number and printed with the plain "{0}" format, so
        ' unlike the N0 values elsewhere it has no group separators, e.g. 12345.6 prints as
        ' "12346".
        AddRow(table, _strings.LocalizedString("%%RD4_1%%"), "Φ<sub>HL,i</sub> = Φ<sub>T,i</sub> + Φ<sub>V,i</sub> + Φ<sub>RH,i</sub>", String.Format("{0}", TSystem.Double.Round(CDbl(room.PhiHLi), 0)), u.PowerUnit, True)

        ' The two leading line breaks push the heading down from the previous table.
        Dim parText = Environment.NewLine & Environment.NewLine & _strings.LocalizedString("%%TotalThermalLoad%%")

        Dim item = New Documents.Paragraph(parText, document.Heading3)

        Return {item, table}

    End Function

    ''' <summary>
    ''' Shows the calculated load, the project correction factor and their product, plus optional
    ''' documentation text. The section is skipped when the factor is within 0.001 of 1.
    ''' </summary>
    Private Function GetHeatLoadResultWithCorrectionFactor() As IEnumerable(Of Documents.Element)

        ' An empty list is returned rather than Nothing, so the AddRange call in GetElements still
        ' works. For example, a factor of 1.0005 adds nothing, while 1.05 adds the section.
        If VelmeMex.Math.Util.DoublesAreEqual(project.HeatingSettings.CorrectionFactor, 1, 0.001) Then Return New List(Of Documents.Element)

        Dim cf = project.HeatingSettings.CorrectionFactor

        Dim parText = Environment.NewLine & Environment.NewLine & SimpleLocalization.L("Applying correction factor", "Εφαρμογή διορθωτικού συντελεστή")

        Dim item = New Documents.Paragraph(parText, document.Heading3)

        Dim table As New Documents.Table(document.Sections.First().PageNetWidth, New Single() {50, 30, 10, 10})

        ' Design heat load

        AddRow(table, SimpleLocalization.L("Room calculated thermal load", "Θερμικό φορτίο δωματίου που υπολογίστηκε"), "Qn", TSystem.Double.Round(CDbl(room.PhiHLi), 0).ToString("N0"), u.PowerUnit)

        ' Correction factor

        AddRow(table, SimpleLocalization.L("Correction factor", "Διορθωτικός συντελεστής"), "cf", cf.ToString("N2"), "-")

        ' Product 

        AddRow(table, SimpleLocalization.L("Product", "Γινόμενο"), "cf · Qn", TSystem.Double.Round(room.QN, 0).ToString("N0"), u.PowerUnit, True)

        ' Documentation

        If Not String.IsNullOrWhiteSpace(project.HeatingSettings.CorrectionFactorDescription) Then
            ' The caption spans four columns and uses the bold style; the description row beneath
            ' it spans four columns as well.
            table.AddCell(SimpleLocalization.L("Documentation of the application of a correction factor", "Τεκμηρίωση εφαρμογής διορθωτικού συντελεστή"), plainBold, , Documents.Style.HorizontalAlignments.center, , 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            table.AddCell(project.HeatingSettings.CorrectionFactorDescription, , , , Documents.Style.VerticalAlignments.Middle, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        End If

        Return {item, table}

    End Function

    ''' <summary>
    ''' Writes one four-cell row: label, symbol, then the third and fourth arguments. Every caller
    ''' passes the formatted number third and the unit text fourth, so the cells read label, symbol,
    ''' number, unit, matching the 50/30/10/10 widths. With bold set, all four cells use the shared
    ''' bold style; otherwise the style is Nothing.
    ''' </summary>
    Private Sub AddRow(table As Documents.Table,
                       label As String,
                       symbol As String,
                       unit As String,
                       value As String,
                       Optional bold As Boolean = False)

        Dim style As Documents.Style = Nothing

        If bold Then style = plainBold

        With table

            .AddCell(label, style, , Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell($"{symbol}", style, , Documents.Style.HorizontalAlignments.center, Documents.Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(unit, style, , Documents.Style.HorizontalAlignments.center, Documents.Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(value, style, , Documents.Style.HorizontalAlignments.center, Documents.Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

        End With

    End Sub

    ''' <summary>
    ''' Shortcut to the project's unit set, used for the unit texts of area, volume, temperature,
    ''' power and heat transfer.
    ''' </summary>
    Private ReadOnly Property u As Units
        Get
            Return project.Units
        End Get
    End Property


#End Region

End Class
End Namespace
