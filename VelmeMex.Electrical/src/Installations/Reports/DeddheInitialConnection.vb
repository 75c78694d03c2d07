' Builds a three-page application form for an initial low-voltage grid connection from a project's
' stored form data. The constructor either creates fresh form data, seeded by per-field
' initializer lambdas that read the project, or reattaches those lambdas to saved data. It then
' hands the same FormData to a companion tables control that edits the grid-shaped fields and
' relays DataChanged. GetDocument runs Initialize to create the Document and its custom styles,
' then appends the element lists of Page1, Page2 and Page3 in that order. Field values are looked
' up by the Greek label strings in Keys and wrapped in italic markup, and yes/no answers become
' checkbox markup by substring matching.
Imports VelmeMex.Documents
Imports VelmeMex.Imaging
Imports VelmeMex.Reports
Imports VelmeMex.Electrical.Reports
Imports DInC = VelmeMex.Electrical.Installations.Reports.DeddheInitialConnectionTables

Namespace Installations.Reports


''' <summary>
''' Serves the report through IReportWithFormData: form data, title, key, an extra editing control
''' and a change event all come from this one class.
''' </summary>
Public Class DeddheInitialConnection : Implements IReportWithFormData

    ''' <summary>
    ''' When no form data is passed, a new set is built and registered with the project through
    ''' AddReportData. Saved data is not re-added; it only gets its initializers back.
    ''' </summary>
    Sub New(project As ElectricalProject, Optional formData As FormData = Nothing)
        Me.project = project
        Me.FormData = formData
        ' A new form gets values computed by the initializers, so fields such as owner name start
        ' filled from the project. Saved data keeps its stored values and only regains the
        ' Initializer lambdas.
        If formData Is Nothing Then
            Me.FormData = GetInitialFormData()
            Me.project.AddReportData(Me.FormData)
        Else
            SetInitializers(formData)
        End If

        ' This has to run after Me.FormData is settled, because the tables control is built on
        ' that exact FormData. Its DataChanged is forwarded unchanged as this report's own
        ' DataChanged.
        _extraUi = New DeddheInitialConnectionTables(Me.FormData)
        AddHandler _extraUi.DataChanged, Sub(c) RaiseEvent DataChanged(c)
    End Sub

    ''' <summary>
    ''' Each constant is both a field name in FormData and the lookup key used everywhere in this
    ''' class. Editing a string would stop saved forms from matching, and the Single calls in
    ''' SetInitializers would then throw.
    ''' </summary>
    Public Class Keys
        Friend Const ConsumerName As String = "Ονοματεπώνυμο/Επωνυμία καταναλωτή"
        Friend Const ConsumerAddress As String = "Δ/νση Επικοινωνίας/Έδρας Εταιρείας καταναλωτή"
        Friend Const ConsumerMunicipality As String = "Δήμος/Τοπική Κοινότητα καταναλωτή"
        Friend Const ConsumerZipCode As String = "Τ.Κ. καταναλωτή"
        Friend Const ConsumerPhone As String = "Σταθ. καταναλωτή"
        Friend Const ConsumerCellPhone As String = "Κιν. καταναλωτή"
        Friend Const ConsumerEmail As String = "Ε-mail καταναλωτή"
        Friend Const ConsumerIDNumOrGemi As String = "Αρ. Ταυτότητας/Αρ. Γ.Ε.ΜΗ. καταναλωτή"
        Friend Const ConsumerAFM As String = "ΑΦΜ καταναλωτή"
        Friend Const ConsumerDOY As String = "ΔΟY καταναλωτή"
        Friend Const AuthorizedName As String = "Ονοματεπώνυμο εξουσιοδοτημένου / νόμιμου εκπροσώπου"
        Friend Const AuthorizedIDNum As String = "Αρ. Ταυτότητας εξουσιοδοτημένου / νόμιμου εκπροσώπου"
        Friend Const AuthorizedAFM As String = "ΑΦΜ εξουσιοδοτημένου / νόμιμου εκπροσώπου"
        Friend Const AuthorizedDOY As String = "ΔΟY εξουσιοδοτημένου / νόμιμου εκπροσώπου"
        Friend Const AuthorizedPhone As String = "Σταθερό  εξουσιοδοτημένου / νόμιμου εκπροσώπου"
        Friend Const AuthorizedCellPhone As String = "Κινητό εξουσιοδοτημένου / νόμιμου εκπροσώπου"
        Friend Const AuthorizedEmail As String = "Ε-mail εξουσιοδοτημένου / νόμιμου εκπροσώπου"
        Friend Const OwnerName As String = "Ονοματεπώνυμο Ιδιοκτήτη/Συνιδιοκτητών"
        Friend Const OwnerAFM As String = "ΑΦΜ ιδιοκτήτη"
        Friend Const PropertyAddress As String = "Διεύθυνση ακινήτου"
        Friend Const PropertyMunicipality As String = "Δήμος ακινήτου"
        Friend Const PropertyZipCode As String = "Τ.Κ. ακινήτου"
        Friend Const PropertyCoordinates As String = "Γεωγραφικές Συντεταγμένες (ΕΓΣΑ87) ακινήτου"
        Friend Const ExistingSupplies As String = "Στο ακίνητο υπάρχουν ήδη παροχές"
        Friend Const ApplyForPermanent As String = "Αιτούμαι μονιμοποίηση προσωρινής (π.χ. εργοταξιακής) παροχής"
        Friend Const TotalVolumeExceed2500m3 As String = "Ο συνολικός όγκος ξεπερνά τα 2500m3"
        Friend Const PraxiBebaiosisSyndeshs As String = "Α/Α πράξης βεβαίωσης σύνδεσης"
        Friend Const ElectricGenerator As String = "Εφεδρικός σταθμός ηλεκτροπαραγωγής"
        Friend Const TypeOfInvoice As String = "Απόδειξη ή τιμολόγιο"
        Friend Const DeddieΜunicipalityInformationExchange As String = "Εξουσιοδοτηση ΔΕΔΔΗΕ και Δήμο για την ανταλλαγή πληροφοριών για τετραγωνικά ακινήτου"
        Friend Const ParticipationInSurvey As String = "Συμφωνείτε να δοθούν στη ΡΑΕ στοιχεία σχετικά με την παρούσα αίτησή σας για την τηλεφωνική έρευνα;"
        Friend Const TotalPowerWithCosF As String = "Συνολική Συμφωνημένη Ισχύς (συνυπολογίζοντας τον Συντελεστή Ισχύος - Συνφ.)"
        Friend Const BiggestMotorPower As String = "Ισχύς μεγαλύτερου κινητήρα"

        ''' <summary>
        ''' These three keys are not in FieldNames. GetRequestedSuppliesTable and GetTableContents
        ''' look them up among the tables control's ReportGrids and read their serialized contents
        ''' from FormData.
        ''' </summary>
        Friend Const RequestedSuppliesTable As String = "HIDDEN: Αίτηση αρχικής σύνδεσης - Αιτούμενες παροχές"
        Friend Const EquipmentSummaryTable As String = "HIDDEN: Αίτηση αρχικής σύνδεσης" & " - " & "ΣΥΓΚΕΝΤΡΩΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ"
        Friend Const EquipmentDetailsTable As String = "HIDDEN: Αίτηση αρχικής σύνδεσης" & " - " & "ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ"

        Friend Const GreatestCouplingCurrent As String = "Μέγιστο ρεύμα ζεύξης"
        Friend Const TotalCouplingCurrent As String = "Συνολικό ρεύμα ζεύξης"

    End Class

    ''' <summary>
    ''' The project supplies the YDE values read by the initializer lambdas, and it receives newly
    ''' created form data in the constructor.
    ''' </summary>
    Private ReadOnly project As ElectricalProject
    ''' <summary>
    ''' Replaced with a new Document on every Initialize call, so each GetDocument returns a fresh
    ''' document.
    ''' </summary>
    Private document As Document

    ''' <summary>
    ''' These styles are assigned in Initialize from the current document's plain style, so they are
    ''' valid only after GetDocument has started.
    ''' </summary>
    Private tableHeaderFontStyle As Style
    Private smallBoldTextStyle As Style
    Private smallTextStyle As Style
    Private plainNoSpaceAfter As Style
    Private mediumTextStyle As Style

    ''' <summary>
    ''' Light gray fill used behind the form title cell and the requested-supplies heading.
    ''' </summary>
    Private lightGray As Color = Color.FromArgb(220, 220, 220)


    Public Property FormData As FormData Implements IReportWithFormData.FormData

    ''' <summary>
    ''' Used both as the report title for the interface and as the title of the Document created in
    ''' Initialize.
    ''' </summary>
    Public Property Title As String = "Αίτηση αρχικής σύνδεσης στο δίκτυο χαμηλής τάσης" Implements IReportWithFormData.Title


    ''' <summary>
    ''' Initialize must come first: the page builders read document, its first section's width and
    ''' the custom styles. Page 1, 2 and 3 elements are appended to the first section in that order.
    ''' </summary>
    Public Function GetDocument(restrictions As Licensing.Restrictions) As Document Implements IReportWithFormData.GetDocument
        Initialize(restrictions)

        With document.Sections.First.Content
            .AddRange(Page1())
            .AddRange(Page2())
            .AddRange(Page3())
        End With

        Return document
    End Function

    ''' <summary>
    ''' Returns an empty string while no form data exists. Otherwise it returns the form's name,
    ''' which GetInitialFormData sets to this class's type name.
    ''' </summary>
    Public ReadOnly Property ReportKey() As String Implements IReportWithFormData.ReportKey
        Get
            If FormData Is Nothing Then Return ""
            Return FormData.Name
        End Get
    End Property

    ''' <summary>
    ''' Print restriction and watermarking follow the licensing restrictions. Header and footer are
    ''' removed so each page carries only the form's own logo table.
    ''' </summary>
    Private Sub Initialize(restrictions As Licensing.Restrictions)
        document = New Document(Title, Nothing) With {
            .IsPrintRestricted = Not restrictions.CanPrint,
            .IsWatermarked = restrictions.WatermarkedReports
        }

        With document.Sections.First
            .Header = Nothing
            .Footer = Nothing
            .MarginLeft = 1.5
            .MarginRight = 1.0
            .MarginTop = 0.5
            .ForceEvenPageCount = False
        End With

        ' The custom font sizes are offsets from the plain style. With a plain size of 10, the
        ' header style is 11, the small styles are 7 and the medium style is 6.
        tableHeaderFontStyle = New Style("TableHeaderFontStyle", Style.StyleType.Custom,
                                    document.PlainStyle.FontName,
                                    document.PlainStyle.FontSize + 1, Style.HorizontalAlignments.Center, True, False, False)

        smallBoldTextStyle = New Style("SmallBoldFontStyle", Style.StyleType.Custom,
                                      document.PlainStyle.FontName,
                                      document.PlainStyle.FontSize - 3, Style.HorizontalAlignments.Center, True, False, False)
        smallTextStyle = New Style("SmallFontStyle", Style.StyleType.Custom,
                                      document.PlainStyle.FontName,
                                      document.PlainStyle.FontSize - 3, Style.HorizontalAlignments.Center, False, False, False)

        mediumTextStyle = New Style("MediumFontStyle", Style.StyleType.Custom,
                                      document.PlainStyle.FontName,
                                      document.PlainStyle.FontSize - 4, Style.HorizontalAlignments.Left, False, False, False)

        ' Plain style with SpaceAfter set to zero; it is registered with the other four custom
        ' styles below.
        plainNoSpaceAfter = document.PlainStyle.Copy
        plainNoSpaceAfter.SpaceAfter = 0
        document.Styles.AddRange({tableHeaderFontStyle, smallBoldTextStyle, smallTextStyle, mediumTextStyle, plainNoSpaceAfter})
    End Sub

#Region "Initialization"
    ''' <summary>
    ''' Builds one empty field per FieldNames entry, then fills the fields that have an initializer
    ''' by invoking it once. The FormData is named after this class's type.
    ''' </summary>
    Public Function GetInitialFormData() As FormData Implements IReportWithFormData.GetInitialFormData
        Dim fields = FieldNames.Select(Function(fn) New FormData.Field(fn, "")).ToArray

        Dim initializers = GetInitializers()
        For Each initializer In initializers
            ' Single throws if an initializer key is missing from FieldNames or appears twice, so
            ' both lists must be kept in step.
            Dim field = fields.Single(Function(f) f.Name = initializer.Key)
            field.Initializer = initializer.Value
            Dim value = field.Initializer.Invoke
            ' The first value an initializer yields becomes the default. For example, the yes/no
            ' fields start as "ΟΧΙ" and TypeOfInvoice starts as "ΑΠΟΔΕΙΞΗ".
            field.Value = value.First
        Next

        Return New FormData(Me.GetType.Name, fields)
    End Function

    ''' <summary>
    ''' Reattaches initializer lambdas to loaded form data without touching stored values. Single
    ''' throws if the saved data lacks one of the initialized fields.
    ''' </summary>
    Private Sub SetInitializers(formData As FormData)
        Dim initializers = GetInitializers()
        For Each initializer In initializers
            Dim field = formData.Fields.Single(Function(f) f.Name = initializer.Key)
            field.Initializer = initializer.Value
        Next
    End Sub

    ''' <summary>
    ''' Fixed order of the plain fields in a new FormData. The three table keys are not part of it.
    ''' </summary>
    Private ReadOnly Property FieldNames As String()
        Get
            Return {Keys.ConsumerName, Keys.ConsumerAddress, Keys.ConsumerMunicipality, Keys.ConsumerZipCode, Keys.ConsumerPhone, Keys.ConsumerCellPhone, Keys.ConsumerEmail, Keys.ConsumerIDNumOrGemi, Keys.ConsumerAFM, Keys.ConsumerDOY,
                    Keys.AuthorizedName, Keys.AuthorizedIDNum, Keys.AuthorizedAFM, Keys.AuthorizedDOY, Keys.AuthorizedPhone, Keys.AuthorizedCellPhone, Keys.AuthorizedEmail,
                    Keys.OwnerName, Keys.OwnerAFM, Keys.PropertyAddress, Keys.PropertyMunicipality, Keys.PropertyZipCode, Keys.PropertyCoordinates, Keys.ExistingSupplies, Keys.ApplyForPermanent,
                    Keys.PraxiBebaiosisSyndeshs, Keys.TotalVolumeExceed2500m3, Keys.GreatestCouplingCurrent, Keys.TotalCouplingCurrent, Keys.ElectricGenerator, Keys.TypeOfInvoice,
                    Keys.DeddieΜunicipalityInformationExchange, Keys.ParticipationInSurvey, Keys.TotalPowerWithCosF, Keys.BiggestMotorPower}
        End Get
    End Property

    ''' <summary>
    ''' Maps field keys to lambdas that yield candidate values. Project-based lambdas read
    ''' project.YDE at the moment they are invoked, not when the dictionary is built.
    ''' </summary>
    Public Function GetInitializers() As Dictionary(Of String, Func(Of IEnumerable(Of String)))
        Dim initializers As New Dictionary(Of String, Func(Of IEnumerable(Of String)))

        initializers.Add(Keys.ConsumerName, Function() {project.YDE.UserName})
        initializers.Add(Keys.ConsumerPhone, Function() {project.YDE.Usertel})
        initializers.Add(Keys.ConsumerEmail, Function() {project.YDE.Useremail})

        initializers.Add(Keys.OwnerName, Function() {project.YDE.OwnerName})
        initializers.Add(Keys.OwnerAFM, Function() {project.YDE.OwnerAFM})
        ' The street and apartment number are joined by one space. With values "Main" and "12" the
        ' address is "Main 12"; an empty number leaves a trailing space.
        initializers.Add(Keys.PropertyAddress, Function() {project.YDE.Street & " " & project.YDE.ApartmentNumber})
        initializers.Add(Keys.PropertyMunicipality, Function() {project.YDE.Municipality})
        initializers.Add(Keys.PropertyZipCode, Function() {project.YDE.Zip})
        initializers.Add(Keys.PropertyCoordinates, Function() {project.YDE.GeographicCoordinates})

        ' For the choice fields the lambda yields both options, and the first one acts as the
        ' default in GetInitialFormData.
        initializers.Add(Keys.ExistingSupplies, Function() {"ΟΧΙ", "ΝΑΙ"})
        initializers.Add(Keys.ApplyForPermanent, Function() {"ΟΧΙ", "ΝΑΙ"})
        initializers.Add(Keys.TotalVolumeExceed2500m3, Function() {"ΟΧΙ", "ΝΑΙ"})
        initializers.Add(Keys.ElectricGenerator, Function() {"ΟΧΙ", "ΝΑΙ"})
        initializers.Add(Keys.TypeOfInvoice, Function() {"ΑΠΟΔΕΙΞΗ", "ΤΙΜΟΛΟΓΙΟ"})
        initializers.Add(Keys.DeddieΜunicipalityInformationExchange, Function() {"ΟΧΙ", "ΝΑΙ"})
        initializers.Add(Keys.ParticipationInSurvey, Function() {"ΟΧΙ", "ΝΑΙ"})

        Return initializers
    End Function
