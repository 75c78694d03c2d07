' Builds the first page of an electrical installation inspection protocol as a portrait A4 report
' section. The constructor copies the project's inspection protocol, YDE, electrician, settings
' and supply node into fields, then calls Fillcontent. Fillcontent works out the page total, takes
' the first low-voltage board, appends the first-page tables and then calls AddExtraPages. Each
' Get…Table method reads only those fields and returns its own Table, and GetFirstPage stacks them
' in report order. The norm in _IP.AccordingToIndex picks the title text, the check-type rows and
' which inspection and testing tables appear.
Imports VelmeMex.Data
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Installations

Namespace Installations.Reports

    Partial Public Class InspectionProtocolELOT60364
        Inherits Section

#Region "Constants"

        Const CELL_FIXED_HEIGHT As Single = 0.5 'change the cell's height (when not mentioned specifically, in many cases)
        Const PADDING_LEFT As Double = 0.4 'used for indentations

#End Region

#Region "Declarations"

        Private _Doc As Document
        Private _project As ElectricalProject
        Private _IP As Installations.InspectionProtocol
        Private _YDE As Installations.YDE
        Private _El As Electrician
        Private _PPCNode As DistributionNode
        Private _S As Settings
        ''' <summary>
        ''' Starts at 1 but is overwritten by Fillcontent before any table is built. GetTitleAndPage
        ''' prints it as the page total.
        ''' </summary>
        Private _nTotalPages As Integer = 1
        ''' <summary>
        ''' Never changed in the code shown, so the title table reads "page 1 of N".
        ''' </summary>
        Private _PageNo As Integer = 1
        Private nTotalRowsPerPage As Integer = 0

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Every field must be assigned before Fillcontent runs, because all the table builders
        ''' read these fields and not the project.
        ''' </summary>
        Public Sub New(ByVal document As Document, ByVal project As ElectricalProject)
            MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4)

            Title = "Πρωτόκολλο ελέγχου"
            _Doc = document
            _project = project
            _S = project.ElectricalSettings
            _IP = project.InspectionProtocol
            _YDE = project.YDE
            _El = project.Electrician
            _PPCNode = project.PPCNode

            MarginLeft = 1.5F
            MarginRight = 1.0F
            MarginTop = 0.5F
            MarginBottom = 0

            ForceEvenPageCount = False
            ' Runs last, so the section already has its content when the constructor returns.
            Fillcontent()
        End Sub


        ''' <summary>
        ''' Clears the header and sets the same footer, with the class name passed in, on first,
        ''' even and odd pages. Every page therefore gets an identical footer and no header.
        ''' </summary>
        Public Sub InitializeHeaderFooter()

            Me.FirstPageHeader = Nothing
            Me.FirstPageFooter = HeadersFooters.ReportsFooter(_Doc, PageNetWidth, False, "", "PanelCAD για Εγκαταστάτες", "ΦΕΚ Β'4654/8.10.2021", Me.GetType.Name, False)

            Me.EvenPageHeader = Nothing
            Me.EvenPageFooter = HeadersFooters.ReportsFooter(_Doc, PageNetWidth, False, "", "PanelCAD για Εγκαταστάτες", "ΦΕΚ Β'4654/8.10.2021", Me.GetType.Name, False)

            Me.OddPageHeader = Nothing
            Me.OddPageFooter = HeadersFooters.ReportsFooter(_Doc, PageNetWidth, False, "", "PanelCAD για Εγκαταστάτες", "ΦΕΚ Β'4654/8.10.2021", Me.GetType.Name, False)
        End Sub

        ''' <summary>
        ''' Counts two header lines per board plus one line per circuit, then turns that into pages.
        ''' For example, boards with 10, 20 and 15 circuits give 2*3+45 = 51 lines, and 51 \ 48 + 2
        ''' = 3 pages. With no boards the result is still 2.
        ''' </summary>
        Public Shared Function TotalPages(ByVal PPCNode As DistributionNode) As Integer
            Dim tableRows As Integer = 0
            'table's each subpinakas(box) has: column names(2 lines) + circuits
            Dim i As Integer = 0
            For Each sp In PPCNode.GetSubPinakesRecursive()
                i += 1
                tableRows += sp.AllCircuits.Count
            Next
            Dim totalTableLines = 2 * i + tableRows
            ' The \ operator is integer division, so it truncates. Adding 2 means the result is
            ' never below 2.
            Dim nTotalPages As Integer = (totalTableLines \ 48) + 2
            Return nTotalPages
        End Function


