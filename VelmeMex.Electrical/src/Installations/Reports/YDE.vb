' Builds a declaration form for an electrical installation as one document section made of three
' stacked tables. The constructor copies the project's declaration data, electrician, settings and
' inspection protocol into fields. It takes the first main low-voltage panel and, when one exists,
' the first main medium-voltage panel, then removes headers and footers and calls FillContent.
' FillContent adds a heading table with checkboxes, then a two-column body holding two text blocks
' and two nested tables, then a stamp and signature table. Borders are trimmed where the tables
' meet so the three read as one framed form.
Imports VelmeMex.Documents
Imports System.Linq
Imports VelmeMex.NationalStandards

Namespace Installations.Reports
    Public Class YDE
        Inherits VelmeMex.Documents.Section

#Region "Fields"
        ''' <summary>
        ''' Source of every named style used here. The style properties and the nested tables look
        ''' styles up through it, so it must be set before FillContent runs.
        ''' </summary>
        Private _Doc As Document
        Private _IP As Global.VelmeMex.Electrical.Installations.InspectionProtocol
        Private _YDE As Global.VelmeMex.Electrical.Installations.YDE
        Private _El As Electrician
        Private _PPCNode As Elements.DistributionNode
        Private _S As Settings
        ''' <summary>
        ''' First entry of the main low-voltage panel list; it supplies the power figures, phases
        ''' and frequency in MiddleRightText.
        ''' </summary>
        Private _LVMDB As Elements.Pinakas
        ''' <summary>
        ''' Stays Nothing when the project has no main medium-voltage panel. MiddleRightText tests
        ''' this to decide whether voltage, incomer and cable form come from this panel or from
        ''' _LVMDB.
        ''' </summary>
        Private _MVDB As Elements.Pinakas = Nothing
#End Region

#Region " Sizes "
        ''' <summary>
        ''' Shared left padding for the left text cell and every cell of BottomLeftTable, so the
        ''' left column's text and the document list start at the same indent.
        ''' </summary>
        Private Const PADDING_LEFT As Double = 0.4
#End Region


#Region " Constructor "
        ''' <summary>
        ''' The assignments must come before FillContent, because the text properties and table
        ''' builders read the fields.
        ''' </summary>
        Public Sub New(document As Document, project As ElectricalProject)
            MyBase.New()

            Me.Title = "Υπεύθυνη Δήλωση Εγκαταστάτη"
            Me.ForceEvenPageCount = False

            _Doc = document
            _IP = project.InspectionProtocol
            _YDE = project.YDE
            _El = project.Electrician
            _PPCNode = project.PPCNode
            _S = project.ElectricalSettings

            ' Indexing with (0) expects at least one main low-voltage panel; an empty list makes
            ' this line throw.
            _LVMDB = ElectricalProject.GetMainLowVoltagePinakes(project.PPCNode)(0)
            ' The count is checked first, so a project without medium-voltage panels leaves _MVDB
            ' as Nothing instead of failing on index 0.
            If ElectricalProject.GetMainMediumVoltagePinakes(project.PPCNode).Count > 0 Then
                _MVDB = ElectricalProject.GetMainMediumVoltagePinakes(project.PPCNode)(0)
            End If

            Me.MarginLeft = 1.0
            Me.MarginRight = 1.0
            Me.MarginTop = 1.0
            ' A zero bottom margin lets the stamp table run to the bottom edge of the page area.
            Me.MarginBottom = 0.0

            Me.InitializeHeaderFooter()
            Me.FillContent()
        End Sub
#End Region

#Region " Initialize "
        ' Αρχικοποιεί τα header και footer
        Public Sub InitializeHeaderFooter()
            ' All six slots are cleared, so no page of this section gets a header or footer,
            ' whether it is first, even or odd.
            Me.FirstPageHeader = Nothing
            Me.FirstPageFooter = Nothing
            Me.EvenPageHeader = Nothing
            Me.EvenPageFooter = Nothing
            Me.OddPageHeader = Nothing
            Me.OddPageFooter = Nothing
        End Sub
#End Region

#Region " Fill "


        ''' <summary>
        ''' Each access looks the style up in _Doc again without caching, so the document must
        ''' define a style named "Times10" by the time the content is built.
        ''' </summary>
        Private ReadOnly Property Times10 As Style
            Get
                Return _Doc.GetStyle("Times10")
            End Get
        End Property
        Private ReadOnly Property Times9 As Style
            Get
                Return _Doc.GetStyle("Times9")
            End Get
        End Property

        Private ReadOnly Property Times8 As Style
            Get
                Return _Doc.GetStyle("Times8")
            End Get
        End Property

        Private ReadOnly Property Times11 As Style
            Get
                Return _Doc.GetStyle("Times11")
            End Get
        End Property

        ''' <summary>
        ''' Content is cleared first, so calling this again rebuilds the three tables instead of
        ''' adding a second copy.
        ''' </summary>
        Public Sub FillContent()

            Me.Content.Clear()
            Me.InitializeHeaderFooter()

            Dim arial8Style As Style = _Doc.GetStyle("Arial8")
            ' The six widths sum to 100, the same total used by every other table in this class.
            Dim widths As Single() = {8.0#, 17.0#, 4.0#, 17.0#, 4.0#, 50.0#}

            ' Cells fill left to right and wrap after six. The title spans all six columns. The
            ' next row is a label, two text/checkbox pairs and the submission date. The row after
            ' that is a blank cell, two more pairs and the consumer heading, which gives six cells
            ' in each row.
            Dim t As New Table(PageNetWidth, widths)
            With t
                .Cell_ActiveStyle = Times11
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right

                .AddCell("<b>ΥΠΕΥΘΥΝΗ ΔΗΛΩΣΗ ΗΛΕΚΤΡΟΛΟΓΟΥ ΕΓΚΑΤΑΣΤΑΤΗ</b>", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 6, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .Cell_ActiveStyle = Times9
                .Cell_ActiveStyle = Times10

                .AddCell("Αφορά:", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.2, 0.05, 0, -1)
                .AddCell("Νέα εγκατάσταση", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                ' CheckBox turns each Boolean on the declaration into the markup for a ticked or
                ' empty box.
                .AddCell(CheckBox(_YDE.NewInstallationCheck), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell("Τροποποίηση", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell(CheckBox(_YDE.TropopisiCheck), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                ' This is the only cell in the table that passes an explicit horizontal alignment.
                ' The others pass -1 and keep the table's active Right alignment.
                .AddCell($"<b>ΗΜΕΡΟΜΗΝΙΑ ΥΠΟΒΟΛΗΣ : <i>{_YDE.YpobolisDate}</i></b>", Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell("", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell("Επέκταση", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell(CheckBox(_YDE.EpektasiCheck), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell("Επανέλεγχο", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell(CheckBox(_YDE.EpanelegxosCheck), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell("<b>ΣΤΟΙΧΕΙΑ ΚΑΤΑΝΑΛΩΤΗ: </b>", Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
            End With
            ' The outer frame is drawn and then the bottom border of the last row is removed. The
            ' body table below also drops its top border, so the two tables join without a doubled
            ' line.
            t.ApplyExternalCellBorders(0.04, True)
            For Each c As Table.Cell In t.LastRowCells
                c.BorderBottom = 0.0
            Next
            Me.Content.Add(t)


            ' Two equal columns. The first row holds the two text blocks and the second row holds
            ' the two nested tables.
            widths = {50.0#, 50.0#}

            t = New Table(PageNetWidth, widths)
            With t
                .Cell_ActiveStyle = Times10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                ' Passing Times9 explicitly overrides the table's active Times10 for this long
                ' text cell. PADDING_LEFT indents it the same as the nested list below it.
                .AddCell(MiddleLeftText, Times9, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, PADDING_LEFT, 0.05, 0, -1)
                .AddCell(MiddleRightText, Times9, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                ' These two calls omit the final two arguments that the text cells pass.
                .AddCell(BottomLeftTable(), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(BottomRightTable(), Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            End With
            t.ApplyExternalCellBorders(0.04, True)

            ' The top border is removed so this table continues the heading table's frame, which
            ' has no bottom border.
            For Each c As Table.Cell In t.FirstRowCells
                c.BorderTop = 0.0
            Next

            ' The bottom border is removed as well. The stamp table below supplies its own thinner
            ' top line.
            For Each c As Table.Cell In t.LastRowCells
                c.BorderBottom = 0.0
            Next


            Me.Content.Add(t)


            ' The stamp and signature table always comes last, after the body.
            Me.Content.Add(Stamp())

        End Sub

        ''' <summary>
        ''' Joins the addressee, region/agency and electrician name, each wrapped in
        ''' &lt;b&gt;&lt;i&gt; markup, with seven fixed numbered statements. vbCrLf separates lines
        ''' and a blank line sits between statements. Only the first four lines depend on data.
        ''' </summary>
        Private ReadOnly Property MiddleLeftText As String
            Get

                Return $"Προς τη <b><i>{_YDE.Paroxos}</i></b>    Περιοχή/Πρακτορείο{vbCrLf}" &
                        $"<b><i>{_YDE.ParoxosPerioxh} / {_YDE.ParoxosPraktorio}</i></b>{vbCrLf}" &
                        $"Ο υπογράφων ηλεκτρολόγος εγκαταστάτης{vbCrLf}" &
                        $"<b><i>{_El.Name}</i></b>{vbCrLf}" &
                        $"δηλώνω υπεύθυνα, με γνώση των συνεπειών των νόμων για ψευδή δήλωση, ότι: {vbCrLf}{vbCrLf}" &
                        "<b>1.</b>" & vbTab & "Διαθέτω άδεια/βεβαίωση αναγγελίας ηλεκτρολόγου εγκαταστάτη, η οποία δεν έχει ανακληθεί." & vbCrLf &
                        vbCrLf &
                        "<b>2.</b>" & vbTab & "Η περιγραφόμενη ηλεκτρική εγκατάσταση, παραδίδεται από εμένα σήμερα, σε ασφαλή λειτουργία όπως αναλύεται και περιγράφεται στα στα συνοδευτικά έγγραφα της ΥΔΕ." & vbCrLf &
                        vbCrLf &
                        "<b>3.</b>" & vbTab & "Δίνω την εγγύηση σύμφωνα με το άρθρο 3 του Ν. 4483/ 1965, όπως ισχύει κάθε φορά, ότι αυτή η ηλεκτρική εγκατάσταση θα λειτουργήσει με ασφάλεια και απρόσκοπτα." & vbCrLf &
                        vbCrLf &
                        "<b>4.</b>  Έχουν εφαρμοστεί οι διατάξεις του άρθρου 1 της ΚΥΑ Φ Α'50/12081/642/26.7.2006 ως ισχύει κια υποβάλλονται εφόσον απαιτούνται η μελέτη της παραγράφου 7 του άρθρου 1 και το Έντυπο περί Προαιρετικής Εγκατάστασης ΔΔΡ με IΔn <= 30 mA (ΕΠΕΔΔΡ) " & vbCrLf &
                        vbCrLf &
                        "<b>5.</b>" & vbTab & "Έχουν εκτελεστεί οι ηλεκτρικές εργασίες που περιγράφονται στη Δήλωση αυτή με βάση την υφιστάμενη νομοθεσία, έχω ελέγξει την ηλεκτρική εγκατάσταση με βάση την υφιστάμενη νομοθεσία και την κρίνω ασφαλή και κατάλληλη για χρήση. Τα αποτελέσματα του ελέγχου και των μετρήσεων είναι σύμφωνα με την υφιστάμενη Νομοθεσία και αναλύονται στο(α) αντίστοιχο(α) πρωτόκολλο(α) ελέγχου." & vbCrLf &
                        vbCrLf &
                        "<b>6.</b>" & vbTab & "Έχω ενημερώσει τον ιδιοκτήτη ή χρήστη της εγκατάστασης : α) για την υποχρέωση επανελέγχου της με βάση την ισχύουσα νομοθεσία και β) για την υποχρέωση (όπου εφαρμόζεται) της περίπτωσης δ) της παρ. 7 του άρθρου 1 της Φ.Α'50/12081/642/26.7.2006 ως ισχύει." & vbCrLf &
                        vbCrLf &
                        "<b>7.</b>" & vbTab & "Ένα ακριβές αντίγραφο της Δήλωσης αυτής μαζί με το(α) ηλεκτρολογικό(ά) σχέδιο(α), το(α) πρωτόκολλο(α) ελέγχου και την έκθεση παράδοσης, και εφόσον απαιτείται τη μελέτη της παραγράφου 7 και το Έντυπο ΕΠΕΔΔΡ παραδίδονται στον παραπάνω ιδιοκτήτη ή χρήστη, καθώς και τα πρωτότυπα αυτών για τη   <b><i>  ΔΕΔΔΗΕ Α.Ε  </b></i> τα οποία πρέπει να κατατεθούν εντός ενός έτους από την έκδοσή τους και αναλαμβάνω την ευθύνη της φύλαξης ενός αντιγράφου των παραπάνω έως την ημερομηνία του επόμενου επανέλεγχου."

            End Get
        End Property

        ''' <summary>
        ''' Lists the documents that go with the declaration, each paired with a checkbox. The
        ''' protocol page count comes from InspectionProtocol.TotalPages for the PPC node and the
        ''' delivery-report count is fixed at 1. For example, a TotalPages result of 3 prints
        ''' "(σελίδ. 3)" on row 3 and row 4 always shows "(σελίδ. 1)".
        ''' </summary>
        Private Function BottomLeftTable() As Table
            Dim instP As Integer = InspectionProtocol.TotalPages(_PPCNode)
            Dim reportP As Integer = 1
            Dim widths As Single() = {85.0#, 15.0#}
            Dim StyleBoldUnderline As Style = _Doc.GetStyle("Times10BoldUnderline")
            Dim t As New Table(PageNetWidth, widths)
            With t
                .Cell_ActiveStyle = Times9
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                ' The heading spans both columns. Each AddCells call below then fills one two-cell
                ' row with a label and its checkbox.
                .AddCell("Έγγραφα που συνοδεύουν την ΥΔΕ", StyleBoldUnderline, Nothing, -1, Style.VerticalAlignments.Center, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCells({"1. Μονογραμμικό(ά) εγκατάστασης", CheckBox(_YDE.MonogrammikaCheck)}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                .AddCells({"2. Μονογραμμικό(ά) πίνακα(ων)", CheckBox(_YDE.MonogrammikaPinakonCheck)}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                .AddCells({"3. Πρωτόκολλο(α)  ελέγχου  (σελίδ. " & instP & ")", CheckBox(_YDE.ProtocolCheck)}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                .AddCells({"4. Έκθεση παράδοσης  (σελίδ. " & reportP & ")", CheckBox(_YDE.ReportCheck)}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)

                ' This sub-heading also spans both columns and separates the four standard entries
                ' from the two conditional ones.
                .AddCell("Εφόσον απαιτείται :", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCells({"5. Μελέτη της παρ.7 του άρθρου 1 της Φ Α'50/12081/642/26.7.2006 ως ισχύει ( σελιδ.... )  και ", CheckBox(_YDE.optionalRCDCheck)}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                .AddCells({"6. Εντυπο ΕΠΕΔΔΡ ( σελιδ......)", CheckBox(_YDE.EPEDDRCheck)}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
            End With
            ' Runs after all rows are added and overrides the left padding passed in every call
            ' with PADDING_LEFT.
            For Each c As Table.Cell In t.Cells
                c.PaddingLeft = PADDING_LEFT
            Next
            ' All borders are removed, so the list shows no grid inside the outer body cell.
            t.ClearBorders()
            Return t
        End Function

        ''' <summary>
        ''' Builds the generation section in four columns, with a narrow fourth column whose borders
        ''' are cleared at the end. Each block is a label row with a thin 0.005 bottom line followed
        ''' by a detail row with a thick 0.06 line. Blocks cover the generator set, the photovoltaic
        ''' unit and an "other" type, followed by a final disconnection-protection row.
        ''' </summary>
        Private Function BottomRightTable() As Table
            Dim widths As Single() = {76, 10, 10, 4.0#}
            Dim StyleBoldUnderline As Style = _Doc.GetStyle("Times10BoldUnderline")

            Dim t As New Table(PageNetWidth, widths)
            With t
                .Cell_ActiveStyle = Times10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                ' The heading spans the first three columns and the blank cell after it completes
                ' the four-column row.
                .AddCell("ΗΛΕΚΤΡΟΠΑΡΑΓΩΓΗ (Συμπληρώνεται εφόσον υπάρχει)", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell("", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCells({"ΕΙΔΟΣ", $"Τάση{vbCrLf}(V)", $"Ισχύς{vbCrLf}(kW)", ""}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)


                ' Center alignment applies only to rows added from here on; the heading and
                ' column-title rows stay right-aligned.
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCells({"  Ηλεκτροπαραγωγό ζεύγος (εφεδρική χρήση)", "", "", ""}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                ' LastRowCells refers to the row just added, so the thin line goes under the
                ' generator label row only.
                For Each c As Table.Cell In t.LastRowCells
                    c.BorderBottom = 0.005
                Next

                ' When a generator set exists, exactly one of YES/NO is ticked because the second
                ' box uses Not. When there is none, both boxes get CheckBox(False) and the voltage
                ' and kW cells are left blank.
                If _YDE.DGSetExistsCheck Then
                    .AddCells({$"  Μεταγωγικός διακόπτης :  ΝΑΙ {CheckBox(_YDE.DGSetSwitchCheck)}   ΟΧΙ {CheckBox(Not _YDE.DGSetSwitchCheck)}", _YDE.DGSetVoltage, _YDE.DGSetKw, ""}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                Else
                    .AddCells({$"  Μεταγωγικός διακόπτης :  ΝΑΙ {CheckBox(False)}   ΟΧΙ {CheckBox(False)}", "", "", ""}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                End If
                For Each c As Table.Cell In t.LastRowCells
                    c.BorderBottom = 0.06
                Next

                .AddCells({"  Φωτοβολταϊκή μονάδα", "", "", ""}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                For Each c As Table.Cell In t.LastRowCells
                    c.BorderBottom = 0.005
                Next
                If _YDE.PVExistsCheck Then
                    ' The first cell of this row is added alone and AddCells adds the other three,
                    ' so the row still has four cells. The else branch keeps the same shape with
                    ' empty values and a dotted placeholder.
                    .AddCell($"  Προστ. έναντι νησιδοποίησης : ΝΑΙ {CheckBox(_YDE.PVProtection1Check)}   ΟΧΙ {CheckBox(Not _YDE.PVProtection1Check)}{vbCrLf}" &
                         $"  Κατά {_YDE.PVText1}", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                    .AddCells({_YDE.PVVoltage, _YDE.PVkW, ""}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                Else
                    .AddCell($"  Προστ. έναντι νησιδοποίησης : ΝΑΙ {CheckBox(False)}   ΟΧΙ {CheckBox(False)}{vbCrLf}" &
                         "  Κατά ..............................", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                    .AddCells({"", "", ""}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                End If
                For Each c As Table.Cell In t.LastRowCells
                    c.BorderBottom = 0.06
                Next

                ' PVText2 is printed whatever PVExistsCheck holds. Only the protection checkboxes
                ' depend on it.
                .AddCells({$"  Άλλος τύπος{vbCrLf}{_YDE.PVText2}", "", "", ""}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                For Each c As Table.Cell In t.LastRowCells
                    c.BorderBottom = 0.06
                Next
                ' Same pattern as the islanding row: one box ticked when PV exists, both boxes
                ' empty when it does not.
                If _YDE.PVExistsCheck Then
                    .AddCells({$"  Προστασία απόζευξης: ΝΑΙ {CheckBox(_YDE.PVProtection2Check)} ΟΧΙ {CheckBox(Not _YDE.PVProtection2Check)}", "", "", ""}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                Else
                    .AddCells({$"  Προστασία απόζευξης: ΝΑΙ {CheckBox(False)} ΟΧΙ {CheckBox(False)}", "", "", ""}, Nothing, Nothing, -1, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                End If

            End With
            ' Every cell of the fourth column loses all borders, including the thick block
            ' separators set above, so that column shows no lines.
            For Each c In t.LastColumnCells
                c.BorderAll = 0.0
            Next

            Return t
        End Function
        ''' <summary>
        ''' Works out the power figures from the main low-voltage panel, counting its own loads plus
        ''' those fed from subpanels. Apparent power is active power divided by cosf; for example 4
        ''' + 6 + 2 = 12 kW with cosf 0.8 gives 15 kVA. Because the values are Double, a cosf of
        ''' zero yields infinity instead of throwing.
        ''' </summary>
        Private ReadOnly Property MiddleRightText As String
            Get
                Dim Plight As Double = _LVMDB.kWOfLights + _LVMDB.kWOfLightsFromSubpanel
                Dim Psock As Double = _LVMDB.kWOfSockets + _LVMDB.kWOfSocketsFromSubpanel
                Dim Pmot As Double = _LVMDB.kWOfMotors + _LVMDB.kWOfMotorsFromSubpanel
                Dim Pemf As Double = (Plight + Psock + Pmot) / _LVMDB.cosf
                Dim voltage As Double = _LVMDB.Voltage
                ' For example, 3 phases and an incomer rating of 40 give "3x40 A". N0 rounds to
                ' whole amperes and inserts group separators.
                Dim incomer As String = $"{_LVMDB.Phases}x{_LVMDB.InIncomer:N0} A"
                Dim type As String = _LVMDB.IncomerCircuit.Cable.Form
                ' The empty Then branch keeps the low-voltage values. With a medium-voltage panel
                ' present, voltage, cable form and incomer are replaced by that panel's values,
                ' while phases and frequency in the voltage line still come from _LVMDB.
                If _MVDB Is Nothing Then
                Else
                    voltage = _MVDB.Voltage
                    type = _MVDB.IncomerCircuit.Cable.Form
                    incomer = $"{_MVDB.Phases}x{_MVDB.InIncomer:N0} A"
                End If
                ' N1 prints the kW totals with one decimal and plain N prints kVA with the
                ' culture's default decimals. In the earthing line, the TN box is ticked for any
                ' of TN_S, TN_C or TN_C_S, and TT and IT are each ticked on an exact match.
                Return $"Αριθ. παροχής εγκατάστασης: <b><i>{_YDE.PPCNo}</i></b>{vbCrLf}" &
                       $"Ονοματ. ιδιοκτήτη εγκατάστασης: {vbCrLf}" &
                       $"<b><i>{_YDE.OwnerName}</i></b>{vbCrLf}" &
                       $"Ονοματ. χρήστη εγκατάστασης: {vbCrLf}" &
                       $"<b><i>{_YDE.UserName}</i></b>{vbCrLf}" &
                        $" {vbCrLf}" &
                       $"<b>ΤΟΠΟΘΕΣΙΑ  ΕΓΚΑΤΑΣΤΑΣΗΣ:</b>{vbCrLf}{vbCrLf}" &
                       $"Δήμος ή Κοινότ.: <b><i>{_YDE.Municipality}</i></b>{vbCrLf}" &
                       $"Περιοχή/Διαμέρισμα: <b><i>{_YDE.Location}</i></b>{vbCrLf}" &
                       $"Οδός – Αριθ.: .<b><i>{_YDE.Street} {_YDE.ApartmentNumber}</i></b>{vbCrLf}" &
                       $"Τ.Κ.:<b><i>{_YDE.Zip}</i></b>   Όροφος:<b><i>{_YDE.Level}</i></b>   Αρ. διαμερίσμ.:<b><i>{_YDE.FlatNo}</i></b>{vbCrLf}" &
                       $"Κατηγορία χώρου: <b><i>{_YDE.Category}</i></b>{vbCrLf}" &
                       $"Επόμενος επανέλεγχος έως: <b><i>{_IP.NextCheckDateFinal}</i></b>{vbCrLf}" &
                       $"<i>Άρθρο 5 της Υ.Α  Φ.7.5/1816/88 (ΦΕΚ Β΄ 470/2004)</i>{vbCrLf}" &
                       $" {vbCrLf}" &
                       $"<b>ΣΤΟΙΧΕΙΑ ΕΓΚΑΤΑΣΤΑΤΗ</b>{vbCrLf}{vbCrLf}" &
                       $"Αριθμός άδειας / Βεβαίωση αναγγελίας : {vbCrLf}" &
                       $"<b><i>{_El.License}</i></b>{vbCrLf}" &
                       $"Ειδικότητα:  <b><i>{_El.Eidikotita}</i></b>   Ομάδα/Κατηγορία: <b><i>{_El.Category}</i></b>{vbCrLf}" &
                       $"Ημερομηνία έκδοσης/Χορήγησης : {vbCrLf}" &
                       $"<b><i>{_El.LicenseIssueDate}</i></b>{vbCrLf}" &
                       $"Όριο ισχύος άδειας σε kW : <b><i>{_El.LicensekW}</i></b>{vbCrLf}" &
                       $"Τύπος & Αριθ. Φορολ. στοιχείου (ΤΙΠΥΠ ή ΑΠΥ) <b><i>{_YDE.Parastatiko}</i></b>{vbCrLf}" &
                       $" {vbCrLf}" &
                       $"<b>ΤΕΧΝΙΚΑ ΧΑΡΑΚΤΗΡΙΣΤΙΚΑ ΕΓΚΑΤΑΣΤΑΣΗΣ</b>{vbCrLf}{vbCrLf}" &
                       $"Τάση (V)/Φάσεις(η)/Συχνότ. (Hz) <b><i>{voltage:N0}V/{_LVMDB.Phases}~/{_LVMDB.Frequency:N0}Hz</i></b>{vbCrLf}" &
                       $"Συν. εγκατ. ενεργός/φαινόμενη ισχύς:  <i><b>{Plight + Psock + Pmot:N1}kW/{Pemf:N}kVA</i></b>{vbCrLf}" &
                       $"Εγκατεστημένη(ισχύς(kW)) {vbCrLf}" &
                       $"Φωτισμού  : <b><i>{Plight:N1}</i></b> Συσκευών  : <b><i>{Psock:N1}</i></b> Κίνησης  : <b><i>{Pmot:N1}</i></b>{vbCrLf}" &
                       $"Συνολ. εγκατεσ/νη ισχύs παραγωγικής διαδικασίας: .......kW{vbCrLf}" &
                       $"<sub><i>(όπου εφαρμόζεται)</sub></i>{vbCrLf}" &
                       $"Ισχύς μεγαλύτερου κινητήρα: {_YDE.MostPowerfulMotor} kW <sub><i>(εάν υπάρχει)</sub></i>{vbCrLf}" &
                       $"Ηλεκτροδότηση πίνακα ανελκυστήρα:  ΝΑΙ  {CheckBox(_YDE.ElevatorExistsCheck)}     ΟΧΙ  {CheckBox(Not _YDE.ElevatorExistsCheck)}{vbCrLf}" &
                       $"Γραμ. γενικ. πίν.–Μετρητή  :  <b><i>{type}</i></b>{vbCrLf}" &
                       $"Γεν. ασφάλεια ή Αυτόμ. διακόπτης ισχύος γεν. πίνακα: <b><i>{incomer}</i></b>{vbCrLf}" &
                       $"Σύστημα σύνδεσης γείωσης : {vbCrLf}" &
                       $"(Άμεση)ΤΤ {CheckBox(_S.EarthingSystemIndex = EarthingSystem.TT)}     " &
                       $"(Ουδετέρωση)ΤΝ {CheckBox(_S.EarthingSystemIndex = EarthingSystem.TN_S Or _S.EarthingSystemIndex = EarthingSystem.TN_C Or _S.EarthingSystemIndex = EarthingSystem.TN_C_S)}      " &
                       $"ΙΤ {CheckBox(_S.EarthingSystemIndex = EarthingSystem.IT)}"
            End Get
        End Property


        ''' <summary>
        ''' Eight columns alternate 10 and 15 so that each label/value pair fills one quarter. Two
        ''' blank rows come first. Four cells spanning four columns each then make two rows: the
        ''' certification text beside the declarant caption, and a blank beside the electrician's
        ''' stamp. After two more blank rows comes the place/date row, and two blank rows close the
        ''' table.
        ''' </summary>
        Private Function Stamp() As Table
            Dim widths As Single() = New Single() {10.0#, 15.0#, 10.0#, 15.0#, 10.0#, 15.0#, 10.0#, 15.0#}
            Dim t As New Table(PageNetWidth, widths)
            With t
                .Cell_ActiveStyle = Times9
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                .AddRowsWithEmptyCells(2)
                .AddCell($"Θεωρήθηκε{vbCrLf}Αριθ. πρωτοκόλλου θεώρησης ............{vbCrLf}<sub><i>(Άρθρο 2 παραγ. 2 του Ν.4483/1965, όπως ισχύει)</i></sub>", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell($"Ο δηλών ηλεκτρολόγος εγκαταστάτης{vbCrLf}<sub><i>(Σφραγίδα, υπογραφή)</i></sub>", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddCell("", Nothing, Nothing, -1, Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                ' The stamp content comes from the electrician object and depends on
                ' _YDE.StampCheck. It is drawn with the document's "Stamp" style instead of the
                ' active Times9.
                .AddCell(_El.GetStamp(_YDE.StampCheck), _Doc.GetStyle("Stamp"), Nothing, -1, Style.VerticalAlignments.Center, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0, -1)
                .AddRowsWithEmptyCells(2)

                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                ' Location1/Date1 fill the left half and Location2/Date2 the right half, which
                ' lines up under the two captions above.
                .AddCells({"Τόπος ", $"<b><i>{_YDE.Location1}</b></i>", "Ημερ/νία", $"<b><i>{_YDE.Date1}</b></i>", "Τόπος", $"<b><i>{_YDE.Location2}</b></i>", " Ημερ/νία ", $"<b><i>{_YDE.Date2}</b></i>"}, Nothing, Nothing, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, 0)
                .AddRowsWithEmptyCells(2)
            End With

            ' After the outer frame is applied, the top line is made thinner (0.02 instead of
            ' 0.04), since it meets the body table's removed bottom border.
            t.ApplyExternalCellBorders(0.04, True)

            For Each c As Table.Cell In t.FirstRowCells
                c.BorderTop = 0.02
            Next

            Return t
        End Function

        ''' <summary>
        ''' Returns a specialchar tag holding "3" for true and "0" for false. Every checkbox on the
        ''' form goes through this method, so all boxes share the same two glyphs.
        ''' </summary>
        Private Function CheckBox(logic As Boolean) As String
            If logic Then
                Return "<specialchar>" & "3" & "</specialchar>"
            Else
                Return "<specialchar>" & "0" & "</specialchar>"
            End If
        End Function

#End Region

    End Class

End Namespace