#End Region

#Region "Page 1"


    ''' <summary>
    ''' The blank paragraph separates the logo from the header table. The order of this array is the
    ''' order the elements appear on page 1.
    ''' </summary>
    Private Function Page1() As IEnumerable(Of Element)
        Return {GetLogoTable(),
            New Paragraph("", document.PlainStyle),
            GetHeaderTable(),
            GetRequestedSuppliesTable(),
            GetPage1BottomTables()}
    End Function

    ''' <summary>
    ''' The logo is read from an image resource embedded in the executing assembly. It sits in the
    ''' right-hand 25 share of the width, and the left cell stays empty; borders are cleared so only
    ''' the image shows.
    ''' </summary>
    Private Function GetLogoTable() As Table
        Dim logo As System.Drawing.Image = VelmeMex.Imaging.Utils.GetEmbeddedImage(System.Reflection.Assembly.GetExecutingAssembly, "deddhe_logo.png")

        Dim t As New Table(document.Sections(0).PageNetWidth, {75, 25})
        t.AddCell("", Nothing)
        t.AddCell(New VelmeMex.Documents.Image(logo, 4.3, True))
        t.ClearBorders()

        Return t
    End Function

    ''' <summary>
    ''' A single-column table built one cell per row: a shaded title, then section headings followed
    ''' by addRow lines. Field values are inserted through f, and yes/no answers through
    ''' GetYesNoCheckBox.
    ''' </summary>
    Private Function GetHeaderTable() As Table
        Dim t As New Table(document.Sections(0).PageNetWidth, {100})
        t.AddCell("ΑΙΤΗΣΗ ΑΡΧΙΚΗΣ ΣΥΝΔΕΣΗΣ ΣΤΟ ΔΙΚΤΥΟ ΧΑΜΗΛΗΣ ΤΑΣΗΣ (ΧΤ)",
                         tableHeaderFontStyle, lightGray, Style.HorizontalAlignments.Center, , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0F)

        t.AddCell("ΣΤΟΙΧΕΙΑ ΑΙΤΟΥΝΤΟΣ ΚΑΤΑΝΑΛΩΤΗ",
                         tableHeaderFontStyle, Nothing, Style.HorizontalAlignments.Center, , 1, 1, 0.02F, 0F, 0.02F, 0.02F, 0F)

        ' Shared call for the data rows so every row uses the same default style and the same
        ' numeric cell settings; only the text changes.
        Dim addRow = Sub(text As String) t.AddCell(text, Nothing, Nothing, , , 1, 1, 0F, 0F, 0.02F, 0.02F, 0F, 0F)

        addRow($"Ονοματεπώνυμο/Επωνυμία: {f(Keys.ConsumerName)}")
        addRow($"Δ/νση Επικοινωνίας/Έδρας Εταιρείας: {f(Keys.ConsumerAddress)}")
        addRow($"Δήμος/Τοπική Κοινότητα: {f(Keys.ConsumerMunicipality)}            Τ.Κ. {f(Keys.ConsumerZipCode)}")
        addRow($"Τηλέφωνο: Σταθ. {f(Keys.ConsumerPhone)}                  Κιν. {f(Keys.ConsumerCellPhone)}")
        addRow($"Ε-mail: {f(Keys.ConsumerEmail)}")
        addRow($"Αρ. Ταυτότητας/Αρ. Γ.Ε.ΜΗ.: {f(Keys.ConsumerIDNumOrGemi)}                 Α.Φ.Μ.: {f(Keys.ConsumerAFM)}      ΔΟY:{f(Keys.ConsumerDOY)}")


        t.AddCell("ΣΤΟΙΧΕΙΑ ΕΞΟΥΣΙΟΔΟΤΗΜΕΝΟΥ / ΝΟΜΙΜΟΥ ΕΚΠΡΟΣΩΠΟΥ",
                         tableHeaderFontStyle, Nothing, Style.HorizontalAlignments.Center, , 1, 1, 0.02F, 0F, 0.02F, 0.02F, 0F)

        addRow($"Ονοματεπώνυμο: {f(Keys.AuthorizedName)}")
        addRow($"Αρ. Ταυτότητας: {f(Keys.AuthorizedIDNum)}  Α.Φ.Μ.: {f(Keys.AuthorizedAFM)}  ΔΟY: {f(Keys.AuthorizedDOY)}")
        addRow($"Τηλέφωνο: Σταθ.{f(Keys.AuthorizedPhone)} Κιν. {f(Keys.AuthorizedCellPhone)} ")
        addRow($"Ε-mail: {f(Keys.AuthorizedEmail)}")


        t.AddCell("ΣΤΟΙΧΕΙΑ ΑΚΙΝΗΤΟΥ / ΕΓΚΑΤΑΣΤΑΣΗΣ",
                         tableHeaderFontStyle, Nothing, Style.HorizontalAlignments.Center, , 1, 1, 0.02F, 0F, 0.02F, 0.02F, 0F)

        addRow($"Ονοματεπώνυμο Ιδιοκτήτη/Συνιδιοκτητών:{f(Keys.OwnerName)}       ΑΦΜ: {f(Keys.OwnerAFM)}")
        addRow($"Διεύθυνση: {f(Keys.PropertyAddress)}")
        addRow($"Δήμος/Τοπική Κοινότητα:{f(Keys.PropertyMunicipality)} Τ.Κ. {f(Keys.PropertyZipCode)}")
        addRow($"Γεωγραφικές Συντεταγμένες (ΕΓΣΑ87): {f(Keys.PropertyCoordinates)}")
        addRow($"Στο ακίνητο υπάρχουν ήδη παροχές: {GetYesNoCheckBox(Keys.ExistingSupplies)}")
        addRow($"Αιτούμαι μονιμοποίηση προσωρινής (π.χ. εργοταξιακής) παροχής: {GetYesNoCheckBox(Keys.ApplyForPermanent)}")
        addRow($"Α/Α Πράξης Βεβαίωσης Σύνδεσης με τα δίκτυα κοινής ωφέλειας: {f(Keys.PraxiBebaiosisSyndeshs)}")
        ' The sentence continues in the next cell ("μέτρα: ..."), which is added with its own
        ' AddCell call and different settings instead of through addRow.
        addRow("Ο συνολικός όγκος της οικοδομής μετά την εξάντληση του συντελεστή δόμησης υπερβαίνει τα 2.500 κυβικά ")

        t.AddCell($"μέτρα: {GetYesNoCheckBox(Keys.TotalVolumeExceed2500m3)}",
                         Nothing, Nothing, , , 1, 1, 0F)

        Return t
    End Function

    ''' <summary>
    ''' Heading and column headers come from the tables control's grid. Column widths are fixed here
    ''' at seven values, and the heading spans the grid's ColumnCount.
    ''' </summary>
    Private Function GetRequestedSuppliesTable() As Table
        Dim grid = _extraUi.ReportGrids.Single(Function(g) g.Key = Keys.RequestedSuppliesTable)
        Dim t As New Table(New List(Of Single) From {2.1F, 2.2F, 2.5F, 3.0F, 2.5F, 3.5F, 2.7F})
        t.AddCell("ΑΙΤΟΥΜΕΝΕΣ ΠΑΡΟΧΕΣ", tableHeaderFontStyle, lightGray, Style.HorizontalAlignments.Center, , grid.ColumnCount)
        t.AddCells(grid.ColumnHeaders, tableHeaderFontStyle, Nothing, Style.HorizontalAlignments.Center)

        Dim dt = GetTableContents(Keys.RequestedSuppliesTable)
        ' Exactly rows 0 to 4 are read, so the stored table must hold at least five rows or
        ' dt.Rows(i) fails.
        Enumerable.Range(0, 5).ToList.ForEach(Sub(i)
                                                  Dim values = VelmeMex.Data.Datatables.GetAllValues(dt.Rows(i)).ToList
                                                  ' All columns but the last are printed as text. The
                                                  ' last column is read as a boolean: "True" becomes a
                                                  ' checked mark, and any other value an unchecked
                                                  ' one.
                                                  Dim v = values.Take(values.Count - 1).ToArray
                                                  Dim chb = GetCheckBox(ValueIsTrue(values.Last))
                                                  t.AddCells(v, mediumTextStyle, Nothing, Style.HorizontalAlignments.Center)
                                                  t.AddCell(chb, mediumTextStyle, Nothing, Style.HorizontalAlignments.Center)
                                              End Sub)
        Return t
    End Function

    ''' <summary>
    ''' Places the two reference tables side by side, at 50 and 40 shares, with an empty 10-share
    ''' spacer between them and no outer borders.
    ''' </summary>
    Private Function GetPage1BottomTables() As Table
        Dim t As New Table(document.Sections(0).PageNetWidth, {50, 10, 40})
        t.AddCell(GetLowVoltageSuppliesTable)
        t.AddCell("", Nothing)
        t.AddCell(GetSupplyTypesTable)
        t.ClearBorders()
        Return t
    End Function

    ''' <summary>
    ''' A fixed reference table of nine supply codes, each with power, meter fuse and consumer-panel
    ''' fuse. It holds no form data.
    ''' </summary>
    Private Function GetLowVoltageSuppliesTable() As Table
        Dim align = Style.HorizontalAlignments.Center

        Dim t As New Table(document.Sections(0).PageNetWidth, {20, 20, 30, 30})
        t.AddCell("¹ ΤΥΠΟΠΟΙΗΣΗ ΔΕΔΔΗΕ ΤΩΝ ΠΑΡΟΧΩΝ ΧΑΜΗΛΗΣ ΤΑΣΗΣ", smallBoldTextStyle, Nothing, , , 4, 1, 0F, 0.02F, 0F, 0F, 0F, 0F, 0F, 0F)
        t.AddCells({"Κωδικός" & vbCrLf & "Παροχής" & vbCrLf & "(№)",
                   "Ισχύς σε" & vbCrLf & " kVA" & vbCrLf & " παροχής",
                   "Ασφάλεια " & vbCrLf & " Μετρητή",
                   "Ασφάλειες" & vbCrLf & " πίνακα" & vbCrLf & "καταναλωτή"}, smallBoldTextStyle, Nothing, align, , 1, 1, 0.06F)

        Dim preConnectionSupplies As New List(Of String())
        preConnectionSupplies.Add({"03", "8", "1 x 40 Α", "1 x 35 A"})
        preConnectionSupplies.Add({"05", "12", "1 x 63 Α", "1 x 50 A"})
        preConnectionSupplies.Add({"1", "15", "3 x 25 A", "3 x 25 A"})
        preConnectionSupplies.Add({"2", "25", "3 x 40 A", "3 x 35 A"})
        preConnectionSupplies.Add({"3", "35", "3 x 63 A", "3 x 50 A"})
        preConnectionSupplies.Add({"4", "55", "3 x 100 A", "3 x 80 A"})
        preConnectionSupplies.Add({"5", "85", "3 x 160 A", "3 x 125 A"})
        preConnectionSupplies.Add({"6", "135", "3 x 250 A", "3 x 200 A"})
        preConnectionSupplies.Add({"7 *", "250", "3 x 400 A", "3 x 355 A"})
        preConnectionSupplies.ForEach(Sub(t1)
                                          t.AddCells(t1, smallTextStyle, Nothing, align, Style.VerticalAlignments.Middle, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0F, 0F, 0F, 0F)
                                      End Sub)

        ' Footnote for the starred code "7 *" row. It spans all four columns.
        t.AddCell("⃰ Η παροχή Νο 7 (3x400 Α) χορηγείται υπό προϋποθέσεις", smallTextStyle, Nothing, , , 4, 1, 0.02F, 0F, 0F, 0F)

        Return t
    End Function

    ''' <summary>
    ''' A fixed two-column list of eight usage codes and their descriptions, shown beside the supply
    ''' table.
    ''' </summary>
    Private Function GetSupplyTypesTable() As Table
        Dim align = Style.HorizontalAlignments.Center

        Dim t As New Table(document.Sections(0).PageNetWidth, {25, 75})
        t.AddCell("² ΧΡΗΣΗ ΠΑΡΟΧΗΣ", smallBoldTextStyle, Nothing, , , 2, 1, 0F, 0.02F, 0F, 0F, 0F, 0F, 0F, 0F)
        t.AddCells({"Κωδικός" & vbCrLf & " Χρήσης" & vbCrLf & "(№)", "Χρήση"}, smallBoldTextStyle, Nothing, align)

        Dim usageTable As New List(Of String())
        usageTable.Add({"1", "Οικιακή"})
        usageTable.Add({"2", "Εμπορική"})
        usageTable.Add({"3", "Αγροτική"})
        usageTable.Add({"4", "Βιομηχανική"})
        usageTable.Add({"5", "Δημόσια"})
        usageTable.Add({"6", "Φωτισμός Οδών-Πλατειών (ΦΟΠ)"})
        usageTable.Add({"7", "Έλξη"})
        usageTable.Add({"8", $"Νομικά Πρόσωπα Δημοσίου {vbCrLf}Δικαίου - Οργανισμοί"})
        usageTable.ForEach(Sub(ut) t.AddCells(ut, smallTextStyle, Nothing, align, , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0F, 0F, 0F, 0F))
        Return t
    End Function