#End Region

#Region "Methods for the construction of the Entire Inspection Protocol ReportPinakaListElement(s)"

#Region " Construction "

        ''' <summary>
        ''' Clearing Content first means a repeated call rebuilds the report instead of appending a
        ''' second copy.
        ''' </summary>
        Public Sub Fillcontent()
            Content.Clear()
            Dim GetMainPinakas As Boolean = False
            Dim MainPinakas As Pinakas '(=ΙΙ or ΒIV Πίνακας διανομής or switchboard or main distribution board)
            ' This must run before GetFirstPage, because GetTitleAndPage embeds the total as text
            ' when it is built.
            _nTotalPages = TotalPages(_PPCNode)

            ' Assumes the recursive collection has at least one entry. The board found there
            ' supplies the phases and voltage for the rated-voltage row.
            MainPinakas = _PPCNode.GetLowVoltagePinakesRecursive.Item(0) 'items.item(0) of the collection are the first of the collection

            Content.AddRange(GetFirstPage(MainPinakas))
            AddExtraPages(MainPinakas)

        End Sub

        ''' <summary>
        ''' The list order is the order the tables appear on the page. The Select has no Case Else,
        ''' so a norm value outside the three listed adds no inspection or testing tables. The
        ''' measurements table is the ELOT60364 one whatever the norm.
        ''' </summary>
        Private Function GetFirstPage(ByVal mainPinakas As Pinakas) As IEnumerable(Of Element)
            Dim e As New List(Of Element)

            e.Add(GetTitleAndPage())
            e.Add(GetOwnerTable())
            e.Add(GetElectricianTable())
            e.Add(GetRatedVoltageTable(mainPinakas))

            Select Case _IP.AccordingToIndex
                Case Installations.InspectionProtocol.Norm.ELOT60364
                    e.Add(GetELOT60364OpticalInspectionTable())
                    e.Add(GetELOT60364TestingsTable())
                Case Installations.InspectionProtocol.Norm.ELOTHD384
                    e.Add(GetELOTHD384OpticalInspectionTable())
                    e.Add(GetELOTHD384TestingsTable())
                Case Installations.InspectionProtocol.Norm.KEHE
                    e.Add(GetΚΕΗΕOpticalInspectionTable())
                    e.Add(GetKEHETestingsTable())
            End Select

            e.Add(GetELOT60364MeasurementsTable())

            e.Add(GetMeasurementsHeaderTable(True))
            e.Add(GetInstrumentsTable())
            e.Add(GetRecommendationsTable())
            e.Add(GetResultsTable())
            e.Add(GetStampTable())
            Return e
        End Function

#End Region

#End Region

#Region "Page 1 Constructors"

#Region "Tables"

        ''' <summary>
        ''' The column widths 33/34/33 add up to 100 and are laid over PageNetWidth. Protocol
        ''' number, payer name, supply number and address are placed into the cell markup exactly as
        ''' stored.
        ''' </summary>
        Private Function GetOwnerTable() As Table

            Dim t As New Table(PageNetWidth, New Single() {33, 34, 33}) 'each line-formation of the table's column

            With t
                .Cell_ActiveStyle = Arial9
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                .AddCell("Πρωτόκολλο Ελέγχου Νο : <b><i>" & _IP.No & "</i></b>" & vbCrLf &
                 " <sub><i>με βάση την κείμενη νομοθεσία</i></sub> ", Arial9,, -1, Style.VerticalAlignments.Bottom, 1, 2, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.4, 0.05)
                .Cell_ActiveStyle = Arial8

                .AddCell($"Ιδιοκτήτης   {CheckBox(_YDE.OwnerCheck)}           Καταναλωτής  {CheckBox(_YDE.UserCheck)}" & vbCrLf &
                         "<sub>Όνομα ή Επωνυμία / Επώνυμο</sub>" & vbCrLf & vbCrLf &
                         $"<b><i>{_YDE.PayerName}</i></b>",,,, Style.VerticalAlignments.Middle, 1, 2, 0.02, 0, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(" Αρ.παροχής : " & vbCrLf & $"<b><i>{_YDE.PPCNo}</i></b>", Arial8,,, Style.VerticalAlignments.Middle, 1, 1, 0.02, 0, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(" Διεύθυνση :" & vbCrLf & $" <b><i>{_YDE.Street} {_YDE.ApartmentNumber}</i></b>", Arial8,,, Style.VerticalAlignments.Middle, 1, 1, 0, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .KeepTogether = True

                ' Puts a 0.04 outer frame around the table.
                .ApplyExternalCellBorders(0.04, False) 'set outer border to cell

                ' This must come after ApplyExternalCellBorders, since it thins the bottom edge
                ' back to 0.02. Swapping the two calls would leave the thick bottom frame in
                ' place.
                .LastRowCells.ForEach(Sub(c) c.BorderBottom = 0.02)

            End With
            Return t
        End Function

        ''' <summary>
        ''' Case Else covers KEHE and any other value, so the title row always gets text. This
        ''' differs from GetFirstPage, where an unknown value adds no tables.
        ''' </summary>
        Private Function GetTitleAndPage() As Table

            'each line-formation of the table's column
            Dim t As New Table(PageNetWidth, New Single() {82, 18}) 'each line-formation of the table's column
            With t
                Select Case _IP.AccordingToIndex
                    Case Installations.InspectionProtocol.Norm.ELOT60364
                        .AddCell("<b>Πρωτόκολλο Ελέγχου Εσωτερικής Ηλεκτρικής Εγκατάστασης κατά ΕΛΟΤ 60364 </b>",
                    Arial11, , , Style.VerticalAlignments.Middle, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    Case Installations.InspectionProtocol.Norm.ELOTHD384
                        .AddCell("<b>Πρωτόκολλο Ελέγχου Εσωτερικής Ηλεκτρικής Εγκατάστασης κατά ΕΛΟΤ HD 384 </b>",
                    Arial11, , , Style.VerticalAlignments.Middle, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    Case Else
                        .AddCell("<b>Πρωτόκολλο Ελέγχου Εσωτερικής Ηλεκτρικής Εγκατάστασης κατά KEHE </b>",
                    Arial11, , , Style.VerticalAlignments.Middle, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                End Select
                .AddCell("Σελίδα <b><i>" & _PageNo.ToString & "</i></b> από <b><i>" & _nTotalPages.ToString() & "</i></b>",
                Arial9, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

                ' Called after both cells are added, so the borders passed to AddCell are removed
                ' and the title row prints without lines.
                .ClearBorders()
            End With

            Return t
        End Function


        ''' <summary>
        ''' Nests the check-type table in the 33% cell and the electrician table in the 67% cell.
        ''' </summary>
        Private Function GetElectricianTable() As Table
            Dim t As New Table(PageNetWidth, New Single() {33, 67})
            With t
                .AddCell(GetInspectionProtocolTypeTable, , , , Style.VerticalAlignments.Middle, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' Padding on the outer cell is set to zero so the nested table sits flush with the
                ' cell edges.
                .AddCell(GetElectricianDetailsTable, , , , Style.VerticalAlignments.Middle, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05).PaddingAll = 0

            End With
            Return t
        End Function


        Private Function GetInspectionProtocolTypeTable() As Table
            Dim t As New Table(PageNetWidth, New Single() {75, 25}) 'each line-formation of the table's column
            With t
                .Cell_ActiveStyle = Arial8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                Select Case _IP.AccordingToIndex
                    Case Installations.InspectionProtocol.Norm.ELOT60364
                        .AddCell("<b>Αρχικός έλεγχος </b>",, , , Style.VerticalAlignments.Middle, , , 0, 0, 0, 0, 0.05, 0.05, 0.4, 0.05)
                        .AddCell(CheckBox(_YDE.CheckType = Installations.YDE.YDECheckType.NewYDEInitialInspection),,, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, , , 0, 0, 0, 0.0, 0.05, 0.05, 0.05, 0.05)
                    Case Installations.InspectionProtocol.Norm.ELOTHD384
                        .AddCell("<b>Αρχικός έλεγχος *</b>" & vbCrLf &
                                 "<sub>(*) Με τους περιορισμούς της παραγράφου 5 του άρθρου 6</sub>",,, , Style.VerticalAlignments.Middle, , , 0, 0, 0, 0, 0.05, 0.05, 0.4, 0.05)
                        .AddCell(CheckBox(_YDE.CheckType = Installations.YDE.YDECheckType.NewYDEInitialInspection),,, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, , , 0.0, 0, 0, 0.0, 0.05, 0.05, 0.05, 0.05)
                    ' Two empty cells keep the two-column grid filled for KEHE, so the rows added
                    ' below still pair label with checkbox.
                    Case Installations.InspectionProtocol.Norm.KEHE
                        .AddCell("",, , , Style.VerticalAlignments.Middle, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                        .AddCell("",,, , Style.VerticalAlignments.Middle, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                End Select
                .ClearBorders()
                .AddCell("<b>Τακτικός Επανέλεγχος </b>",,, , Style.VerticalAlignments.Middle, , , 0, 0, 0, 0, 0.05, 0.05, 0.4, 0.05)
                .AddCell(CheckBox(_YDE.CheckType = Installations.YDE.YDECheckType.NewYDERegularInspection),, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, , , 0.0, 0, 0, 0.0, 0.05, 0.05, 0.05, 0.05)
                .AddCell("<b>Έκτακτος έλεγχος </b>",,, , Style.VerticalAlignments.Middle, , , 0, 0, 0, 0, 0.05, 0.05, 0.4, 0.05)
                .AddCell(CheckBox(_YDE.CheckType = Installations.YDE.YDECheckType.NewYDEExtraOrdinaryInspection),, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, , , 0.0, 0.0, 0, 0.0, 0.05, 0.05, 0.05, 0.05)
                .AddCell("<b>Αιτία έκτακτου ελέγχου:</b>",, , , Style.VerticalAlignments.Middle, 2, 1, 0, 0, 0, 0, 0.05, 0.05, 0.4, 0.05)
                Dim s = "(προσδιορίστε)..............................................."
                ' The reason is shown only when the check type is extraordinary and the reason is
                ' not empty; otherwise the dotted placeholder appears. In VB, Nothing = "" is
                ' True, so a null reason also gets the placeholder. Or evaluates both sides.
                .AddCell(If(_YDE.ExtraOrdinaryInspectionReason = "" Or Not _YDE.CheckType = Installations.YDE.YDECheckType.NewYDEExtraOrdinaryInspection, s, "<b><i>" & _YDE.ExtraOrdinaryInspectionReason & "</i></b>"),,, , Style.VerticalAlignments.Middle, 2, 1, 0, 0, 0, 0, 0.05, 0.05, 0.4, 0.05)

            End With
            Return t
        End Function


        ''' <summary>
        ''' Any empty license, name or specialty is replaced with a dotted line, so the layout stays
        ''' the same whether or not the data is filled in.
        ''' </summary>
        Private Function GetElectricianDetailsTable() As Table
            Dim t As New Table(PageNetWidth, New Single() {50.7, 49.3}) 'each line-formation of the table's column

            With t
                .Cell_ActiveStyle = Arial8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell(" Ηλεκτρολόγος εγκαταστάτης",,, , Style.VerticalAlignments.Middle, , , 0, 0, 0, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(" Αρ. άδειας/βεβ.αναγγελίας :",,, , Style.VerticalAlignments.Middle, , , 0.02, 0, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(" <i>Όνομα / Επώνυμο</i>",,, , Style.VerticalAlignments.Middle, 1, 2, 0.0, 0, 0.0, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell($" {If(_El.License = "", "......................................", "<b><i>" & _El.License & "</i></b>")}",,, , Style.VerticalAlignments.Middle, , , 0.0, 0, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(" Ειδικότητα / Ομάδα : " & vbCrLf,,,, Style.VerticalAlignments.Middle, , , 0.0, 0.0, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell($" {If(_El.Name = "", ".............................................................................", "<b><i>" & _El.Name & "</i></b>")}",,,, Style.VerticalAlignments.Middle, 1, 2, 0.0, 0.02, 0, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell($" {If(_El.Eidikotita = "", "......................................", "<b><i>" & _El.Eidikotita & "</i></b>")}",,, , Style.VerticalAlignments.Middle, , , 0.0, 0, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell($" Κατηγορία :  <b><i>{_El.Category}</b></i>",,, , Style.VerticalAlignments.Middle, , , 0.0, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                ' When AllowFullEHECategoryName is set, the short category name and subcategory
                ' code are printed. Otherwise the category code and the numeric subcategory id are
                ' printed.
                .AddCell($" Κατηγορία εγκατάστασης:  <b><i>{If(_YDE.AllowFullEHECategoryName, _YDE.EHECategoryShortName, _YDE.EHECategoryCode)}</b></i>    Κωδ. <b><i>{If(_YDE.AllowFullEHECategoryName, _YDE.EHESubCategoryCode, _YDE.EHESubCategoryId.ToString())}</b></i>",,,, Style.VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            End With
            Return t
        End Function

        Private Function GetRatedVoltageTable(ByVal MainPinakas As Pinakas) As Table

            Dim t As New Table(PageNetWidth, New Single() {33, 67}) 'each line-formation of the table's column
            With t
                .Cell_ActiveStyle = Arial8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                ' With 3 phases and a voltage of 400, the cell reads "3~/400 V". The N0 format
                ' drops decimals and adds a culture-dependent group separator, giving 1,000 for
                ' 1000 in an English culture.
                .AddCell($" Ονομαστική τάση :   <b><i>{MainPinakas.Phases}~/{MainPinakas.Voltage:N0} V</b></i>",,,, Style.VerticalAlignments.Middle, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 0.6)
                ' The TN box is ticked for any of TN_S, TN_C or TN_C_S. The three conditions never
                ' overlap, so at most one box is ticked.
                .AddCell($" Δίκτυο τροφοδοσίας :   ΤΤ-Σύστημα {CheckBox(_S.EarthingSystemIndex = EarthingSystem.TT)}   ΤΝ-Σύστημα {CheckBox(_S.EarthingSystemIndex = EarthingSystem.TN_S Or _S.EarthingSystemIndex = EarthingSystem.TN_C Or _S.EarthingSystemIndex = EarthingSystem.TN_C_S)}   ΙΤ-Σύστημα {CheckBox(_S.EarthingSystemIndex = EarthingSystem.IT)}",,,, Style.VerticalAlignments.Middle, , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            End With
            ' All cell borders are set first so that the next call can thicken only the outer
            ' frame. Running the two calls the other way round would flatten the frame back to
            ' 0.02.
            t.SetCellBorders(0.02)
            t.ApplyExternalCellBorders(0.04, False)
            Return t
        End Function

#End Region 'Page 1 Tables

#End Region

    End Class

End Namespace
