' Builds the electrician installer's responsible declaration (ΥΔΕ) as a document section, made of
' bordered tables filled from one electrical project. The constructor caches the project's
' inspection protocol, declaration data, electrician, supply node and settings. It then picks the
' main low-voltage boards and the first main medium-voltage board, sets the margins and calls
' FillContent. FillContent appends one table per form block in a fixed order, and each builder
' reads only the cached fields. InitializeHeaderFooter is separate from the constructor and must
' be called on its own to attach footers. The technical block takes voltage, phases, frequency and
' incomer data from the first low-voltage board, and a medium-voltage board overrides voltage,
' incomer cable and main-switch text when present.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Documents
Imports VelmeMex.TSystem

Namespace Installations.Reports

    Public Class YDEELOT60364
        Inherits Section

        ''' <summary>
        ''' Shared document that owns the named styles; every Times* property and the spacer
        ''' paragraphs look styles up here.
        ''' </summary>
        Private _Doc As Document
        Private _project As ElectricalProject
        ''' <summary>
        ''' Inspection protocol of the project; it supplies the next re-inspection date and the norm
        ''' that decides which protocol line shows a page count.
        ''' </summary>
        Private _IP As Installations.InspectionProtocol
        ''' <summary>
        ''' Declaration form data (owner, user, check type, flags, dates); most cells and tick boxes
        ''' read from it directly.
        ''' </summary>
        Private _YDE As Installations.YDE
        Private _El As Electrician
        ''' <summary>
        ''' Supply node from which the main boards and the inspection-protocol page total are
        ''' derived.
        ''' </summary>
        Private _PPCNode As DistributionNode
        ''' <summary>
        ''' Electrical settings; only the earthing system index is read, to tick the TT, TN or IT
        ''' box.
        ''' </summary>
        Private _S As Settings
        ''' <summary>
        ''' Main low-voltage boards under the supply node. Power totals sum over all of them, while
        ''' voltage, phases, frequency, incomer cable and main fuse come from element 0, so at least
        ''' one board is required.
        ''' </summary>
        Private _LVMDBs As IList(Of Pinakas)
        ''' <summary>
        ''' First main medium-voltage board, or Nothing when the node has none; when set it replaces
        ''' voltage, incomer cable and main-switch description in the technical table.
        ''' </summary>
        Private _MVDB As Pinakas = Nothing

        Private Const PADDING_LEFT = 0.4

        ''' <summary>
        ''' Builds the whole content at construction time, so later changes to the project only show
        ''' after FillContent runs again.
        ''' </summary>
        Public Sub New(ByVal document As Document, ByVal project As ElectricalProject)
            ' An empty section name is passed to the base; the visible heading comes from Title.
            MyBase.New("")
            Title = "Υπεύθυνη Δήλωση Εγκαταστάτη"
            ForceEvenPageCount = False
            _Doc = document
            _project = project
            _IP = project.InspectionProtocol
            _YDE = project.YDE
            _El = project.Electrician
            _PPCNode = project.PPCNode
            _S = project.ElectricalSettings
            ' The list is kept as returned and is walked twice and indexed at 0 by the
            ' technical-characteristics and fuse builders.
            _LVMDBs = ElectricalProject.GetMainLowVoltagePinakes(project.PPCNode)
            ' The query runs twice, and only its first element is kept; with an empty result _MVDB
            ' stays Nothing and the low-voltage values are used unchanged.
            If ElectricalProject.GetMainMediumVoltagePinakes(project.PPCNode).Count > 0 Then _MVDB = ElectricalProject.GetMainMediumVoltagePinakes(project.PPCNode)(0)
            ' Margins are assigned before FillContent, which sizes every table from PageNetWidth.
            MarginLeft = 2
            MarginRight = 1.5
            MarginTop = 1.0
            MarginBottom = 0.5
            ' Content is filled last, after all cached fields are set, because every builder
            ' dereferences them.
            FillContent()
        End Sub

        ''' <summary>
        ''' Removes the headers on first, even and odd pages and gives all three the same footer,
        ''' with the gazette reference and the runtime type name as its label, so every page carries
        ''' an identical footer.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            FirstPageHeader = Nothing
            FirstPageFooter = HeadersFooters.ReportsFooter(_Doc, PageNetWidth, False, "", " ", "ΦΕΚ Β'4654/8.10.2021", $"PanelCAD/{Me.GetType().Name}")
            EvenPageHeader = Nothing
            EvenPageFooter = HeadersFooters.ReportsFooter(_Doc, PageNetWidth, False, "", " ", "ΦΕΚ Β'4654/8.10.2021", $"PanelCAD/{Me.GetType().Name}")
            OddPageHeader = Nothing
            OddPageFooter = HeadersFooters.ReportsFooter(_Doc, PageNetWidth, False, "", " ", "ΦΕΚ Β'4654/8.10.2021", $"PanelCAD/{Me.GetType().Name}")
        End Sub

        ''' <summary>
        ''' Each style property fetches the named style from the document on every access instead of
        ''' caching it, so a style added to the document later is still picked up.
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

        Private ReadOnly Property Times7 As Style
            Get
                Return _Doc.GetStyle("Times7")
            End Get
        End Property

        Private ReadOnly Property Times6 As Style
            Get
                Return _Doc.GetStyle("Times6")
            End Get
        End Property

        Private ReadOnly Property Times11 As Style
            Get
                Return _Doc.GetStyle("Times11")
            End Get
        End Property

        Private ReadOnly Property Times12 As Style
            Get
                Return _Doc.GetStyle("Times12")
            End Get
        End Property

        ''' <summary>
        ''' Page one holds the title, electrician, owner, check type and next check blocks; after
        ''' the page break, page two holds installation, technical, affirmation, power supply and
        ''' documentation/signature blocks.
        ''' </summary>
        Public Sub FillContent()
            ' Clearing first lets FillContent be called again without duplicating tables.
            Content.Clear()
            Content.Add(GetTtile())
            ' A single-space paragraph in the ExtraSmall style serves as a thin vertical gap
            ' between blocks.
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            ' The three electrician parts are added back to back with no spacer, and their shared
            ' 40/60 widths make them read as one block.
            Content.Add(GetElectricianDetailsTablePart1())
            Content.Add(GetElectricianDetailsTablePart2())
            Content.Add(GetElectricianDetailsTablePart3())
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetOwnerDetailsTable())
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetTypeOfControlTable())
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetNextCheckTable())
            Content.Add(New PageBreak())
            Content.Add(GetInstallationDetailsTable())
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetTechnicalCharacteristicsTable())
            Content.Add(GetAffirmationTable())
            Content.Add(GetPowerSupplyInstallationTable())
            Content.Add(GetAccompanyingDocumentationAndSignatureTable())
        End Sub

        ''' <summary>
        ''' Title row spans both columns, then two tick boxes driven by the same IsFinalized flag,
        ''' negated for the first, so exactly one of "not finalized"/"finalized" is ticked.
        ''' </summary>
        Private Function GetTtile() As Table
            Dim tbl As New Table(PageNetWidth, New Single() {50, 50})
            With tbl
                .Cell_ActiveStyle = Times12
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell("<b>ΥΠΕΥΘΥΝΗ ΔΗΛΩΣΗ ΗΛΕΚΤΡΟΛΟΓΟΥ ΕΓΚΑΤΑΣΤΑΤΗ (ΥΔΕ)</b>", , , , , 2)
                .Cell_ActiveStyle = Times10
                .AddCell($"<b>Μη οριστικοποιημένη</b>    {CheckBox(Not _YDE.IsFinalized)}")
                .AddCell($"<b>Οριστικοποιημένη</b>       {CheckBox(_YDE.IsFinalized)}")
                .Cell_ActiveStyle = Times7
                .AddCell("<i>Συμπληρώνεται υποχρεωτικά ένα από τα πεδία: <<Μη οριστικοποιημένη>> ή <<Οριστικοποιημένη>></i>", , , , , 2)
            End With
            ' Borders are cleared after all cells exist so the title block prints without grid
            ' lines.
            tbl.ClearBorders()
            Return tbl
        End Function

        ''' <summary>
        ''' Column weights are relative and sum to 100; the sixth AddCell argument is the column
        ''' span, so 2 here makes the grey heading cover the whole row.
        ''' </summary>
        Private Function GetElectricianDetailsTablePart1() As Table
            Dim w() As Single = {40, 60}
            Dim tbl As New Table(PageNetWidth, w)
            With tbl
                .Cell_ActiveStyle = Times11
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveVerticalAlignment = Style.VerticalAlignments.Center
                ' AddCell returns the created cell, which lets background and border properties be
                ' set inline on the same line.
                .AddCell("<b>ΣΤΟΙΧΕΙΑ ΗΛΕΚΤΡΟΛΟΓΟΥ ΕΓΚΑΤΑΣΤΑΤΗ</b>", , , , , 2).BackColor = Color.LightGray
                .Cell_ActiveStyle = Times10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                ' Label/value pairs alternate, filling the two columns row by row; the repeated
                ' trailing numbers keep every row's spacing identical.
                .AddCell("ΟΝΟΜΑ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_El.FirstName}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΕΠΩΝΥΜΟ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_El.LastName}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΑΡ. ΔΕΛΤΙΟΥ ΤΑΥΤΟΤΗΤΑΣ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_El.ADT}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΔΙΕΥΘΥΝΣΗ ΕΔΡΑΣ / ΕΠΑΓΓ.ΕΓΚ/ΣΗΣ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_El.Address}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΤΗΛΕΦΩΝΟ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderRight = 0
                ' Landline and mobile share one value cell, separated by two spaces.
                .AddCell($"<b><i>{_El.Phone}  {_El.Mobile}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("email", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderRight = 0
                .AddCell($"<b><i>{_El.email}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
            End With
            Return tbl
        End Function

        Private Function GetElectricianDetailsTablePart2() As Table
            Dim w() As Single = {40, 60}
            Dim tbl As New Table(PageNetWidth, w)
            With tbl
                .Cell_ActiveStyle = Times11
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                ' An empty grey full-width row opens parts 2 and 3, matching the heading band of
                ' part 1 so the three stacked tables look continuous.
                .AddCell("", , , , , 2).BackColor = Color.LightGray
                .Cell_ActiveStyle = Times10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .AddCell("ΑΡ.ΑΔΕΙΑΣ / ΒΕΒ.ΑΝΑΓΓΕΛΙΑΣ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_El.License}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΑΔΑ (Δι@ύγεια)", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_El.ADA}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΕΚΔΟΥΣΑ ΑΡΧΗ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_El.EkdoysaArxi}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΗΜΕΡΟΜΗΝΙΑ ΧΟΡΗΓΗΣΗΣ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' LicenseIssueDate is inserted through string interpolation, so its text follows
                ' that value's default formatting.
                .AddCell($"<b><i>{_El.LicenseIssueDate}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΕΙΔΙΚΟΤΗΤΑ / ΟΜΑΔΑ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_El.Eidikotita}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΚΑΤΗΓΟΡΙΑ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderRight = 0
                .AddCell($"<b><i>{_El.Category}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
            End With
            Return tbl
        End Function

        Private Function GetElectricianDetailsTablePart3() As Table
            Dim w() As Single = {40, 60}
            Dim tbl As New Table(PageNetWidth, w)
            With tbl
                .Cell_ActiveStyle = Times11
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell("", , , , , 2).BackColor = Color.LightGray
                .Cell_ActiveStyle = Times10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .AddCell("ΤΥΠΟΣ & ΑΡ.ΦΟΡ.ΣΤΟΙΧΕΙΟΥ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' The fiscal document type and number come from the declaration data, not from the
                ' electrician record.
                .AddCell($"<b><i>{_YDE.Parastatiko}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Three columns at 65/12/23; each person takes two rows. Row one holds the name label,
        ''' "email:" and the email, and row two the name, "Τηλέφωνο:" and the phone.
        ''' </summary>
        Private Function GetOwnerDetailsTable() As Table
            Dim w() As Single = {65, 12, 23}
            Dim tbl As New Table(PageNetWidth, w)
            With tbl
                .Cell_ActiveStyle = Times11
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell("<b>ΣΤΟΙΧΕΙΑ ΙΔΙΟΚΤΗΤΗ και ΚΑΤΑΝΑΛΩΤΗ</b>", , , , , 3).BackColor = Color.LightGray
                .Cell_ActiveStyle = Times10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                ' Removing the label's bottom border and the name cell's top border joins them
                ' into one box in the wide column.
                .AddCell("Όνομα ή Επωνυμία / Επώνυμο Ιδιοκτήτη", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderBottom = 0
                ' Label and value in the right-hand columns drop their shared border so each pair
                ' reads as a single field.
                .AddCell("email:", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderRight = 0
                .AddCell($"<b><i>{_YDE.Owneremail}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderLeft = 0
                .AddCell($"<b><i>{_YDE.OwnerName}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderTop = 0
                .AddCell("Τηλέφωνο:", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderRight = 0
                .AddCell($"<b><i>{_YDE.OwnerTel}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderLeft = 0
                ' The consumer block repeats the owner layout; the subscript note says it is only
                ' filled when the consumer differs from the owner.
                .AddCell($"Όνομα ή Επωνυμία / Επώνυμο Καταναλωτή{vbCrLf}" +
                     $"<i><sub>(Συμπληρώνεται εφόσον δε συμπίπτει με τα στοιχεία του ιδιοκτήτη)</sub></i>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderBottom = 0
                .AddCell("email:", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderRight = 0
                .AddCell($"<b><i>{_YDE.Useremail}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderLeft = 0
                .AddCell($"<b><i>{_YDE.UserName}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderTop = 0
                .AddCell("Τηλέφωνο:", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderRight = 0
                .AddCell($"<b><i>{_YDE.Usertel}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05).BorderLeft = 0
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Each of the three check types gets a label/tick-box row whose box is ticked only when
        ''' CheckType equals that enum member, so at most one is ticked.
        ''' </summary>
        Private Function GetTypeOfControlTable() As Table
            Dim tbl As New Table(PageNetWidth, New Single() {80, 20})
            With tbl
                .Cell_ActiveStyle = Times11
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell("<b>ΤΥΠΟΣ ΕΛΕΓΧΟΥ</b>", , , , , 2).BackColor = Color.LightGray
                '1ο Ειδος Ελεγχου
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveVerticalAlignment = Style.VerticalAlignments.Center
                .AddCell($"<b>ΑΡΧΙΚΟΣ ΕΛΕΓΧΟΣ</b>{vbCrLf}", , , , , , , , , , , 0.1, 0.05, 0.15, 0.05).BorderRight = 0
                .AddCell(CheckBox(_YDE.CheckType = Installations.YDE.YDECheckType.NewYDEInitialInspection), , , , , , , , , , , 0.1, 0.05, 0.15, 0.05).BorderLeft = 0
                .AddCell("<b>ΤΑΚΤΙΚΟΣ ΕΠΑΝΕΛΕΓΧΟΣ</b>", , , , , , , , , , , 0.1, 0.05, 0.15, 0.05).BorderRight = 0
                .AddCell(CheckBox(_YDE.CheckType = Installations.YDE.YDECheckType.NewYDERegularInspection), , , , , , , , , , , 0.1, 0.05, 0.15, 0.05).BorderLeft = 0
                .AddCell("<b>ΕΚΤΑΚΤΟΣ ΕΛΕΓΧΟΣ</b>", , , , , , 0, , 0, , 0, 0.1, 0.05, 0.15, 0.05)
                ' The extraordinary-check row uses different border arguments from the two rows
                ' above, and those carry on into the reason area below it.
                .AddCell(CheckBox(_YDE.CheckType = Installations.YDE.YDECheckType.NewYDEExtraOrdinaryInspection), , , , , , , , 0, 0, , 0.1, 0.05, 0.15, 0.05)
                .Cell_ActiveStyle = Times10
                .AddCell("<b>Αιτία έκτακτου ελέγχου:</b>", , , , , 2, , 0, 0, , , 0.05, 0.05, 0.15, 0.05)
                ' Both branches fill the same two rows under the reason label: the real reason in
                ' one cell spanning two columns and two rows, or two dotted placeholder lines when
                ' the check is not extraordinary.
                If _YDE.CheckType = Installations.YDE.YDECheckType.NewYDEExtraOrdinaryInspection Then
                    .AddCell(_YDE.ExtraOrdinaryInspectionReason, , , , , 2, 2, 0, , , , 0.05, 0.05, 0.15, 0.05)
                Else
                    .AddCell("........................................", , , , , 2, , 0, 0, , , 0.05, 0.05, 0.15, 0.05)
                    .AddCell("..........................................", , , , , 2, , 0, , , , 0.05, 0.05, 0.15, 0.05)
                End If
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Four columns at 20/20/50/10; the date goes in the wide third column, with empty cells
        ''' either side framing it.
        ''' </summary>
        Private Function GetNextCheckTable() As Table
            Dim tbl As New Table(PageNetWidth, New Single() {20, 20, 50, 10})
            With tbl
                .Cell_ActiveStyle = Times11
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell("<b>ΕΠΟΜΕΝΟΣ ΤΑΚΤΙΚΟΣ ΕΠΑΝΕΛΕΓΧΟΣ</b>", , , , , 4).BackColor = Color.LightGray
                .Cell_ActiveStyle = Times10
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .AddCell("μέχρι", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' Date source in order of priority: the protocol's final re-inspection date when
                ' the declaration is finalized, else the user-entered date when the user flag is
                ' set, else an empty cell.
                If _YDE.IsFinalized Then
                    ' The larger Times12 style and centred alignment make the date stand out from
                    ' the Times10 row around it.
                    .AddCell($"<b><i>{_IP.ReInspectionFinalDateToString}</i></b>", Times12, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, , , 0.1, 0.1, 0.1, 0.1, 0.05, 0.05, 0.05, 0.05, , 1)
                Else
                    If _YDE.AddAnywayReInspectionlDateCheck Then
                        .AddCell($"<b><i>{_YDE.AnywayReInspectionlDateByUser}</i></b>", Times12, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, , , 0.1, 0.1, 0.1, 0.1, 0.05, 0.05, 0.05, 0.05, , 1)
                    Else
                        .AddCell("", Times12, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, , , 0.1, 0.1, 0.1, 0.1, 0.05, 0.05, 0.05, 0.05, , 1)
                    End If
                End If

                .AddCell("", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' The justification label spans all four columns with no bottom border, and the
                ' text below has no top border, so the two form one box.
                .AddCell("Αιτιολόγηση χρονικού διαστήματος <i>(εφόσον απαιτείται)</i>", , , , , 4, , , , , , 0.05, 0.05, 0.15, 0.05).BorderBottom = 0
                .AddCell(_YDE.TimePeriodJustification, , , , , 4, , , , , , 0.05, 0.05, 0.15, 0.05).BorderTop = 0
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' ΣΤΟΙΧΕΙΑ ΕΓΚΑΤΑΣΤΑΣΗΣ
        ''' </summary>
        ''' <returns></returns>
        Private Function GetInstallationDetailsTable() As Table
            ' First table after the page break; it uses the smaller Times9/Times8 styles so page
            ' two fits the remaining blocks.
            Dim tbl As New Table(PageNetWidth, New Single() {40, 60})
            With tbl
                .Cell_ActiveStyle = Times9
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell("<b>ΣΤΟΙΧΕΙΑ ΕΓΚΑΤΑΣΤΑΣΗΣ</b>", , , , , 2).BackColor = Color.LightGray
                .Cell_ActiveStyle = Times8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .AddCell("ΑΡΙΘΜΟΣ ΠΑΡΟΧΗΣ ΕΓΚΑΤΑΣΤΑΣΗΣ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_YDE.PPCNo}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΚΑΤΗΓΟΡΙΑ ΕΓΚΑΤΑΣΤΑΣΗΣ / Κωδικός", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' Category short name, subcategory code and subcategory name are joined into a
                ' single cell as "short / code - name".
                .AddCell($"<b><i>{_YDE.EHECategoryShortName} / {_YDE.EHESubCategoryCode} - {_YDE.EHESubCategoryName}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΠΕΡΙΦΕΡΕΙΑ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_YDE.Region}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΔΗΜΟΣ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_YDE.Municipality}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΠΕΡΙΟΧΗ / ΔΙΟΙΚ, ΔΙΑΜΕΡΙΣΜΑ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{_YDE.Location}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΟΔΟΣ - ΑΡΙΘΜΟΣ - ΤΚ", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)

                ' Street, number and postcode go on the first line, then a line break and floor
                ' plus flat number on a second line in the same cell.
                .AddCell($"<b><i>{_YDE.Street} {_YDE.ApartmentNumber} - TK: {_YDE.Zip}</i></b>{vbCrLf}ΟΡΟΦΟΣ : <b><i>{_YDE.Level}</i></b> - ΑΡ.ΔΙΑΜΕΡΙΣΜΑΤΟΣ: <b><i>{_YDE.FlatNo}</i></b>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("ΓΕΩΡΓ. ΣΥΝΤ/ΝΕΣ (<i>για αυτόνομη ηλεκτρ./εγκ.ση</i>)", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' Coordinates are passed as given, without the bold-italic markup used for the
                ' other values.
                .AddCell(_YDE.GeographicCoordinates, , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' ΤΕΧΝΙΚΑ ΧΑΡΑΚΤΗΡΙΣΤΙΚΑ
        ''' </summary>
        ''' <returns></returns>
        Private Function GetTechnicalCharacteristicsTable() As Table
            ' Per-board accumulators are reset inside the loop; cosf here holds a board's kW
            ' divided by its power factor, i.e. that board's apparent power.
            Dim kWOfLights As Double = 0, kWOfSockets As Double = 0, kWOfMotors As Double = 0, cosf As Double
            Dim totalkWOfLights As Double = 0, totalkWOfSockets As Double = 0, totalkWOfMotors As Double = 0, totalkVA As Double = 0
            ' For each main board, lights, sockets and motors are summed including subpanel loads.
            ' Example: 2 + 3 + 1 = 6 kW at p.cosf 0.8 gives 7.5 kVA added to totalkVA. A board
            ' with cosf 0 adds Infinity, since Double division does not throw.
            _LVMDBs.ToList.ForEach(Sub(p)
                                       kWOfLights = 0 : kWOfSockets = 0 : kWOfMotors = 0
                                       kWOfLights += p.kWOfLights + p.kWOfLightsFromSubpanel
                                       kWOfSockets += p.kWOfSockets + p.kWOfSocketsFromSubpanel
                                       kWOfMotors += p.kWOfMotors + p.kWOfMotorsFromSubpanel
                                       cosf = (kWOfLights + kWOfSockets + kWOfMotors) / p.cosf
                                       totalkWOfLights += kWOfLights
                                       totalkWOfSockets += kWOfSockets
                                       totalkWOfMotors += kWOfMotors
                                       totalkVA += cosf
                                   End Sub)
            Dim totalkWlighting As Double = 0, totalkWMachinery As Double = 0
            ' The active-power figure shown in the form is the sum over boards of installed
            ' lighting/devices kW plus installed machinery kW, not the load sums of the first
            ' loop.
            _LVMDBs.ToList.ForEach(Sub(p)
                                       totalkWlighting += p.InstalledkWOfLightingAndDevices
                                       totalkWMachinery += p.InstalledkWOfMachineries
                                   End Sub)

            ' Main-switch text is taken from the first low-voltage board here and replaced below
            ' when a medium-voltage board exists.
            Dim FuseName As String = GetFuseName()
            ' Indexing element 0 requires at least one main low-voltage board.
            Dim U As Double = _LVMDBs(0).Voltage 'Τάση
            Dim incomerCableForm As String = _LVMDBs(0).IncomerCircuit.Cable.Form
            ' Underscore placeholders stay in place when the project has no solar source, so the
            ' printed form keeps a blank to fill in by hand.
            Dim InverterCircuitName As String = "_____________"
            Dim InverterType As String = "_____________"
            ' Only the first solar power source is used, even when the project has several.
            If _project.SolarPowerSources.Count > 0 Then
                Dim solarInverter As Inverter = _project.SolarPowerSources.Item(0) 'Αντιστροφέας
                Dim c = solarInverter
                ' The inverter line's cable form is used only when the inverter and its circuit
                ' both exist; otherwise the placeholder remains.
                If c IsNot Nothing AndAlso c.Circuit IsNot Nothing Then InverterCircuitName = c.Circuit.Cable.Form
                Dim Amps() As Double = {10, 16, 20, 25, 32, 40, 50, 63, 80, 100, 160, 200}
                Dim dim_inx As Integer = VelmeMex.Math.Util.Find_N(Amps, solarInverter.I_AC_max)
                Dim IA As Double = 0
                If dim_inx >= 0 Then IA = Amps(dim_inx)
                ' Replaces the placeholder with the inverter's protective-device text, or with a
                ' prompt when no device has been entered.
                InverterType = GetInverterFuseName(solarInverter)
            End If
            ' With a medium-voltage board present, the switch text is built from its phase count
            ' and incomer rating. Example: 3 phases and 630.4 A gives "3x630 A"; phases and
            ' frequency still come from the low-voltage board.
            If _MVDB IsNot Nothing Then
                U = _MVDB.Voltage
                incomerCableForm = _MVDB.IncomerCircuit.Cable.Form
                FuseName = $"{_MVDB.Phases}x{_MVDB.InIncomer:N0} A"
            End If
            ' Five columns: a 48-weight label column and four 13-weight value columns, so a value
            ' spanning 4 fills the row and two values spanning 2 split it.
            Dim tbl As New Table(PageNetWidth, New Single() {48, 13, 13, 13, 13})
            With tbl
                .Cell_ActiveStyle = Times9
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell("<b>ΤΕΧΝΙΚΑ ΧΑΡΑΚΤΗΡΙΣΤΙΚΑ ΕΓΚΑΤΑΣΤΑΣΗΣ</b>", , , , , 5).BackColor = Color.LightGray
                .Cell_ActiveStyle = Times8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                '1ο ΤΕΧΝΙΚΑ ΧΑΡΑΚΤΗΡΙΣΤΙΚΑ ΕΓΚΑΤΑΣΤΑΣΗΣ
                .AddCell("Τάση(V) / Φάσεις (η) / Συχνότ (Hz) / d.c ή a.c", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' N0 drops decimals and adds group separators by the current culture, e.g. 400.0
                ' prints as "400 V".
                .AddCell($"<b><i>{U:N0} V</i></b>", , , Style.HorizontalAlignments.Center, , , , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell($"<b><i>{_LVMDBs(0).Phases}~</i></b>", , , Style.HorizontalAlignments.Center, , , , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell($"<b><i>{_LVMDBs(0).Frequency:N0} Hz</i></b>", , , Style.HorizontalAlignments.Center, , , , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell("<b><i>a.c</i></b>", , , Style.HorizontalAlignments.Center, , , , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell("Συνολική εγκατεστημένη ισχύς ενεργός / φαινόμενη", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' Active and apparent totals each span two value columns and are shown to one
                ' decimal place.
                .AddCell($"<i><b>{(totalkWlighting + totalkWMachinery):N1} kW</b></i>", , , Style.HorizontalAlignments.Center, , 2, , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell($"<i><b>{(totalkVA):N1} kVA</b></i>", , , Style.HorizontalAlignments.Center, , 2, , , , , , 0.05, 0.05, 0.05, 0.05)
                '2ο ΤΕΧΝΙΚΑ ΧΑΡΑΚΤΗΡΙΣΤΙΚΑ ΕΓΚΑΤΑΣΤΑΣΗΣ
                'Ανάλυση εγκατεστημένης ισχύος (KW)
                .AddCell("Ανάλυση εγκατεστημένης ισχύος (KW)", , , , , , 2, , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("Φωτισμού και σταθ.ηλ.συσκευών", , , , , 2, , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell($"<i><b>{(totalkWlighting):N1} kW</b></i>", , , Style.HorizontalAlignments.Center, , 2, , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell(" Ηλεκτρικών Μηχανημάτων", , , , , 2, , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell($"<i><b>{(totalkWMachinery):N1} kW</b></i>", , , Style.HorizontalAlignments.Center, , 2, , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell("Συνολική εγκατεστημένη ισχύς παραγωγικής διαδικασίας", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell("<i>(όπου εφαρμόζεται)</i>", , , , , 4, , , , , , 0.05, 0.05, 0.05, 0.05)
                'Ισχύς μεγαλύτερου κινητήρα
                .AddCell("Ισχύς μεγαλύτερου κινητήρα", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' MostPowerfulMotor is compared as text: an empty value prints the "(if any)"
                ' prompt, and any other value is printed with a kW suffix.
                .AddCell(If(_YDE.MostPowerfulMotor = "", "<i>(εάν υπάρχει)</i>", $"{_YDE.MostPowerfulMotor} kW"), , , , , 4, , , , , , 0.05, 0.05, 0.05, 0.05)
                '3ο ΤΕΧΝΙΚΑ ΧΑΡΑΚΤΗΡΙΣΤΙΚΑ ΕΓΚΑΤΑΣΤΑΣΗΣ
                'Ηλεκτροδότηση πίνακα ανελκυστήρα
                .AddCell("Ηλεκτροδότηση πίνακα ανελκυστήρα", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' YES and NO boxes come from the same boolean, one negated, so exactly one is
                ' ticked.
                .AddCell($"ΝΑΙ     {CheckBox(_YDE.ElevatorExistsCheck)}", , , Style.HorizontalAlignments.Center, , 2, , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell($"OXI     {CheckBox(Not _YDE.ElevatorExistsCheck)}", , , Style.HorizontalAlignments.Center, , 2, , , , , , 0.05, 0.05, 0.05, 0.05)
                'Ηλεκτροδότηση σταθμού ή σταθμών φόρτισης Η/Ο
                .AddCell("Ηλεκτροδότηση σταθμού ή σταθμών φόρτισης Η/Ο", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"ΝΑΙ     {CheckBox(_YDE.CarsChargeStationExistsCheck)}", , , Style.HorizontalAlignments.Center, , 2, , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell($"OXI     {CheckBox(Not _YDE.CarsChargeStationExistsCheck)}", , , Style.HorizontalAlignments.Center, , 2, , , , , , 0.05, 0.05, 0.05, 0.05)
                '3ο Γραμ. γενικ. πίνακα - μετρητή (πλήθος χ διατ. αγωγών)
                .AddCell("Γραμ. γενικ. πίνακα - μετρητή <i>(πλήθος χ διατ. αγωγών)</i>", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{incomerCableForm}</i></b>", , , Style.HorizontalAlignments.Center, , 4, , , , , , 0.05, 0.05, 0.05, 0.05)
                '3β Γραμ. γενικ. πίνακα - Αντιστροφέα Φ/Β (μόνο όταν είναι ενεργοποιημένα τα Φ/Β και όταν του έχει δωθεί όνομα)
                If _YDE.PVExistsCheck AndAlso InverterCircuitName <> "" Then
                    .AddCell("Γραμ. γενικ. πίνακα - Αντιστροφέα Φ/Β", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                    .AddCell($"<b><i>{InverterCircuitName}</i></b>", , , Style.HorizontalAlignments.Center, , 4, , , , , , 0.05, 0.05, 0.05, 0.05)
                End If
                .AddCell("Περιγραφή γεν. ασφάλ. ή αυτ. διακ/τη ισχύος γεν. πίνακα", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                .AddCell($"<b><i>{FuseName}</i></b>", , , Style.HorizontalAlignments.Center, , 4, , , , , , 0.05, 0.05, 0.05, 0.05)
                'Αυτ. διακόπτης ισχύος Αντιστροφέα Φ/Β (μόνο όταν είναι ενεργοποιημένα τα Φ/Β)
                If _YDE.PVExistsCheck AndAlso InverterType <> "" Then
                    .AddCell("Aυτ. διακόπτης ισχύος Αντιστροφέα Φ/Β)", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                    .AddCell($"<b><i>{InverterType}</i></b>", , , Style.HorizontalAlignments.Center, , 4, , , , , , 0.05, 0.05, 0.05, 0.05)
                End If
                .AddCell("Σύστημα σύνδεσης γείωσης", , , , , , , , , , , 0.05, 0.05, 0.15, 0.05)
                ' The TN box is ticked for any of TN-S, TN-C or TN-C-S; TT and IT each need an
                ' exact match.
                .AddCell($" (Άμεση)ΤΤ {CheckBox(_S.EarthingSystemIndex = EarthingSystem.TT)}        (Ουδετέρωση)ΤΝ {CheckBox(_S.EarthingSystemIndex = EarthingSystem.TN_S Or _S.EarthingSystemIndex = EarthingSystem.TN_C Or _S.EarthingSystemIndex = EarthingSystem.TN_C_S)}       ΙΤ {CheckBox(_S.EarthingSystemIndex = EarthingSystem.IT)}", , , Style.HorizontalAlignments.Center, , 4, , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell("ΑΥΤΟΠΑΡΑΓΩΓΗ ΕΝΕΡΓΕΙΑΣ:", , , , , 5, , , , , , 0.05, 0.05, 0.05, 0.05)
                ' Each self-generation row is a label, a centred tick box and a three-column
                ' output-power cell; the autonomous-installation box is passed False and is never
                ' ticked.
                .AddCell("Διασυνδεμένο σύστημα (π.χ. φωτοβολταϊκό)", , , , , , , , , , , 0.05, 0.05, 0.7, 0.05)
                .AddCell(CheckBox(_YDE.PVExistsCheck), , , , , , , , , , , 0.05, 0.05, 0.05, 0.05).HorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell($"Παραγ. Ισχύς     {_YDE.PVkW} kW", , , , , 3, , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell("Αυτόνομη ηλεκτρική εγκατάσταση", , , , , , , , , , , 0.05, 0.05, 0.7, 0.05)
                .AddCell(CheckBox(False), , , , , , , , , , , 0.05, 0.05, 0.05, 0.05).HorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell($"Παραγ. Ισχύς     {_YDE.PVkW} kW", , , , , 3, , , , , , 0.05, 0.05, 0.05, 0.05)
                .AddCell("Εφεδρικά συστήματα (Η/Ζ)", , , , , , , , , , , 0.05, 0.05, 0.7, 0.05)
                .AddCell(CheckBox(_YDE.DGSetExistsCheck), , , , , , , , , , , 0.05, 0.05, 0.05, 0.05).HorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell($"Παραγ. Ισχύς     {_YDE.DGSetKw} kW", , , , , 3, , , , , , 0.05, 0.05, 0.05, 0.05)
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Describes the first low-voltage board's incomer protective device as "poles x rating A",
        ''' returning a prompt text when no device is assigned.
        ''' </summary>
        Private Function GetFuseName() As String
            Dim FuseName As String = ""
            If _LVMDBs(0).IncomerCircuit.OvercurrentMaterial Is Nothing Then Return "Δεν έχετε εισάγει ασφάλεια"
            Dim poles As Integer = _LVMDBs(0).IncomerCircuit.OvercurrentMaterial.Poles
            ' "+ N" is appended only for a switchable neutral on devices other than MCCB, Fuse or
            ' ACB. Example: 3 poles, 40 A, an MCB with switchable neutral gives "3x40 A + N", and
            ' the same as an MCCB gives "3x40 A".
            If _LVMDBs(0).IncomerCircuit.OvercurrentMaterial.SwitchableNeutral And
                (_LVMDBs(0).IncomerCircuit.OvercurrentMaterial.ProtectiveDevice <> Libraries.Material.ProtectiveDeviceTypes.MCCB And
                 _LVMDBs(0).IncomerCircuit.OvercurrentMaterial.ProtectiveDevice <> Libraries.Material.ProtectiveDeviceTypes.Fuse And
                 _LVMDBs(0).IncomerCircuit.OvercurrentMaterial.ProtectiveDevice <> Libraries.Material.ProtectiveDeviceTypes.ACB) Then
                FuseName = $"{poles}x{_LVMDBs(0).InIncomer:N0} A + N"
            Else
                FuseName = $"{poles}x{_LVMDBs(0).InIncomer:N0} A"
            End If
            Return FuseName
        End Function

        ''' <summary>
        ''' Reads the protective device of the first circuit in the inverter's internal board, so
        ''' that board must have at least one circuit.
        ''' </summary>
        Private Function GetInverterFuseName(solarInverter As Inverter) As String
            If solarInverter.InternalPinakas.AllCircuits(0).OvercurrentMaterial Is Nothing Then Return "Δεν έχετε εισάγει ασφάλεια"
            Dim poles As Integer = solarInverter.InternalPinakas.AllCircuits(0).OvercurrentMaterial.Poles
            ' The result has no "A" suffix; the device's current description is placed after
            ' "poles x".
            Dim FuseName As String = $"{poles}x{solarInverter.InternalPinakas.AllCircuits(0).OvercurrentMaterial.CurrentRatioDescription:N0}"
            Return FuseName
        End Function

        ''' <summary>
        ''' Numbered statements in a 5/95 layout: numbers on the left, text on the right, with the
        ''' intro sentence spanning both columns and all borders cleared.
        ''' </summary>
        Private Function GetAffirmationTable() As Table
            Dim tbl As New Table(PageNetWidth, New Single() {5, 95})
            With tbl
                .Cell_ActiveStyle = Times8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .AddCell("Ο συντάκτης της παρούσας Υπεύθυνης Δήλωσης (ΥΔΕ), ηλεκτρολόγος εγκαταστάτης με τα ανωτέρω στοιχεία, δηλώνω υπεύθυνα, με γνώση των συνεπειών του νόμου για ψευδή δήλωση, ότι:", , , , , 2)
                ' AddCells fills one row from the array, one cell per column.
                .AddCells({"<b>1.</b>", "Διαθέτω άδεια/βεβαίωση αναγγελίας η οποία δεν έχει ανακληθεί."})
                .AddCells({"<b>2.</b>", "Η περιγραφόμενη ηλεκτρική εγκατάσταση (ΕΗΕ) παραδίδεται από εμένα σήμερα σε ασφαλή λειτουργία, όπως αναλύεται και περιγράφεται στη συνοδευτική τεκμηρίωση της ΥΔΕ."})
                .AddCells({"<b>3.</b>", "Δίνω την εγγύηση, σύμφωνα με τα άρθρα 2 και 3 του νόμου 4483/1965, όπως ισχύει, ότι αυτή η ηλεκτρική εγκατάσταση θα λειτουργήσει με ασφάλεια και απρόσκοπτα."})
                .AddCells({"<b>4.</b>", "Έχουν εφαρμοσθεί οι διατάξεις της τεχνικής νομοθεσίας για τις ηλεκτρικές εγκαταστάσεις, έχουν εκτελεστεί, εντός των επιτρεπόμενων ορίων της άδειας  / βεβαίωσης αναγγελίας που διαθέτω, οι ηλεκτρικές εργασίες που περιγράφονται στην παρούσα Δήλωση, έχω συμπληρώσει το(α) πρωτόκολλο(α) ελέγχου που αφορά(ούν) στην ηλεκτρική εγκατάσταση και την κρίνω ασφαλή και κατάλληλη για χρήση. Τα αποτελέσματα του οπτικού ελέγχου, των δοκιμών και των μετρήσεων είναι σύμφωνα με την κείμενη νομοθεσία και αναλύονται στο(α) Πρωτόκολλο(α) Ελέγχου."})
                .AddCells({"<b>5.</b>", "Έχω ενημερώσει τον ιδιοκτήτη και τον καταναλωτή για την υποχρέωση τακτικού επανελέγχου της ηλεκτρικής εγκατάστασης με βάση την κείμενη νομοθεσία."})
                .AddCells({"<b>6.</b>", "Αντίγραφο της ΥΔΕ και της παρακάτω συνοδευτικής τεκμηρίωσης, παραδίδονται στον ιδιοκτήτη και στον καταναλωτή και αναλαμβάνω την ευθύνη της τήρησης πλήρους αντιγράφου των παραπάνω έως την ημερομηνία του επόμενου τακτικού επανελέγχου της εγκατάστασης"})
                .ClearBorders()
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Three columns at 50/25/25: the question, then YES and NO boxes from one flag, one
        ''' negated, followed by the asterisk note across the full width.
        ''' </summary>
        Private Function GetPowerSupplyInstallationTable() As Table
            Dim tbl As New Table(PageNetWidth, New Single() {50, 25, 25})
            With tbl
                .Cell_ActiveStyle = Times8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .AddCell(" <b>Εγκατάσταση με ηλεκτροδότηση κατά τον έλεγχο:</b>")
                .AddCell($"<b>ΝΑΙ</b>  {CheckBox(_YDE.IsPowerSupplyDuringInspection)}", , , Style.HorizontalAlignments.Center)
                .AddCell($"<b>ΟΧΙ*</b> {CheckBox(Not _YDE.IsPowerSupplyDuringInspection)}", , , Style.HorizontalAlignments.Center)
                .Cell_ActiveStyle = Times7
                .AddCell("<b>  *Απαιτείται η υποβολή οριστικοποιημένης ΥΔΕ εντός χρονικού διαστήματος σαράντα πέντε (45) ημερών από την ηλεκτροδότηση της εγκατάστασης, με Πρωτόκολλο (ή Πρωτόκολλα) Ελέγχου συμπληρωμένο σε όλα τα πεδία του</b>", , , , , 3)
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Two nested tables sit side by side under a full-width heading; each is built at half
        ''' PageNetWidth to match its 50-weight column.
        ''' </summary>
        Private Function GetAccompanyingDocumentationAndSignatureTable() As Table
            Dim tbl As New Table(PageNetWidth, New Single() {50, 50})
            With tbl
                .Cell_ActiveStyle = Times8
                .AddCell("<b>ΣΥΝΟΔΕΥΤΙΚΗ ΤΕΚΜΗΡΙΩΣΗ</b>", , , , , 2)
                .AddCell(GetAccompanyingDocumentationTable)
                .AddCell(GetStamp)
            End With
            ' Only the outer table's borders are cleared; the nested documentation table keeps its
            ' own.
            tbl.ClearBorders()
            Return tbl
        End Function

        ''' <summary>
        ''' Page counts are computed here: totalPages for the inspection protocol of the supply
        ''' node, and a room/symbol page model whose total is printed on item 4.
        ''' </summary>
        Private Function GetAccompanyingDocumentationTable() As Table
            Dim tbl As New Table(PageNetWidth / 2, New Single() {85, 15})
            Dim totalPages = InspectionProtocolELOT60364.TotalPages(_PPCNode)
            Dim model As List(Of Quaduple(Of List(Of Architectural.Elements.Room), List(Of eSymbol), List(Of eSymbol), List(Of eSymbol))) = HandoverReportELOT60364.GetPagesContentStructure(_project.Building.Rooms, _project.GetBuildingElectricalSymbols(False))

            With tbl
                .Cell_ActiveStyle = Times8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .AddCell(" <b>1.</b> Μονογραμμικό(ά) εγκατάστασης κατά <i>(CENELEC)</i>", , , , , , , 0.02, 0.02, 0.02, 0)
                .AddCell(CheckBox(_YDE.MonogrammikaCheck), , , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0, 0.02)
                .AddCell(" <b>2.</b> Μονογραμμικό(ά) πίνακα(ων) κατά <i>(CENELEC)</i>", , , , , , , 0.02, 0.02, 0.02, 0)
                .AddCell(CheckBox(_YDE.MonogrammikaPinakonCheck), , , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0, 0.02)

                '3. Πρωτόκολλο(ά) ελέγχου: KEHE
                .AddCell(" <b>3.</b> Πρωτόκολλο(ά) ελέγχου: KEHE " + If(_IP.AccordingToIndex = Installations.InspectionProtocol.Norm.KEHE, $"(σελ {totalPages})", $"σελ..."), , , , , , , 0, 0, 0.02, 0)
                .AddCell(CheckBox(_IP.AccordingToIndex = Installations.InspectionProtocol.Norm.KEHE), , , Style.HorizontalAlignments.Center, , , , 0, 0, 0, 0.02)
                'ΕΛΟΤ HD 384 - ΕΛΟΤ 60364
                .AddCell($"  ΕΛΟΤ HD 384 {If(_IP.AccordingToIndex = Installations.InspectionProtocol.Norm.ELOTHD384, $"(σελ {totalPages})", $"σελ...")}  {CheckBox(_IP.AccordingToIndex = Installations.InspectionProtocol.Norm.ELOTHD384)} " +
                          $"ΕΛΟΤ 60364 {If(_IP.AccordingToIndex = Installations.InspectionProtocol.Norm.ELOT60364, $"(σελ {totalPages})", $"σελ...")}", , , , , , , 0, 0, 0.02, 0)
                .AddCell(CheckBox(_IP.AccordingToIndex = Installations.InspectionProtocol.Norm.ELOT60364), , , Style.HorizontalAlignments.Center, , , , 0, 0, 0, 0.02)
                ' Switches to the smaller Times6 style for the note, then back to Times8 for item
                ' 4.
                .Cell_ActiveStyle = Times6
                .AddCell("  <i>(σύμφωνα με τα άρθρα 3 και 4 της παρούσας)</i>", , , , , 2, , 0, 0, 0.02, 0.02)

                '4. Καταγραφή στοιχείων ΕΗΕ (σελ)
                .Cell_ActiveStyle = Times8
                .AddCell($" <b>4.</b> Καταγραφή στοιχείων ΕΗΕ  (σελ {HandoverReportELOT60364.TotalPages(model)})", , , , , , , 0.02, 0.02, 0.02, 0)
                .AddCell(CheckBox(_YDE.ReportCheck), , , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0, 0.02)
                ' Items 5 and 6 are static text with "σελ..." placeholders; only their tick boxes
                ' come from declaration flags.
                .AddCell($"    Εφόσον απαιτείται:{vbCrLf} <b>5.</b> Μελέτη της παρ. 7 του άρθρου 1 της απόφασης{vbCrLf}  Φ Α΄50/12081/642/26.7.2006, ως ισχύει (σελ...)", , , , , , , 0.02, 0.02, 0.02, 0)
                .AddCell(CheckBox(_YDE.optionalRCDCheck), , , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0, 0.02)
                .AddCell($"                      και {vbCrLf}<b>6.</b> Έντυπο ΕΠΕΔΔΡ (σελ...)", , , , , , , 0.02, 0.02, 0.02, 0)
                .AddCell(CheckBox(_YDE.EPEDDRCheck), , , Style.HorizontalAlignments.Center, , , , 0.02, 0.02, 0, 0.02)
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Signature block: heading, one empty row, the electrician's stamp text, two place/date
        ''' rows and the endorsement line with the protocol number.
        ''' </summary>
        Private Function GetStamp() As Table
            Dim tbl As New Table(PageNetWidth / 2, New Single() {50, 50})
            ' The image file is located on every call, even when the protocol number below is
            ' empty and the image is not added.
            Dim ImageFile = VelmeMex.Imaging.Utils.LocateImageFile("pictures\electrical\posei.png")
            With tbl
                .Cell_ActiveStyle = Times8
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell($"<b>Ο Δηλών ηλεκτρολόγος εγκαταστάτης</b>{vbCrLf}<i><sub>(Όνομα Επώνυμο, ημερομηνία, σφραγίδα)</sub></i>", , , , , 2)
                ' An empty row leaves room above the stamp.
                .AddRowsWithEmptyCells(1)
                ' StampCheck is passed to the electrician's GetStamp, which produces the text
                ' shown in the Stamp style across both columns.
                .AddCell(_El.GetStamp(_YDE.StampCheck), _Doc.GetStyle("Stamp"), , , , 2)
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .AddCells({$"  Τόπος : <b><i>{_YDE.Location1}</i></b>", $" Ημερ/νία  : <b><i>{_YDE.Date1}</i></b>"})
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .AddCells({$"  Τόπος : <b><i>{_YDE.Location2}</i></b>", $" Ημερ/νία : <b><i>{_YDE.Date2}</i></b>"})
                .AddCell("Θεωρήθηκε <i>(Άρθρο 2 παραγ. 2 του Ν.4483/1965, όπως ισχύει)</i>" + vbCrLf +
                     $"Αριθ. πρωτοκόλλου: {_YDE.ProtocolNumber}", , , , , 2)
                ' The image and the extra protocol-number cell are added only when
                ' PoseiProtocolNumber is non-empty.
                If _YDE.PoseiProtocolNumber <> "" Then
                    ' A ready-made Cell that holds the image is added, rather than text, and spans
                    ' both columns.
                    .AddCell(New Table.Cell(New Image(ImageFile, 4, True, Style.HorizontalAlignments.Left), , Style.HorizontalAlignments.Left, , 2))
                    .AddCell("ΑΡΙΘΜΟΣ" + vbCrLf +
                            "ΠΡΩΤΟΚΌΛΛΟΥ No " + _YDE.PoseiProtocolNumber, _Doc.GetStyle("Arial8"), , , , 2)
                End If
                .ClearBorders()
            End With
            Return tbl
        End Function

        ''' <summary>
        ''' Every tick box in the form goes through here, so ticked and unticked boxes look the same
        ''' everywhere. True and False return special-character markup with two different codes.
        ''' </summary>
        Private Function CheckBox(ByVal logic As Boolean) As String
            If logic = True Then
                Return "<specialchar>" + (3).ToString() + "</specialchar>"
            Else
                Return "<specialchar>" + (0).ToString() + "</specialchar>"
            End If
        End Function

        ''' <summary>
        ''' Adds a custom style only when none with that name exists, so existing styles are never
        ''' replaced. The font size is scaled by 0.9, e.g. 10 becomes 9.
        ''' </summary>
        Private Sub AddStyle(ByVal styleName As String, ByVal fontName As String, ByVal fontSize As Single)
            Dim percent As Double = 0.9
            If _Doc.GetStyle(styleName) Is Nothing Then _Doc.Styles.Add(New Style(styleName, Style.StyleType.Custom, fontName, CSng(fontSize * percent)))
        End Sub

    End Class

End Namespace