#End Region

#Region "Page 2"

    ''' <summary>
    ''' Page 2 is the logo, the equipment summary and details tables with spacer paragraphs, the
    ''' coupling-current footer, and four arrow-bulleted notes.
    ''' </summary>
    Private Function Page2() As IEnumerable(Of Element)
        Dim t As New List(Of Element)
        t.Add(GetLogoTable)
        t.Add(New Paragraph("", document.PlainStyle))
        t.Add(GetEquipmentSummaryTable)
        t.Add(New Paragraph("", document.PlainStyle))
        t.Add(GetEquipmentDetailsTable)
        Dim r = t.ToList
        r.AddRange(GetMachinesFooter())

        ' GetText3 is evaluated here because its text depends on the ElectricGenerator field. The
        ' other three notes are fixed strings.
        Dim texts = {text1, text2, GetText3, text4}
        r.AddRange(texts.Select(Function(t1) GetArrowTextTable(t1)))

        Return r
    End Function

    ''' <summary>
    ''' Page 3 holds three form-dependent notes, the data-processing text with its line breaks kept,
    ''' and the signature block.
    ''' </summary>
    Private Function Page3() As IEnumerable(Of Element)
        Dim r As New List(Of Element) From {GetLogoTable()}

        Dim texts = {GetText5(), GetText6(), GetText7()}
        r.AddRange(texts.Select(Function(t1) GetArrowTextTable(t1)))
        ' keepCRLF is true only for text8, whose underlined subheadings rely on staying on their
        ' own lines.
        r.Add(GetArrowTextTable(text8, True))
        r.Add(GetSignatureTable)

        Return r
    End Function

    ''' <summary>
    ''' The vbCrLf breaks in these fixed texts are removed by GetArrowTextTable unless keepCRLF is
    ''' set. The line pieces are then joined into one paragraph.
    ''' </summary>
    Private text1 As String = "H παρούσα Αίτηση επέχει θέση υπεύθυνης δήλωσης του άρθρου 8 του Ν.1599/1986 " & vbCrLf &
        "και η δεύτερη σελίδα της συμπληρώνεται για κάθε αιτούμενη παροχή. " & vbCrLf &
        "Επιπρόσθετα, με την παρούσα αίτηση, ο αιτών δηλώνει υπεύθυνα ότι βρίσκεται " & vbCrLf &
        "στη νόμιμη χρήση του ακινήτου του οποίου αιτείται την αρχική σύνδεση με το Δίκτυο ΧΤ"

    Private text2 As String = "Τα συνυποβαλλόμενα με την παρούσα Αίτηση, απαιτούμενα κατά περίπτωση, δικαιολογητικά είναι διαθέσιμα στον ιστότοπο" & vbCrLf &
        "του ΔΕΔΔΗΕ: https://www.deddie.gr/. Η αίτηση λογίζεται πλήρης και ολοκληρωμένη, με τη συμπλήρωση όλων των " & vbCrLf &
        "απαιτούμενων ανωτέρω πεδίων και με την υποβολή του συνόλου των απαιτούμενων δικαιολογητικών που τη συνοδεύουν, " & vbCrLf &
        "κατά τα αναγραφόμενα στον ιστότοπο του ΔΕΔΔΗΕ. Στην περίπτωση που επιθυμείτε μονιμοποίηση προσωρινής (π.χ. " & vbCrLf &
        "εργοταξιακής) παροχής, απαιτείται η προσκόμιση βεβαίωσης σύνδεσης με τα δίκτυα κοινής ωφέλειας για οριστική σύνδεση. " & vbCrLf &
        "Στην περίπτωση που πρόκειται για αίτηση κατασκευής παροχών, η προσκόμιση των βεβαιώσεων σύνδεσης δεν απαιτείται σε " & vbCrLf &
        "αυτό το στάδιο, εφόσον προϋπάρχει εργοταξιακή παροχή."

    Private text4 As String = "Εφόσον για την κατάρτιση της Προσφοράς Σύνδεσης είναι απαραίτητο να επισκεφθεί τεχνικός μας την προς ηλεκτροδότηση " & vbCrLf &
        "εγκατάσταση θα πρέπει απαραίτητα κατά την προγραμματισμένη ημερομηνία συνάντησης, η οποία θα προσδιοριστεί από " & vbCrLf &
        "κοινού μετά από τηλεφωνική μας επικοινωνία, να παραβρίσκεστε επιτόπου εσείς ή εκπρόσωπός σας. Επίσης, θα πρέπει να " & vbCrLf &
        "γνωρίζετε ότι δεν υπάρχει δυνατότητα αναμονής του υπαλλήλου μας στο χώρο του ραντεβού. Σε περίπτωση μη  " & vbCrLf &
        "πραγματοποίησης του ραντεβού από δική σας υπαιτιότητα θα επιβαρυνθείτε με το κόστος άσκοπης μετάβασης, το ποσό της " & vbCrLf &
        "οποίας προσδιορίζεται στον ιστότοπο του ΔΕΔΔΗΕ: https://www.deddie.gr/."

    ''' <summary>
    ''' The &lt;u&gt; markup underlines each subheading, and its line breaks are kept because Page3
    ''' passes keepCRLF as True.
    ''' </summary>
    Private text8 As String = "Δηλώνω ότι έλαβα πλήρη γνώση των κατωτέρω στοιχείων σχετικά με την επεξεργασία των προσωπικών μου δεδομένων: " & vbCrLf &
        "<u>Υπεύθυνος της Επεξεργασίας</u>" & vbCrLf &
        "Υπεύθυνος Επεξεργασίας των δεδομένων προσωπικού χαρακτήρα που περιέχονται στην παρούσα αίτηση είναι ο ΔΕΔΔΗΕ. " & vbCrLf &
        "<u>Σκοπός Επεξεργασίας</u>" & vbCrLf &
        "Σκοπός της επεξεργασίας είναι η υποστήριξη και η εκτέλεση των υπηρεσιών σύνδεσης στο Δίκτυο ΧΤ και διανομής ηλεκτρικής " & vbCrLf &
        "ενέργειας, όπως προκύπτει ανωτέρω από την Αίτηση." & vbCrLf &
        "<u>Κατηγορίες Δεδομένων Προσωπικού Χαρακτήρα </u>" & vbCrLf &
        "Ο ΔΕΔΔΗΕ επεξεργάζεται τις ακόλουθες κατηγορίες προσωπικών δεδομένων που παρέχονται από τον Αιτούντα διά της Αίτησης " & vbCrLf &
        "και αυτά που θα παρασχεθούν στο μέλλον προς το ΔΕΔΔΗΕ στο πλαίσιο ή με αφορμή την σύνδεση, όπως ενδεικτικά:" & vbCrLf &
        "(α) Προσωπικά Δεδομένα του Αιτούντος και του Εξουσιοδοτημένου/Νομίμου Εκπροσώπου, (β) Στοιχεία " & vbCrLf &
        "ακινήτου/Εγκατάστασης, (γ) Οποιοδήποτε άλλο στοιχείο δύναται να ταυτοποιήσει αμέσως ή εμμέσως φυσικό πρόσωπο." & vbCrLf &
        "<u>Νομική Βάση της Επεξεργασίας</u>" & vbCrLf &
        "Ο ΔΕΔΔΗΕ επεξεργάζεται τα ανωτέρω δεδομένα προσωπικού χαρακτήρα: (α) για την εκτέλεση σύμβασης της οποίας το " & vbCrLf &
        "υποκείμενο των δεδομένων είναι συμβαλλόμενο μέρος ή κατόπιν της αίτησης του υποκειμένου των δεδομένων πριν από τη" & vbCrLf &
        "σύναψη σύμβασης. (άρθρο 6 παρ.1 β’ ΓΚΠΔ), (β) για την εκπλήρωση καθήκοντος που εκτελείται προς το δημόσιο συμφέρον " & vbCrLf &
        "ή κατά την άσκηση δημόσιας εξουσίας που έχει ανατεθεί στον υπεύθυνο επεξεργασίας (άρθρο 6 παρ. 1 ε’ του ΓΚΠΔ), (γ) για " & vbCrLf &
        "τους σκοπούς των έννομων συμφερόντων που επιδιώκει ο υπεύθυνος επεξεργασίας (άρθρο 6 παρ. 1 στ’ του ΓΚΠΔ)." & vbCrLf &
        "<u>Χρόνος Τήρησης </u>" & vbCrLf &
        "Τα ως άνω δεδομένα θα τηρούνται από τον ΔΕΔΔΗΕ για όλο το διάστημα σύνδεσης και εις το διηνεκές, εκτός εάν η διαγραφή " & vbCrLf &
        "τους επιβάλλεται από τη νομοθεσία. " & vbCrLf &
        "<u>Ασφάλεια των Δεδομένων</u>" & vbCrLf &
        "Η Εταιρεία λαμβάνει τεχνικά και οργανωτικά μέτρα για την ασφάλεια των προσωπικών δεδομένων που επεξεργάζεται και την " & vbCrLf &
        "προστασία τους από τυχαία ή αθέμιτη καταστροφή, απώλεια, αλλοίωση, απαγορευμένη διάδοση και από κάθε άλλη αθέμιτη " & vbCrLf &
        "επεξεργασία. Εφόσον διαπιστωθεί παραβίαση, ο ΔΕΔΔΗΕ εφαρμόζει τις διαδικασίες που προβλέπει η νομοθεσία για τη " & vbCrLf &
        "διασφάλιση της ορθής διαχείρισης τέτοιων περιστατικών και την αποτελεσματική αντιμετώπιση του κινδύνου. " & vbCrLf &
        "<u>Δικαιώματα σε σχέση με την Επεξεργασία των Δεδομένων</u>" & vbCrLf &
        "Αναφορικά με τα προσωπικά δεδομένα που τυγχάνουν επεξεργασίας κατά τα ανωτέρω, ο Αιτών έχει τα ακόλουθα δικαιώματα " & vbCrLf &
        "εφόσον πληρούνται οι νόμιμες προϋποθέσεις για την άσκησή τους: (α) ενημέρωσης και πρόσβασης, (β) διόρθωσης, (γ) " & vbCrLf &
        "διαγραφής (υπό τους περιορισμούς που προβλέπονται στη νομοθεσία ειδικά για το δικαίωμα αυτό και ενόψει του χρόνου " & vbCrLf &
        "τήρησης των δεδομένων στο διηνεκές), (δ) περιορισμού της επεξεργασίας, (ε) εναντίωσης στην επεξεργασία, (στ) στην" & vbCrLf &
        "φορητότητα, (ζ) καταγγελίας στην ΑΠΔΠΧ, στην ηλεκτρονική διεύθυνση complaints@dpa.gr." & vbCrLf &
        "Για οποιοδήποτε ζήτημα αναφορικά με τα παραπάνω, μπορείτε να απευθυνθείτε στον Υπεύθυνο Προστασίας Δεδομένων (DPO) " & vbCrLf &
        "του ΔΕΔΔΗΕ, χρησιμοποιώντας την ηλεκτρονική διεύθυνση: data_privacy@deddie.gr ή dpo@deddie.gr."

    ''' <summary>
    ''' The "@" placeholder is replaced by one checkbox mark, which is ticked when the
    ''' ElectricGenerator value reads as yes.
    ''' </summary>
    Private Function GetText3() As String
        Dim s = "Εφεδρικός σταθμός ηλεκτροπαραγωγής (Η/Ζ): @ Στην περίπτωση αυτή πρέπει να συμπληρωθεί και να υποβληθεί επιπρόσθετα το αντίστοιχο έντυπο."
        Dim b = GetCheckBox(ValueIsYes(f(Keys.ElectricGenerator)))
        s = s.Replace("@", b)
        Return s
    End Function

    ''' <summary>
    ''' "@" marks the receipt option and "#" the invoice option. Exactly one of the two is ticked.
    ''' </summary>
    Private Function GetText5() As String
        Dim s = "Σας ενημερώνουμε ότι η εταιρεία μας θα καταρτίσει και θα σας αποστείλει τη σχετική Προσφορά Σύνδεσης των εγκαταστάσεών " & vbCrLf &
            "σας με το Δίκτυο Χαμηλής Τάσης εντός της χρονικής προθεσμίας που ορίζεται στο Πρόγραμμα «Εγγυημένες Υπηρεσίες προς " & vbCrLf &
            "Καταναλωτές» που εφαρμόζει ο ΔΕΔΔΗΕ κατόπιν Απόφασης της ΡΑΕ. Σημειώνουμε ότι τα χρονικά διαστήματα που " & vbCrLf &
            "αναφέρονται στο ως άνω Πρόγραμμα αφορούν σε χρόνους ανάδρασης της εταιρείας μας (ανεξαρτήτως εάν οι εργασίες " & vbCrLf &
            "εκτελεστούν από συνεργεία προσωπικού της εταιρείας μας ή συνεργαζόμενων εργολάβων), στους οποίους όμως δεν " & vbCrLf &
            "προσμετρώνται τυχόν καθυστερήσεις υπαιτιότητάς σας ή τρίτων ή καθυστερήσεις οι οποίες οφείλονται στη συνδρομή λόγων " & vbCrLf &
            "ανωτέρας βίας ή εν γένει σε λόγους, οι οποίοι δεν εντάσσονται στη σφαίρα ευθύνης του Διαχειριστή του Δικτύου, κατά τα " & vbCrLf &
            "ειδικότερα προβλεπόμενα στο άνω Πρόγραμμα «Εγγυημένες Υπηρεσίες προς Καταναλωτές». Στην εν λόγω προσφορά θα " & vbCrLf &
            "περιλαμβάνεται και το κόστος σύνδεσης, όπως καθορίζεται από το σχετικό ρυθμιστικό πλαίσιο και αναρτάται στον ιστότοπο " & vbCrLf &
            "του ΔΕΔΔΗΕ: https://www.deddie.gr/. Για τον σκοπό αυτό, παρακαλούμε δηλώστε εάν επιθυμείτε την έκδοση: " & vbCrLf &
            "@ ΑΠΟΔΕΙΞΗΣ ή   # ΤΙΜΟΛΟΓΙΟΥ"
        ' The value counts as an invoice when, after lowercasing and trimming, it starts with
        ' "τιμ". For example, "ΤΙΜΟΛΟΓΙΟ" becomes "τιμολογιο" and is an invoice. An empty or
        ' unmatched value ticks the receipt box.
        Dim bill As String = FormData.GetFieldValue(Keys.TypeOfInvoice)
        Dim isInvoice = bill.ToLowerInvariant.Trim.StartsWith("τιμ")
        s = s.Replace("@", GetCheckBox(Not isInvoice))
        s = s.Replace("#", GetCheckBox(isInvoice))
        Return s
    End Function

    ''' <summary>
    ''' The authorization text ends with a ΝΑΙ/ΟΧΙ box pair taken from the information-exchange
    ''' field.
    ''' </summary>
    Private Function GetText6() As String
        Dim s = "Εξουσιοδοτώ τον ΔΕΔΔΗΕ και τον Δήμο για την ανταλλαγή πληροφοριών, σχετικά με τον ορισμό των τετραγωνικών μέτρων " & vbCrLf &
            "του προς ηλεκτροδότηση ακινήτου, μέσω σχετικής εφαρμογής. " & GetYesNoCheckBox(Keys.DeddieΜunicipalityInformationExchange)
        Return s
    End Function

    ''' <summary>
    ''' The survey consent text ends with a ΝΑΙ/ΟΧΙ box pair taken from the ParticipationInSurvey
    ''' field.
    ''' </summary>
    Private Function GetText7() As String
        Dim s = "Η Ρυθμιστική Αρχή Ενέργειας (ΡΑΕ, www.rae.gr), Ανεξάρτητη Αρχή επιφορτισμένη με την εποπτεία των αγορών ενέργειας, " & vbCrLf &
            "διεξάγει έρευνα σχετικά με τα θέματα που αφορούν στη σύνδεση πελατών στο Δίκτυο Διανομής. Η έρευνα διενεργείται " & vbCrLf &
            "τηλεφωνικά ή μέσω e-mail και σκοπό έχει να καταγραφούν οι απόψεις των πελατών σχετικά με τη διαδικασία σύνδεσης, από " & vbCrLf &
            "την υποβολή αίτησης ηλεκτροδότησης έως την τοποθέτηση του μετρητή. Η έρευνα γίνεται δειγματοληπτικά και η διάρκεια " & vbCrLf &
            "της δεν υπερβαίνει τα 15 λεπτά. Συμφωνείτε να δοθούν στη ΡΑΕ στοιχεία σχετικά με την παρούσα αίτησή σας " & vbCrLf &
            "(ονοματεπώνυμο, στοιχεία επικοινωνίας, χρόνοι διεκπεραίωσης της αίτησης), με σκοπό να χρησιμοποιηθούν εσωτερικά από " & vbCrLf &
            "τη ΡΑΕ και αποκλειστικά για την παραπάνω έρευνα; " & GetYesNoCheckBox(Keys.ParticipationInSurvey)
        Return s
    End Function

    ''' <summary>
    ''' A two-column borderless table: two empty rows of space come first, then the dotted signature
    ''' line and its captions in the right 25 share.
    ''' </summary>
    Private Function GetSignatureTable() As Table
        Dim t As New Table(document.Sections(0).PageNetWidth, {75, 25})
        t.AddRowsWithEmptyCells(2)
        t.AddCells({"", "..................................."}, Nothing, Nothing, Style.HorizontalAlignments.Center)
        t.AddCells({"", "Ο αιτών/ Η αιτούσα"}, Nothing, Nothing, Style.HorizontalAlignments.Center)
        t.AddCells({"", "(Υπογραφή)"}, Nothing, Nothing, Style.HorizontalAlignments.Center)
        t.ClearBorders()
        Return t
    End Function

#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns the stored value wrapped in &lt;i&gt; markup, so every field value in the form
    ''' renders in italics. The result is also what GetYesNoCheckBox matches against.
    ''' </summary>
    Private Function f(keyName As String) As String
        Return $"<i>{FormData.GetFieldValue(keyName)}</i>"
    End Function

    ''' <summary>
    ''' Reads the serialized table string stored under tableKey and converts it with ToDatatable.
    ''' The Single lookup throws if the tables control has no grid with that key.
    ''' </summary>
    Private Function GetTableContents(tableKey As String) As DataTable
        Dim tableContents As String = FormData.GetFieldValue(tableKey)

        Dim grid = _extraUi.ReportGrids.Single(Function(g) g.Key = tableKey)
        Dim grcc = grid.ColumnCount

        Return VelmeMex.Data.Datatables.ToDatatable(tableContents)
    End Function

    ''' <summary>
    ''' Four columns: a header row from the tables control, the flattened summary rows, then two
    ''' label rows whose values span the remaining three columns.
    ''' </summary>
    Private Function GetEquipmentSummaryTable() As Table
        Dim t As New Table(New List(Of Single) From {5.5F, 2.5F, 2.5F, 2.5F})
        t.AddCell("ΣΥΓΚΕΝΤΡΩΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ", tableHeaderFontStyle, Nothing, Style.HorizontalAlignments.Center, , 4, 1, 0F, 0.02F, 0F, 0F)
        t.AddCells(DInC.EquipmentSummaryTableHeaders, Nothing, Nothing, Style.HorizontalAlignments.Center, , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0F, 0F)
        Dim dt = GetTableContents(Keys.EquipmentSummaryTable)
        Dim t1 = VelmeMex.Data.Datatables.Spread(dt)
        t.AddCells(t1, mediumTextStyle, Nothing, Style.HorizontalAlignments.Center, , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0F, 0F)
        ' Only the final cell of the flattened summary data is shaded gray.
        t.Cells.Last.BackColor = Color.LightGray
        t.AddCell("Συνολική Συμφωνημένη Ισχύς (συνυπολογίζοντας τον Συντελεστή Ισχύος - Συνφ.)", Nothing, Nothing, , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0F, 0F)
        ' The value is printed in italics, followed directly by "kVA".
        t.AddCell($"{f(Keys.TotalPowerWithCosF)}kVA", Nothing, Nothing, Style.HorizontalAlignments.Right, , 3, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0F, 0F)
        t.AddCell("Ισχύς μεγαλύτερου κινητήρα", Nothing, Nothing, , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0F, 0F)
        t.AddCell($"{f(Keys.BiggestMotorPower)}kVA", Nothing, Nothing, Style.HorizontalAlignments.Right, , 3, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0F, 0F)
        t.Alignment = Style.HorizontalAlignments.Center
        Return t
    End Function

    ''' <summary>
    ''' Nine columns, split into three groups of three data rows. Each group has a rotated label
    ''' cell in the first column, and the shared column headers appear only within the first group.
    ''' </summary>
    Private Function GetEquipmentDetailsTable() As Table
        Dim t As New Table(New List(Of Single) From {1.2F, 0.8F, 4.2F, 2.3F, 2.3F, 1.8F, 1.5F, 2.1F, 2.0F})
        t.AddCell("ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ", tableHeaderFontStyle, Nothing, Style.HorizontalAlignments.Center, , 9, 1, 0F, 0F, 0F, 0F)
        t.AddCell("Συμπληρώνεται μόνο όταν η παροχή είναι Νο 3 έως Νο 7", tableHeaderFontStyle, Nothing, Style.HorizontalAlignments.Center, , 9, 1, 0F, 0.02F, 0F, 0F)

        Dim dt = GetTableContents(Keys.EquipmentDetailsTable)

        Dim heads = {"Κινητήρες", "Ηλεκτρο-" & vbCrLf & "συγκ/σεις", "Λοιπά" & vbCrLf & "μηχ/ματα"}
        For i As Integer = 0 To 2
            Dim h As String = heads(i)
            ' The "Κινητήρες" label spans 4 rows, covering the header row plus its three data
            ' rows. The other two labels span 3 rows each.
            t.AddCell(h, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, If(h = "Κινητήρες", 4, 3),
                      0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.3F, 0.1F, 0.05F, Table.Cell.TextOrientations.VerticalBottomTop)
            If h = "Κινητήρες" Then
                t.AddCells(DInC.EquipmentDetailsTableHeaders, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle)
            End If

            ' Group i takes rows i*3 to i*3+2 and flattens them into one list. For i = 1 that is
            ' rows 3, 4 and 5. Nine rows are needed in total.
            Dim s = dt.Rows.Cast(Of DataRow).Skip(i * 3).Take(3).SelectMany(Function(dr) VelmeMex.Data.Datatables.Spread(dr)).ToList
            ' Each flattened row fills the eight columns beside the label, so indices 0, 8 and 16
            ' are the first cells of the three rows. They are overwritten with the row numbers 1
            ' to 3 whatever was stored.
            s(0) = "1"
            s(8) = "2"
            s(16) = "3"
            t.AddCells(s.ToArray)
        Next

        Return t
    End Function

    ''' <summary>
    ''' Two coupling-current lines with italic values followed by "A", then an empty paragraph as
    ''' spacing before the notes.
    ''' </summary>
    Private Function GetMachinesFooter() As IEnumerable(Of Element)
        Dim p1 As New Paragraph($"Μέγιστο ρεύμα ζεύξης: {f(Keys.GreatestCouplingCurrent)}A (σε περίπτωση που προβλέπεται ετεροχρονισμένη εκκίνηση)", mediumTextStyle)
        Dim p2 As New Paragraph($"Συνολικό ρεύμα ζεύξης: {f(Keys.TotalCouplingCurrent)}A (σε περίπτωση ταυτόχρονης εκκίνησης)", mediumTextStyle)
        Dim p3 As New Paragraph(String.Empty, mediumTextStyle)

        Return {p1, p2, p3}
    End Function


    ''' <summary>
    ''' Without keepCRLF, Environment.NewLine is removed; on Windows that matches the vbCrLf joins
    ''' in the texts, so the lines merge into one paragraph. The embedded arrow image fills the
    ''' narrow 3-share left cell.
    ''' </summary>
    Private Function GetArrowTextTable(text As String, Optional keepCRLF As Boolean = False) As Table
        If Not keepCRLF Then text = text.Replace(Environment.NewLine, String.Empty)

        Dim bullet As System.Drawing.Image = VelmeMex.Imaging.Utils.GetEmbeddedImage(System.Reflection.Assembly.GetExecutingAssembly, "arrow.png")

        Dim t As New Table(document.Sections(0).PageNetWidth, {3, 97})
        t.AddCell(New VelmeMex.Documents.Image(bullet, 0.3, True))
        t.AddCell(text, Nothing)
        t.ClearBorders()
        Return t
    End Function

    ''' <summary>
    ''' Returns one of two special-character markups, chosen by checked, and these are inserted into
    ''' cell and paragraph text.
    ''' </summary>
    Private Function GetCheckBox(checked As Boolean) As String
        Dim st = If(checked, "<specialchar>3</specialchar>", "<specialchar>0</specialchar>")
        Return st
    End Function

    ''' <summary>
    ''' Matches against the italic-wrapped value from f. The &lt;i&gt; tags do not affect the
    ''' substring test in ValueIsYes.
    ''' </summary>
    Private Function GetYesNoCheckBox(fieldName As String) As String
        Dim fv = f(fieldName)
        Return GetYesNoCheckBox(ValueIsYes(fv))
    End Function

    ''' <summary>
    ''' This is a case-insensitive substring match, and yes is tested first. For example,
    ''' "&lt;i&gt;ΝΑΙ&lt;/i&gt;" lowercases to contain "ναι", giving True. Empty or unmatched text
    ''' gives False, so ΟΧΙ is ticked.
    ''' </summary>
    Private Function ValueIsYes(value As String) As Boolean
        If YesValues.ToList.Any(Function(v) value.ToLowerInvariant.Contains(v.ToLowerInvariant)) Then Return True
        If NoValues.ToList.Any(Function(v) value.ToLowerInvariant.Contains(v.ToLowerInvariant)) Then Return False
        Return False
    End Function


    ''' <summary>
    ''' Several spellings, with and without accent and in Latin letters, are listed. ValueIsYes
    ''' lowercases both sides, so the upper-case entries match the same text as the lower-case ones.
    ''' </summary>
    Private YesValues As String() = {"ναι", "ναί", "ΝΑΙ", "ΝΑΊ", "nai", "NAI"}
    Private NoValues As String() = {"όχι", "οχι", "ΌΧΙ", "ΟΧΙ", "oxi", "OXI"}

    ''' <summary>
    ''' True only for "true" in any letter case. Anything else, including "1", "yes" or "ΝΑΙ",
    ''' counts as unchecked.
    ''' </summary>
    Private Function ValueIsTrue(value As String) As Boolean
        Return value.ToLowerInvariant = "true"
    End Function

    ''' <summary>
    ''' Puts the checked mark before ΝΑΙ and the opposite mark before ΟΧΙ, so exactly one of the
    ''' pair is ticked.
    ''' </summary>
    Private Function GetYesNoCheckBox(checked As Boolean) As String
        Return $"{GetCheckBox(checked)} ΝΑΙ  {GetCheckBox(Not checked)} ΟΧΙ"
    End Function
#End Region

    ''' <summary>
    ''' The tables control created in the constructor. It supplies the grids read by the table
    ''' builders and is exposed as ExtraUI.
    ''' </summary>
    Private _extraUi As DInC
    Public ReadOnly Property ExtraUI As Control Implements IReportWithFormData.ExtraUI
        Get
            Return _extraUi
        End Get
    End Property

    ''' <summary>
    ''' Raised when the tables control raises its own DataChanged, carrying the same undo command.
    ''' </summary>
    Public Event DataChanged(c As Undo.Command) Implements IReportWithFormData.DataChanged
End Class

End Namespace
