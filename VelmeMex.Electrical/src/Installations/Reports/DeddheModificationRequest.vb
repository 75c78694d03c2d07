' Builds a three-page printable request form for changing a low-voltage network connection, filled
' from one FormData object that holds a value per field key. The constructor either creates that
' FormData from project data and registers it with the project, or reattaches default-value
' delegates to a FormData passed in, and then builds the DeddheModificationRequestTables control
' that edits the grid fields. GetDocument must run Initialize first because the page builders read
' the new document and the styles it creates. Page1, Page2 and Page3 then append tables and
' paragraphs to one section. Field values pass through f, which wraps them in italic markup, and
' yes/no fields become checkbox markers through ValueIsYes and GetCheckBox.
Imports VelmeMex.Reports
Imports System.Drawing.Image
Imports System.Data
Imports VelmeMex.Imaging
Imports VelmeMex.Documents
Imports VelmeMex.Data
Imports System.Drawing
Imports System.Reflection
Imports VelmeMex.Electrical.Reports
Imports VelmeMex.Licensing

Namespace Installations.Reports
    Public Class DeddheModificationRequest
        Implements IReportWithFormData

        ''' <summary>
        ''' Source of the default field values; the initializer delegates read its YDE data each
        ''' time they are invoked.
        ''' </summary>
        Private project As ElectricalProject
        ''' <summary>
        ''' Created anew by each Initialize call, so every GetDocument call returns a separate
        ''' Document.
        ''' </summary>
        Private document As Document
        ''' <summary>
        ''' The five styles are built in Initialize from the plain style of the current document, so
        ''' they are valid only after Initialize has run.
        ''' </summary>
        Private tableHeaderFontStyle As Style
        Private smallBoldTextStyle As Style
        Private smallTextStyle As Style
        Private plainNoSpaceAfter As Style
        Private mediumTextStyle As Style
        Private lightGray As Color = Color.FromArgb(220, 220, 220)
        ''' <summary>
        ''' Editing control for the grid-backed fields; GetRequestedSuppliesTable and
        ''' GetTableContents look up its ReportGrids by key to get column counts and headers.
        ''' </summary>
        Private _extraUi As DeddheModificationRequestTables
        Public Property FormData As FormData Implements IReportWithFormData.FormData
        ''' <summary>
        ''' Also used as the title of every Document built in Initialize.
        ''' </summary>
        Public Property Title As String = "Αίτηση τροποποίησης σύνδεσης στο δίκτυο χαμηλής τάσης" Implements IReportWithFormData.Title

        Public Event DataChanged(c As Undo.Command) Implements IReportWithFormData.DataChanged

        ''' <summary>
        ''' Fixed paragraphs for the third page. The vbCrLf breaks only wrap the source;
        ''' GetArrowTextTable removes them before layout.
        ''' </summary>
        Private text1 As String = "Η παρούσα Αίτηση επέχει θέση υπεύθυνης δήλωσης του Ν.1599/1986 και η δεύτερη σελίδα της συμπληρώνεται για κάθε παροχή, όταν το αίτημα αφορά σε διαχωρισμό. " & vbCrLf & _
                                  "Επιπρόσθετα, με την παρούσα αίτηση, ο αιτών δηλώνει υπεύθυνα ότι βρίσκεται στη νόμιμη χρήση του ακινήτου του οποίου αιτείται την τροποποίηση σύνδεσης με το Δίκτυο ΧΤ."

        Private text2 As String = "Η αίτηση λογίζεται πλήρης και ολοκληρωμένη, με τη συμπλήρωση όλων των απαιτούμενων ανωτέρω πεδίων και με την υποβολή του συνόλου των απαιτούμενων " & vbCrLf &
                                  "δικαιολογητικών που τη συνοδεύουν, κατά τα αναγραφόμενα στον ιστότοπο του ΔΕΔΔΗΕ. Στην περίπτωση που επιθυμείτε μονιμοποίηση ή παράταση εργοταξιακής παροχής, απαιτείται η συνυποβολή " & vbCrLf &
                                  "βεβαίωσης σύνδεσης με τα δίκτυα κοινής ωφέλειας για οριστική ή προσωρινή σύνδεση αντίστοιχα. Στην περίπτωση διαχωρισμού, απαιτείται η συνυποβολή βεβαιώσεων σύνδεσης για κάθε νέα, αιτούμενη παροχή."
        Private text3 As String = "Εφόσον για την κατάρτιση της Προσφοράς Σύνδεσης είναι απαραίτητο να επισκεφθεί τεχνικός μας την προς ηλεκτροδότηση εγκατάσταση θα πρέπει απαραίτητα κατά την " & vbCrLf &
                                  "προγραμματισμένη ημερομηνία συνάντησης, η οποία θα προσδιοριστεί από κοινού μετά από τηλεφωνική μας επικοινωνία, να παραβρίσκεστε επιτόπου εσείς ή εκπρόσωπός σας. Επίσης, θα πρέπει να γνωρίζετε ότι " & vbCrLf &
                                  "δεν υπάρχει δυνατότητα αναμονής του υπαλλήλου μας στο χώρο του ραντεβού. Σε περίπτωση μη πραγματοποίησης του ραντεβού από δική σας υπαιτιότητα θα επιβαρυνθείτε με το κόστος άσκοπης μετάβασης, το ποσό " & vbCrLf &
                                  "της οποίας προσδιορίζεται στον ιστότοπο του ΔΕΔΔΗΕ."

        ''' <summary>
        ''' Tokens that ValueIsYes matches case-insensitively as substrings. Accented and
        ''' Latin-letter spellings are both listed, so typed answers still tick the box.
        ''' </summary>
        Private YesValues As String() = {"ναι", "ναί", "ΝΑΙ", "ΝΑΊ", "nai", "NAI"}
        Private NoValues As String() = {"όχι", "οχι", "ΌΧΙ", "ΟΧΙ", "oxi", "OXI"}

        ''' <summary>
        ''' Each constant is a FormData field name. Lookups here and the grid keys in
        ''' DeddheModificationRequestTables compare against these exact strings, so changing one
        ''' changes which stored field is read.
        ''' </summary>
        Public Class Keys
            Friend Const NoOfExistingSupply = "ΑΡΙΘΜΟΣ ΥΦΙΣΤΑΜΕΝΗΣ ΠΑΡΟΧΗΣ"
            Friend Const ConsumerName = "Ονοματεπώνυμο/Επωνυμία καταναλωτή"
            Friend Const ConsumerAddress = "Δ/νση Επικοινωνίας/Έδρας Εταιρείας καταναλωτή"
            Friend Const ConsumerMunicipality = "Δήμος/Τοπική Κοινότητα καταναλωτή"
            Friend Const ConsumerZipCode = "Τ.Κ. καταναλωτή"
            Friend Const ConsumerPhone1 = "Σταθ. καταναλωτή"
            Friend Const ConsumerPhone2 = "Κιν. καταναλωτή"
            Friend Const ConsumerEmail = "Ε-mail καταναλωτή"
            Friend Const ConsumerIDNumOrGemi = "Αρ. Ταυτότητας/Αρ. Γ.Ε.ΜΗ. καταναλωτή"
            Friend Const ConsumerAFM = "ΑΦΜ καταναλωτή"
            Friend Const ConsumerDOY = "ΔΟY καταναλωτή"
            Friend Const AuthorizedName = "Ονοματεπώνυμο εξουσιοδοτημένου / νόμιμου εκπροσώπου"
            Friend Const AuthorizedIDNum = "Αρ. Ταυτότητας εξουσιοδοτημένου / νόμιμου εκπροσώπου"
            Friend Const AuthorizedAFM = "ΑΦΜ εξουσιοδοτημένου / νόμιμου εκπροσώπου"
            Friend Const AuthorizedDOY = "ΔΟY εξουσιοδοτημένου / νόμιμου εκπροσώπου"
            Friend Const AuthorizedPhone1 = "Σταθερό  εξουσιοδοτημένου / νόμιμου εκπροσώπου"
            Friend Const AuthorizedPhone2 = "Κινητό εξουσιοδοτημένου / νόμιμου εκπροσώπου"
            Friend Const AuthorizedEmail = "Ε-mail εξουσιοδοτημένου / νόμιμου εκπροσώπου"
            Friend Const OwnerName = "Ονοματεπώνυμο Ιδιοκτήτη/Συνιδιοκτητών"
            Friend Const OwnerAFM = "ΑΦΜ ιδιοκτήτη"
            Friend Const PropertyAddress = "Διεύθυνση ακινήτου"
            Friend Const PropertyMunicipality = "Δήμος ακινήτου"
            Friend Const PropertyZipCode = "Τ.Κ. ακινήτου"
            Friend Const PropertyCoordinates = "Γεωγραφικές Συντεταγμένες (ΕΓΣΑ87) ακινήτου"
            Friend Const PowerIncreaseDecrease = "Επαύξηση/Μείωση συμφωνημένης ισχύος (ΟΧΙ, ΝΑΙ)"
            Friend Const PowerDecreaseFrom = "Μείωση συμφωνημένης ισχύος από"
            Friend Const PowerDecreaseTo = "Μείωση συμφωνημένης ισχύος σε"
            Friend Const SupplySeparation = "Διαχωρισμός παροχής: (ΟΧΙ, ΝΑΙ)"
            Friend Const SupplyConsolidation = "Ενοποίηση παροχών (ΟΧΙ, ΝΑΙ)"
            Friend Const ExtensionPermanenceOfConstructionSiteSupply = "Παράταση/Μονιμοποίηση εργοταξιακής παροχής (ΟΧΙ, ΝΑΙ)"
            Friend Const SupplyRelocation = "Μετατόπιση παροχής (ΟΧΙ, ΝΑΙ)"
            Friend Const UndergroundingOfSupply = "Υπογειοποίηση παροχής (ΟΧΙ, ΝΑΙ)"
            Friend Const DismantlingOfSupply = "Αποξήλωση παροχής (ΟΧΙ, ΝΑΙ)"
            Friend Const TypeOfInvoice = "Απόδειξη ή τιμολόγιο"
            Friend Const TotalPowerWithCosF = "Συνολική Συμφωνημένη Ισχύς (συνυπολογίζοντας τον Συντελεστή Ισχύος - Συνφ.)"
            Friend Const BiggestMotorPower = "Ισχύς μεγαλύτερου κινητήρα"
            Friend Const RequestedSuppliesTable = "HIDDEN: Αίτηση αρχικής σύνδεσης - Αιτούμενες παροχές"
            Friend Const EquipmentSummaryTable = "HIDDEN: Αίτηση αρχικής σύνδεσης - ΣΥΓΚΕΝΤΡΩΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ"
            Friend Const EquipmentDetailsTable = "HIDDEN: Αίτηση αρχικής σύνδεσης - ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ"
            Friend Const GreatestCouplingCurrent = "Μέγιστο ρεύμα ζεύξης"
            Friend Const TotalCouplingCurrent = "Συνολικό ρεύμα ζεύξης"

        End Class

        ''' <summary>
        ''' If formData is Nothing, a fresh FormData gets one field per FieldNames entry, with
        ''' defaults taken from the project, and is added to the project. A supplied FormData keeps
        ''' its values and only gets its initializer delegates set again.
        ''' </summary>
        Public Sub New(project As ElectricalProject, Optional formData As FormData = Nothing)
            Me.project = project
            Me.FormData = formData
            If formData Is Nothing Then
                Me.FormData = GetInitialFormData()
                project.AddReportData(Me.FormData)
            Else
                SetInitializers(formData)
            End If
            ' Built after Me.FormData is set, so the control and this report share the same
            ' FormData instance.
            _extraUi = New DeddheModificationRequestTables(Me.FormData)
            ' Forwards the control's undo commands unchanged as this report's DataChanged event,
            ' so the host sees grid edits as changes to the report.
            AddHandler _extraUi.DataChanged, Sub(c) RaiseEvent DataChanged(c)
        End Sub

        ''' <summary>
        ''' Order matters: Initialize creates the document and styles that Page1 to Page3 use. The
        ''' three pages go into the first section's content in sequence.
        ''' </summary>
        Public Function GetDocument(restrictions As Licensing.Restrictions) As Document Implements IReportWithFormData.GetDocument
            Me.Initialize(restrictions)
            With document.Sections.First.Content
                .AddRange(Page1)
                .AddRange(Page2)
                .AddRange(Page3)
            End With
            Return document
        End Function

        Public ReadOnly Property ReportKey As String Implements IReportWithFormData.ReportKey
            Get
                ' An empty key is returned rather than throwing when no FormData is attached.
                If FormData Is Nothing Then Return ""
                Return FormData.Name
            End Get
        End Property

        ''' <summary>
        ''' Print restriction and watermark come straight from the licence restrictions. The header
        ''' and footer are removed so only the form content is printed.
        ''' </summary>
        Private Sub Initialize(restrictions As Licensing.Restrictions)
            Me.document = New Document(Title)
            Me.document.IsPrintRestricted = Not restrictions.CanPrint
            Me.document.IsWatermarked = restrictions.WatermarkedReports
            With document.Sections.First
                .Header = Nothing
                .Footer = Nothing
                .MarginLeft = 1.5
                .MarginRight = 1
                .MarginTop = 0.5
                .ForceEvenPageCount = False
            End With
            ' Sizes are offsets from the document's plain font size: header +1, small and small
            ' bold −3, medium −2. For a plain size of 10 these give 11, 7, 7 and 8.
            tableHeaderFontStyle = New Style("TableHeaderFontStyle", Style.StyleType.Custom, document.PlainStyle.FontName, document.PlainStyle.FontSize + 1, Style.HorizontalAlignments.Center, True, False, False)
            smallBoldTextStyle = New Style("SmallBoldFontStyle", Style.StyleType.Custom, document.PlainStyle.FontName, document.PlainStyle.FontSize - 3, Style.HorizontalAlignments.Center, True, False, False)
            smallTextStyle = New Style("SmallFontStyle", Style.StyleType.Custom, document.PlainStyle.FontName, document.PlainStyle.FontSize - 3, Style.HorizontalAlignments.Center, False, False, False)
            mediumTextStyle = New Style("MediumFontStyle", Style.StyleType.Custom, document.PlainStyle.FontName, document.PlainStyle.FontSize - 2, Style.HorizontalAlignments.Left, False, False, False)
            ' A copy keeps the plain font settings but with zero space after, so the shared plain
            ' style is not changed.
            plainNoSpaceAfter = Me.document.PlainStyle.Copy()
            plainNoSpaceAfter.SpaceAfter = 0
            ' Registering the custom styles lets elements that reference them resolve in the
            ' document.
            document.Styles.AddRange({tableHeaderFontStyle, smallBoldTextStyle, smallTextStyle, mediumTextStyle, plainNoSpaceAfter})
        End Sub
        Public Function GetInitialFormData() As FormData Implements IReportWithFormData.GetInitialFormData
            ' Every field starts with an empty value. FieldNames does not include the three table
            ' keys, which GetTableContents still reads from FormData by key.
            Dim fields = (From n In FieldNames Select New FormData.Field(n, "")).ToList
            Dim initializers = GetInitializers()
            For Each i In initializers
                ' Single throws if an initializer key is not in FieldNames or appears more than
                ' once, so GetInitializers and FieldNames must stay in step.
                With fields.Single(Function(f) f.Name = i.Key)
                    .Initializer = i.Value
                    ' The default is the first item the initializer returns: for example "ΟΧΙ" for
                    ' every yes/no field, "ΑΠΟΔΕΙΞΗ" for the invoice choice, and the project's
                    ' current value for the consumer, owner and property fields.
                    .Value = .Initializer.Invoke().First
                End With
            Next
            Return New FormData(Me.GetType.Name, fields)
        End Function
        ''' <summary>
        ''' Restores the delegates on a FormData created earlier, without changing values the user
        ''' has already entered. Single throws if the stored FormData lacks one of the initializer
        ''' keys.
        ''' </summary>
        Private Sub SetInitializers(formData As FormData)
            Dim initializers = GetInitializers()
            For Each i In initializers
                With formData.Fields.Single(Function(f) f.Name = i.Key)
                    .Initializer = i.Value
                End With
            Next
        End Sub

        ''' <summary>
        ''' Sets the field order used when creating FormData; it has no effect on where values
        ''' appear on the pages.
        ''' </summary>
        Private ReadOnly Property FieldNames As String()
            Get
                Return {Keys.NoOfExistingSupply,
                Keys.ConsumerName,
                Keys.ConsumerAddress,
                Keys.ConsumerMunicipality,
                Keys.ConsumerZipCode,
                Keys.ConsumerPhone1,
                Keys.ConsumerPhone2,
                Keys.ConsumerEmail,
                Keys.ConsumerIDNumOrGemi,
                Keys.ConsumerAFM,
                Keys.ConsumerDOY,
                Keys.AuthorizedName,
                Keys.AuthorizedIDNum,
                Keys.AuthorizedAFM,
                Keys.AuthorizedDOY,
                Keys.AuthorizedPhone1,
                Keys.AuthorizedPhone2,
                Keys.AuthorizedEmail,
                Keys.OwnerName,
                Keys.OwnerAFM,
                Keys.PropertyAddress,
                Keys.PropertyMunicipality,
                Keys.PropertyZipCode,
                Keys.PropertyCoordinates,
                Keys.PowerIncreaseDecrease,
                Keys.PowerDecreaseFrom,
                Keys.PowerDecreaseTo,
                Keys.SupplySeparation,
                Keys.SupplyConsolidation,
                Keys.ExtensionPermanenceOfConstructionSiteSupply,
                Keys.SupplyRelocation,
                Keys.UndergroundingOfSupply,
                Keys.DismantlingOfSupply,
                Keys.GreatestCouplingCurrent,
                Keys.TotalCouplingCurrent,
                Keys.TypeOfInvoice,
                Keys.TotalPowerWithCosF,
                Keys.BiggestMotorPower
                    }
            End Get
        End Property

        ''' <summary>
        ''' Each entry is a lazy delegate, so project data is read when it is invoked and not when
        ''' the dictionary is built. For choice fields the returned list is the set of options, and
        ''' its first item is the default.
        ''' </summary>
        Public Function GetInitializers() As Dictionary(Of String, Func(Of IEnumerable(Of String)))
            Dim result As New Dictionary(Of String, Func(Of IEnumerable(Of String)))

            result.Add(Keys.ConsumerName, Function() {project.YDE.UserName})
            result.Add(Keys.ConsumerPhone1, Function() {project.YDE.Usertel})
            result.Add(Keys.ConsumerEmail, Function() {project.YDE.Useremail})
            result.Add(Keys.OwnerName, Function() {project.YDE.OwnerName})
            result.Add(Keys.OwnerAFM, Function() {project.YDE.OwnerAFM})
            ' Street and apartment number joined by one space; for example Street "Main" and
            ' ApartmentNumber "5" give "Main 5". If both are empty the value is a single space.
            result.Add(Keys.PropertyAddress, Function() {project.YDE.Street & " " & project.YDE.ApartmentNumber})
            result.Add(Keys.PropertyMunicipality, Function() {project.YDE.Municipality})
            result.Add(Keys.PropertyZipCode, Function() {project.YDE.Zip})
            result.Add(Keys.PropertyCoordinates, Function() {project.YDE.GeographicCoordinates})
            result.Add(Keys.PowerIncreaseDecrease, Function() {"ΟΧΙ", "ΝΑΙ"})
            result.Add(Keys.SupplySeparation, Function() {"ΟΧΙ", "ΝΑΙ"})
            result.Add(Keys.SupplyConsolidation, Function() {"ΟΧΙ", "ΝΑΙ"})
            result.Add(Keys.ExtensionPermanenceOfConstructionSiteSupply, Function() {"ΟΧΙ", "ΝΑΙ"})
            result.Add(Keys.SupplyRelocation, Function() {"ΟΧΙ", "ΝΑΙ"})
            result.Add(Keys.UndergroundingOfSupply, Function() {"ΟΧΙ", "ΝΑΙ"})
            result.Add(Keys.DismantlingOfSupply, Function() {"ΟΧΙ", "ΝΑΙ"})
            result.Add(Keys.TypeOfInvoice, Function() {"ΑΠΟΔΕΙΞΗ", "ΤΙΜΟΛΟΓΙΟ"})

            Return result
        End Function

        ''' <summary>
        ''' The empty paragraph separates the logo from the header table. The notes table follows
        ''' the request table because it explains that table's footnote markers.
        ''' </summary>
        Private Function Page1() As IEnumerable(Of Element)
            Dim result As New List(Of Element)
            result.Add(GetLogoTable)
            result.Add(New Paragraph("", document.PlainStyle))
            result.Add(GetHeaderTable)
            result.Add(GetRequestedSuppliesTable)
            result.Add(GetRequestedSuppliesNotes())

            Return result
        End Function

        ''' <summary>
        ''' The 75/25 split with an empty first cell pushes the logo into the right quarter of the
        ''' page width.
        ''' </summary>
        Private Function GetLogoTable() As Table
            Dim deddhe_logo = GetEmbeddedImage(Assembly.GetExecutingAssembly(), "deddhe_logo.png")
            Dim result As New Table(document.Sections(0).PageNetWidth, {75, 25})

            'Empty Cell
            result.AddCell("")

            result.AddCell(New VelmeMex.Documents.Image(deddhe_logo, 4.3!, True, Style.HorizontalAlignments.Left))
            result.ClearBorders()
            Return result
        End Function

        ''' <summary>
        ''' One-column table, so each AddCell call adds a full-width row. Section titles use the
        ''' header style with their own border arguments.
        ''' </summary>
        Private Function GetHeaderTable() As Table
            Dim result As New Table(document.Sections(0).PageNetWidth, {100})
            result.AddCell("<u>ΑΙΤΗΣΗ ΤΡΟΠΟΠΟΙΗΣΗΣ ΣΥΝΔΕΣΗΣ ΣΤΟ ΔΙΚΤΥΟ ΧΑΜΗΛΗΣ ΤΑΣΗΣ (ΧΤ)</u>", tableHeaderFontStyle, Color.Empty, Style.HorizontalAlignments.Center, , , , 0, 0, 0, 0, 0, 0.05!, 0.05!, 0.05!)
            result.AddCell($"ΑΡΙΘΜΟΣ ΥΦΙΣΤΑΜΕΝΗΣ ΠΑΡΟΧΗΣ/-ΩΝ {f(Keys.NoOfExistingSupply)}", tableHeaderFontStyle, Color.Empty, Style.HorizontalAlignments.Center, , , , 0.02!, 0.02!, 0.02!, 0.02!, 0, 0.05!, 0.05!, 0.05!)
            result.AddCell("ΣΤΟΙΧΕΙΑ ΠΕΛΑΤΗ", tableHeaderFontStyle, Color.Empty, Style.HorizontalAlignments.Center, , , , 0.02!, 0, 0.02!, 0.02!, 0, 0.05!, 0.05!, 0.05!)
            ' The lambda passed to With lets every data row share one set of default style, border
            ' and padding arguments, so only the text changes between the calls below.
            With Sub(text As String) result.AddCell(text, , Color.Empty, , , , , 0, 0, 0.02!, 0.02!, 0, 0, 0.05!, 0.05!)
                ''CONSUMER
                .Invoke($"Ονοματεπώνυμο/Επωνυμία: {f(Keys.ConsumerName)}")
                .Invoke($"Δ/νση Επικοινωνίας/Έδρας Εταιρείας: {f(Keys.ConsumerAddress)}")
                .Invoke($"Δήμος/Τοπική Κοινότητα: {f(Keys.ConsumerMunicipality)}            Τ.Κ. {f(Keys.ConsumerZipCode)}")
                .Invoke($"Τηλέφωνο: 1o {f(Keys.ConsumerPhone1)}                  2o {f(Keys.ConsumerPhone2)}")
                .Invoke($"Ε-mail: {f(Keys.ConsumerEmail)}")
                .Invoke($"Αρ. Ταυτότητας/Αρ. Γ.Ε.ΜΗ.: {f(Keys.ConsumerIDNumOrGemi)}                 Α.Φ.Μ.: {f(Keys.ConsumerAFM)}      ΔΟY:{f(Keys.ConsumerDOY)}")
                ''AUTHORITER
                result.AddCell("ΣΤΟΙΧΕΙΑ ΕΞΟΥΣΙΟΔΟΤΗΜΕΝΟΥ ΕΚΠΡΟΣΩΠΟΥ", tableHeaderFontStyle, Color.Empty, Style.HorizontalAlignments.Center, , , , 0.02!, 0, 0.02!, 0.02!, 0, 0.05!, 0.05!, 0.05!)

                .Invoke($"Ονοματεπώνυμο: {f(Keys.AuthorizedName)}")
                .Invoke($"Αρ. Ταυτότητας: {f(Keys.AuthorizedIDNum)}  Α.Φ.Μ.: {f(Keys.AuthorizedAFM)}  ΔΟY: {f(Keys.AuthorizedDOY)}")
                .Invoke($"Τηλέφωνο: 1o {f(Keys.AuthorizedPhone1)} 2o {f(Keys.AuthorizedPhone2)} ")
                .Invoke($"Ε-mail: {f(Keys.AuthorizedEmail)}")
                ''PROPERTY
                result.AddCell("ΣΤΟΙΧΕΙΑ ΑΚΙΝΗΤΟΥ / ΕΓΚΑΤΑΣΤΑΣΗΣ", tableHeaderFontStyle, Color.Empty, Style.HorizontalAlignments.Center, , , , 0.02!, 0, 0.02!, 0.02!, 0, 0.05!, 0.05!, 0.05!)

                .Invoke($"Ονοματεπώνυμο Ιδιοκτήτη:{f(Keys.OwnerName)}       ΑΦΜ: {f(Keys.OwnerAFM)}")
                .Invoke($"Διεύθυνση: {f(Keys.PropertyAddress)}")
                .Invoke($"Δήμος/Τοπική Κοινότητα:{f(Keys.PropertyMunicipality)} Τ.Κ. {f(Keys.PropertyZipCode)}")
                .Invoke($"Γεωγραφικές Συντεταγμένες (εάν υπάρχουν) : (WGS84 ή ΕΓΣΑ87): {f(Keys.PropertyCoordinates)}")
            End With
            Return result
        End Function
        ''' <summary>
        ''' The four column widths must match the grid's column count, because the title spans
        ''' ColumnCount columns while the check rows span a fixed 4.
        ''' </summary>
        Private Function GetRequestedSuppliesTable() As Table
            Dim result As New Table(New List(Of Single) From {4.6, 4.6, 4.6, 4.7})
            ' Single throws unless exactly one grid of the editing control has this key.
            Dim requestedSuppliesGrid = _extraUi.ReportGrids.Single(Function(g) g.Key = DeddheModificationRequest.Keys.RequestedSuppliesTable)

            result.AddCell("ΑΙΤΗΜΑ", tableHeaderFontStyle, , Style.HorizontalAlignments.Center, , requestedSuppliesGrid.ColumnCount, , 0.02!, 0, 0.02!, 0.02!)
            With Sub(text As String) result.AddCell(text, , , , , 4, , 0, 0, 0.02!, 0.02!, 0, 0)
                ' ValueIsYes receives the italic-wrapped value from f; its substring matching
                ' ignores the markup tags.
                .Invoke($"{GetCheckBox(ValueIsYes(f(Keys.PowerIncreaseDecrease)))} 1,2 Επαύξηση/1,2 Μείωση συμφωνημένης ισχύος παροχής από {f(Keys.PowerDecreaseFrom)} kVA σε {f(Keys.PowerDecreaseTo)} kVA")
                .Invoke($"{GetCheckBox(ValueIsYes(f(Keys.SupplySeparation)))} 1,2 Διαχωρισμός παροχής:")
            End With
            ' Grid headers form the column-title row above the three data rows.
            result.AddCells(requestedSuppliesGrid.ColumnHeaders, tableHeaderFontStyle, , Style.HorizontalAlignments.Center)

            Dim requestedSuppliesTable = GetTableContents(Keys.RequestedSuppliesTable)
            ' Exactly the first three rows are printed, so the stored table needs at least three
            ' rows or Rows(i) throws. Any further rows are not shown.
            Enumerable.Range(0, 3).ToList.ForEach(
                Sub(i)
                    Dim vals = Datatables.GetAllValues(requestedSuppliesTable.Rows(i)).ToList
                    ' Every column except the last is printed as text. The last column holds a
                    ' boolean-like value that is drawn as a checkbox, ticked only when the text is
                    ' "true" in any letter case.
                    Dim cellValues = vals.Take(vals.Count - 1).ToArray
                    Dim lastColumnText = GetCheckBox(ValueIsTrue(vals.Last))
                    result.AddCells(cellValues, mediumTextStyle, , Style.HorizontalAlignments.Center)
                    result.AddCell(lastColumnText, mediumTextStyle, , Style.HorizontalAlignments.Center)
                End Sub
            )

            ' The empty first call gives a blank full-width row between the supply grid and the
            ' remaining request options.
            With Sub(text As String) result.AddCell(text, , , , , 4, , 0, 0, 0.02!, 0.02!, 0, 0)
                .Invoke("")
                .Invoke($"{GetCheckBox(ValueIsYes(f(Keys.SupplyConsolidation)))} 1,2 Ενοποίηση παροχών")
                .Invoke($"{GetCheckBox(ValueIsYes(f(Keys.ExtensionPermanenceOfConstructionSiteSupply)))} 1 Παράταση/1 Μονιμοποίηση εργοταξιακής παροχής")
                .Invoke($"{GetCheckBox(ValueIsYes(f(Keys.SupplyRelocation)))} 2 Μετατόπιση παροχής")
                .Invoke($"{GetCheckBox(ValueIsYes(f(Keys.UndergroundingOfSupply)))} 2 Υπογειοποίηση παροχής")
                .Invoke($"{GetCheckBox(ValueIsYes(f(Keys.DismantlingOfSupply)))} 2 Αποξήλωση παροχής")
            End With
            ' Closing full-width row with its own border arguments, which finishes the box around
            ' the request section.
            result.AddCell("", , , , , 4, , 0, 0.02!, 0.02!, 0.02!)

            Return result
        End Function

        ''' <summary>
        ''' The two lines explain the 1 and 2 markers printed before each request option in
        ''' GetRequestedSuppliesTable.
        ''' </summary>
        Private Function GetRequestedSuppliesNotes() As Table
            Dim result As New Table(document.Sections(0).PageNetWidth, {100})
            result.AddCell("1 Για το αίτημα αυτό, ο Καταναλωτής οφείλει να συμπληρώσει τους δύο πίνακες της επόμενης σελίδας.")
            result.AddCell("2 Για το αίτημα αυτό, απαιτείται η σύμφωνη γνώμη του ιδιοκτήτη/συνιδιοκτητών του ακινήτου, όπως αποδεικνύεται από υπεύθυνη δήλωση του ν.1599/86.")
            result.ClearBorders()
            Return result
        End Function

        ''' <summary>
        ''' Fixed reference table with nine supply codes, four values each. It is filled from
        ''' literals and ignores FormData.
        ''' </summary>
        Private Function GetLowVoltageSuppliesTable() As Table
            Dim result As New Table(document.Sections(0).PageNetWidth, {20, 20, 30, 30})
            Dim alignment = Style.HorizontalAlignments.Center

            result.AddCell($"¹ ΤΥΠΟΠΟΙΗΣΗ ΔΕΔΔΗΕ ΤΩΝ ΠΑΡΟΧΩΝ ΧΑΜΗΛΗΣ ΤΑΣΗΣ", smallBoldTextStyle, , , , 4, , 0, 0.02!, 0, 0, 0, 0, 0, 0)
            result.AddCells({"Κωδικός" & vbCrLf & "Παροχής" & vbCrLf & "(№)", "Ισχύς σε" & vbCrLf & " kVA" & vbCrLf & " παροχής", "Ασφάλεια " & vbCrLf & " Μετρητή", "Ασφάλειες" & vbCrLf & " πίνακα" & vbCrLf & "καταναλωτή"}, smallBoldTextStyle, , alignment, , , , 0.06!, 0.02!, 0.02!, 0.02!)

            Dim supplyTypes As New List(Of String())
            supplyTypes.Add({"03", "8", "1 x 40 Α", "1 x 35 A"})
            supplyTypes.Add({"05", "12", "1 x 63 Α", "1 x 50 A"})
            supplyTypes.Add({"1", "15", "3 x 25 A", "3 x 25 A"})
            supplyTypes.Add({"2", "25", "3 x 40 A", "3 x 35 A"})
            supplyTypes.Add({"3", "35", "3 x 63 A", "3 x 50 A"})
            supplyTypes.Add({"4", "55", "3 x 100 A", "3 x 80 A"})
            supplyTypes.Add({"5", "85", "3 x 160 A", "3 x 125 A"})
            supplyTypes.Add({"6", "135", "3 x 250 A", "3 x 200 A"})
            supplyTypes.Add({"7 *", "250", "3 x 400 A", "3 x 355 A"})

            ' Each four-value array becomes one row, because the table has exactly four columns.
            supplyTypes.ForEach(Sub(t) result.AddCells(t, smallTextStyle, , alignment, Style.VerticalAlignments.Center, , , 0.02!, 0.02!, 0.02!, 0.02!, 0, 0, 0, 0))

            ' The footnote row spans all four columns and explains the asterisk on the last code.
            result.AddCell("⃰ Η παροχή Νο 7 (3x400 Α) χορηγείται υπό προϋποθέσεις", smallTextStyle, , , , 4, , 0.02!, 0, 0, 0)

            Return result
        End Function

        ''' <summary>
        ''' Fixed two-column list of usage codes, also independent of FormData.
        ''' </summary>
        Private Function GetSupplyTypesTable() As Table
            Dim result As New Table(document.Sections(0).PageNetWidth, {25, 75})
            Dim alignment = Style.HorizontalAlignments.Center
            result.AddCell($"² ΧΡΗΣΗ ΠΑΡΟΧΗΣ", smallBoldTextStyle, , , , 2, , 0, 0.02!, 0, 0, 0, 0, 0, 0)
            result.AddCells({"Κωδικός" & vbCrLf & " Χρήσης" & vbCrLf & "(№)", "Χρήση"}, smallBoldTextStyle, , alignment)

            Dim supplyTypes As New List(Of String())
            supplyTypes.Add({"1", "Οικιακή"})
            supplyTypes.Add({"2", "Εμπορική"})
            supplyTypes.Add({"3", "Αγροτική"})

            supplyTypes.Add({"4", "Βιομηχανική"})
            supplyTypes.Add({"5", "Δημόσια"})
            supplyTypes.Add({"6", "Φωτισμός Οδών-Πλατειών (ΦΟΠ)"})
            supplyTypes.Add({"7", "Έλξη"})
            supplyTypes.Add({"8", "Νομικά Πρόσωπα Δημοσίου " & vbCrLf & "Δικαίου - Οργανισμοί"})
            supplyTypes.ForEach(Sub(t) result.AddCells(t, smallTextStyle, , alignment, , , , 0.02!, 0.02!, 0.02!, 0.02!, 0, 0, 0, 0))
            Return result
        End Function
        ''' <summary>
        ''' The page contains the equipment summary, the detailed equipment grid with its
        ''' coupling-current lines, and then the two reference tables side by side.
        ''' </summary>
        Private Function Page2() As IEnumerable(Of Element)
            Dim result As New List(Of Element)
            result.Add(GetLogoTable)
            result.Add(New Paragraph("", document.PlainStyle))

            result.Add(GetEquipmentSummaryTable)
            result.Add(New Paragraph("", document.PlainStyle))
            result.Add(GetEquipmentDetailsTable)
            result.Add(GetMachinesFooter)

            result.Add(GetPage2BottomTables)
            Return result
        End Function
        ''' <summary>
        ''' text1 to text3 and GetText4 are printed with line breaks removed. GetText5 keeps its
        ''' breaks because its headings and paragraphs rely on them.
        ''' </summary>
        Private Function Page3() As IEnumerable(Of Element)
            Dim result As New List(Of Element)
            result.Add(GetLogoTable)
            result.AddRange(From t In {text1, text2, text3, GetText4()} Select GetArrowTextTable(t))
            result.Add(GetArrowTextTable(GetText5, True))
            result.Add(GetSignatureTable)
            Return result
        End Function
        ''' <summary>
        ''' Wraps the stored value in italic markup so entered data stands out from the printed
        ''' labels. Every value inserted through f carries these tags.
        ''' </summary>
        Private Function f(keyName As String) As String
            Return $"<i>{FormData.GetFieldValue(keyName)}</i>"
        End Function

        ''' <summary>
        ''' Converts the serialized field value back into a DataTable with Datatables.ToDatatable.
        ''' The grid lookup throws unless exactly one grid has this key.
        ''' </summary>
        Private Function GetTableContents(tableKey As String) As DataTable
            Dim result As DataTable

            Dim contents = FormData.GetFieldValue(tableKey)
            Dim noOfColumns = _extraUi.ReportGrids.Single(
                Function(g) g.Key = tableKey).ColumnCount
            Dim tableX = Datatables.ToDatatable(contents)
            result = tableX
            Return result
        End Function
        Private Function GetEquipmentSummaryTable() As Table
            ' Four columns: a wide description column and three narrower value columns.
            Dim result As New Table(New List(Of Single) From {5.5, 2.5, 2.5, 2.5})

            result.AddCell("ΣΥΓΚΕΝΤΡΩΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ", tableHeaderFontStyle, , Style.HorizontalAlignments.Center, , 4, , 0, 0.02!, 0, 0)

            result.AddCells(DeddheModificationRequestTables.EquipmentSummaryTableHeaders, , , Style.HorizontalAlignments.Center, , , , 0.02!, 0.02!, 0.02!, 0.02!, 0, 0)

            Dim eqSummary = GetTableContents(Keys.EquipmentSummaryTable)
            ' Datatables.Spread flattens the table into a cell sequence that AddCells lays out
            ' across the four columns.
            Dim eqSummaryValues = Datatables.Spread(eqSummary)
            result.AddCells(eqSummaryValues, mediumTextStyle, , Style.HorizontalAlignments.Center, , , , 0.02!, 0.02!, 0.02!, 0.02!, 0, 0)
            ' Only the last value cell is shaded.
            result.Cells.Last.BackColor = Color.LightGray
            result.AddCell("Συνολική Συμφωνημένη Ισχύς (συνυπολογίζοντας τον Συντελεστή Ισχύος - Συνφ.)", , , , , , , 0.02!, 0.02!, 0.02!, 0.02!, 0, 0)
            ' The value spans the three value columns, so the label and value fill one four-column
            ' row.
            result.AddCell($"{f(Keys.TotalPowerWithCosF)}kVA", , , Style.HorizontalAlignments.Right, , 3, , 0.02!, 0.02!, 0.02!, 0.02!, 0, 0)
            result.AddCell("Ισχύς μεγαλύτερου κινητήρα", , , , , , , 0.02!, 0.02!, 0.02!, 0.02!, 0, 0)
            result.AddCell($"{f(Keys.BiggestMotorPower)}kVA", , , Style.HorizontalAlignments.Right, , 3, , 0.02!, 0.02!, 0.02!, 0.02!, 0, 0)
            result.Alignment = Style.HorizontalAlignments.Center
            Return result
        End Function

        ''' <summary>
        ''' Nine columns: the first holds the rotated group label and the other eight hold one row's
        ''' values.
        ''' </summary>
        Private Function GetEquipmentDetailsTable() As Table
            Dim result As New Table(New List(Of Single) From {1.2, 0.8, 4.2, 2.3, 2.3, 1.8, 1.5, 2.1, 2})
            result.AddCell("ΑΝΑΛΥΤΙΚΑ ΣΤΟΙΧΕΙΑ ΣΥΣΚΕΥΩΝ ΚΑΙ ΜΗΧΑΝΗΜΑΤΩΝ ΠΑΡΟΧΗΣ", tableHeaderFontStyle, , Style.HorizontalAlignments.Center, , 9, , 0, 0, 0, 0)
            result.AddCell("Συμπληρώνεται μόνο όταν η παροχή είναι Νο 3 έως Νο 7", tableHeaderFontStyle, , Style.HorizontalAlignments.Center, , 9, , 0, 0.02!, 0, 0)
            Dim equipmentDetails = GetTableContents(Keys.EquipmentDetailsTable)

            Dim splitters = {"Κινητήρες", "Ηλεκτρο-" & vbCrLf & "συγκ/σεις", "Λοιπά" & vbCrLf & "μηχ/ματα"}

            ' Three groups of three stored rows each. For example, group i = 1
            ' ("Ηλεκτρο-συγκ/σεις") uses stored rows 3, 4 and 5.
            For i = 0 To 2
                Dim split = splitters(i)

                ' The label's span is 4 for motors, which also get the header row, and 3 for the
                ' others, matching their three data rows. The label text runs bottom to top.
                result.AddCell(split, , , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, , If(split = "Κινητήρες", 4, 3), 0.02!, 0.02!, 0.02!, 0.02!, 0.05!, 0.3!, 0.1!, 0.05!, Table.Cell.TextOrientations.VerticalBottomTop)
                If split = "Κινητήρες" Then result.AddCells(DeddheModificationRequestTables.EquipmentDetailsTableHeaders, , , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center)

                Dim rows = (From r In equipmentDetails.Rows.Cast(Of DataRow) Skip (i * 3) Take (3))

                ' Each spread row must give eight values. Three rows give 24 cells, and indexes 0,
                ' 8 and 16 are the first cell of each row. If the table has fewer than nine rows,
                ' or fewer values per row, index 16 throws.
                Dim tableCells = rows.SelectMany(Function(dr) Datatables.Spread(dr)).ToList
                ' The first cell of each row is overwritten with its position 1 to 3, whatever
                ' value is stored there.
                tableCells(0) = "1"
                tableCells(8) = "2"
                tableCells(16) = "3"
                result.AddCells(tableCells.ToArray)
            Next

            Return result
        End Function
        ''' <summary>
        ''' The empty first row adds spacing above the two coupling-current lines.
        ''' </summary>
        Private Function GetMachinesFooter() As Table
            Dim result As New Table(document.Sections(0).PageNetWidth, {100})
            result.AddCell("")
            result.AddCell($"Μέγιστο ρεύμα ζεύξης: {f(Keys.GreatestCouplingCurrent)}A (σε περίπτωση που προβλέπεται ετεροχρονισμένη εκκίνηση)")
            result.AddCell($"Συνολικό ρεύμα ζεύξης: {f(Keys.TotalCouplingCurrent)}Α (σε περίπτωση ταυτόχρονης εκκίνησης)")
            result.ClearBorders()
            Return result
        End Function

        ''' <summary>
        ''' Outer borderless three-column table: the supplies table, a 10% spacer, and the
        ''' usage-code table.
        ''' </summary>
        Private Function GetPage2BottomTables() As Table
            Dim result As New Table(document.Sections(0).PageNetWidth, {50, 10, 40})
            result.AddCell(GetLowVoltageSuppliesTable())
            result.AddCell("")
            result.AddCell(GetSupplyTypesTable())
            result.ClearBorders()
            Return result
        End Function
        ''' <summary>
        ''' Without keepCRLF, the vbCrLf pairs in the texts are removed; on Windows these are equal
        ''' to Environment.NewLine. Removing them lets the paragraph wrap to the table width. The
        ''' arrow image sits in a narrow 3% column.
        ''' </summary>
        Private Function GetArrowTextTable(text As String, Optional keepCRLF As Boolean = False) As Table
            If Not keepCRLF Then text = text.Replace(Environment.NewLine, String.Empty)
            Dim arrow = GetEmbeddedImage(Assembly.GetExecutingAssembly(), "arrow.png")
            Dim result As New Table(document.Sections(0).PageNetWidth, {3, 97})
            result.AddCell(New VelmeMex.Documents.Image(arrow, 0.3!, True, Style.HorizontalAlignments.Left))

            result.AddCell(text)
            result.ClearBorders()
            Return result
        End Function

        Private Function GetText4() As String
            ' The two placeholders are replaced below with checkbox markers followed by their
            ' labels.
            Dim result = "Δηλώστε εάν επιθυμείτε την έκδοση @check1 @check2"
            Dim choice = FormData.GetFieldValue(Keys.TypeOfInvoice)
            ' Any value whose lowercased, trimmed text starts with "τιμ" counts as an invoice. For
            ' example "ΤΙΜΟΛΟΓΙΟ" becomes "τιμολογιο", which ticks the invoice box. Any other
            ' value, including empty, ticks the receipt box, so exactly one box is always ticked.
            Dim isInvoice = choice.ToLowerInvariant.Trim.StartsWith("τιμ")
            Dim receiptStr = $"{GetCheckBox(Not isInvoice)} ΑΠΟΔΕΙΞΗΣ ή "
            Dim invoiceStr = $"{GetCheckBox(isInvoice)} ΤΙΜΟΛΟΓΙΟΥ"
            result = result.Replace("@check1", receiptStr).Replace("@check2", invoiceStr)
            Return result
        End Function
        ''' <summary>
        ''' Passed with keepCRLF True, so each vbCrLf starts a new line. The underline tags mark the
        ''' section headings.
        ''' </summary>
        Private Function GetText5() As String
            Dim result = "Δηλώνω ότι έλαβα πλήρη γνώση των κατωτέρω στοιχείων σχετικά με την επεξεργασία των προσωπικών μου δεδομένων:" & vbCrLf &
                "<u>Υπεύθυνος της Επεξεργασίας</u>" & vbCrLf &
                "Υπεύθυνος Επεξεργασίας των δεδομένων προσωπικού χαρακτήρα που περιέχονται στην παρούσα αίτηση είναι ο ΔΕΔΔΗΕ." & vbCrLf &
                "<u>Σκοπός Επεξεργασίας</u>" & vbCrLf &
                "Σκοπός της επεξεργασίας είναι η υποστήριξη και η εκτέλεση των υπηρεσιών τροποποίησης σύνδεσης στο Δίκτυο ΧΤ και διανομής ηλεκτρικής ενέργειας, όπως προκύπτει ανωτέρω από την Αίτηση." & vbCrLf &
                "<u>Κατηγορίες Δεδομένων Προσωπικού Χαρακτήρα</u>" & vbCrLf &
                "Ο ΔΕΔΔΗΕ επεξεργάζεται τις ακόλουθες κατηγορίες προσωπικών δεδομένων που παρέχονται από τον Αιτούντα διά της Αίτησης και αυτά που θα παρασχεθούν " & vbCrLf &
                "                στο μέλλον προς τον ΔΕΔΔΗΕ στο πλαίσιο ή με αφορμή την ηλεκτροδότησή του, όπως ενδεικτικά:" & vbCrLf &
                "(α) Προσωπικά Δεδομένα του Αιτούντος και του Εξουσιοδοτημένου Εκπροσώπου, (β) Στοιχεία ακινήτου/Εγκατάστασης, (γ) Οποιοδήποτε άλλο στοιχείο δύναται να ταυτοποιήσει αμέσως ή εμμέσως φυσικό πρόσωπο." & vbCrLf &
                "<u>Νομική Βάση της Επεξεργασίας</u>" & vbCrLf &
                "Ο ΔΕΔΔΗΕ επεξεργάζεται τα ανωτέρω δεδομένα προσωπικού χαρακτήρα: (α) για την εκτέλεση σύμβασης της οποίας το υποκείμενο των δεδομένων είναι συμβαλλόμενο μέρος ή κατόπιν της αίτησης του υποκειμένου " & vbCrLf &
                "                των δεδομένων πριν από τη σύναψη σύμβασης. (άρθρο 6 παρ.1 β’ ΓΚΠΔ), (β) για την εκπλήρωση καθήκοντος που εκτελείται προς το δημόσιο συμφέρον ή κατά την άσκηση δημόσιας εξουσίας που έχει ανατεθεί " & vbCrLf &
                "                στον υπεύθυνο επεξεργασίας (άρθρο 6 παρ. 1 ε’ του ΓΚΠΔ), (γ) για τους σκοπούς των έννομων συμφερόντων που επιδιώκει ο υπεύθυνος επεξεργασίας (άρθρο 6 παρ. 1 στ’ του ΓΚΠΔ)." & vbCrLf &
                "<u>Χρόνος Τήρησης</u>" & vbCrLf &
                "Τα ως άνω δεδομένα θα τηρούνται από τον ΔΕΔΔΗΕ για όλο το διάστημα σύνδεσης και εις το διηνεκές, εκτός εάν η διαγραφή τους επιβάλλεται από τη νομοθεσία." & vbCrLf &
                "<u>Ασφάλεια των Δεδομένων</u>" & vbCrLf &
                "Η Εταιρεία λαμβάνει τεχνικά και οργανωτικά μέτρα για την ασφάλεια των προσωπικών δεδομένων που επεξεργάζεται και την προστασία τους από τυχαία ή αθέμιτη καταστροφή, " & vbCrLf &
                "                απώλεια, αλλοίωση, απαγορευμένη διάδοση και από κάθε άλλη αθέμιτη επεξεργασία. Εφόσον διαπιστωθεί παραβίαση, ο ΔΕΔΔΗΕ εφαρμόζει τις διαδικασίες που προβλέπει η νομοθεσία για τη διασφάλιση " & vbCrLf &
                "                της ορθής διαχείρισης τέτοιων περιστατικών και την αποτελεσματική αντιμετώπιση του κινδύνου." & vbCrLf &
                "Δικαιώματα σε σχέση με την Επεξεργασία των Δεδομένων" & vbCrLf &
                "Αναφορικά με τα προσωπικά δεδομένα που τυγχάνουν επεξεργασίας κατά τα ανωτέρω, ο Αιτών έχει τα ακόλουθα δικαιώματα εφόσον πληρούνται οι νόμιμες προϋποθέσεις για την άσκησή τους: " & vbCrLf &
                "                (α) ενημέρωσης και πρόσβασης, (β) διόρθωσης, (γ) διαγραφής (υπό τους περιορισμούς που προβλέπονται στη νομοθεσία ειδικά για το δικαίωμα αυτό και ενόψει του χρόνου τήρησης των δεδομένων στο διηνεκές), " & vbCrLf &
                "                (δ) περιορισμού της επεξεργασίας, (ε) εναντίωσης στην επεξεργασία, (στ) στην φορητότητα, (ζ) καταγγελίας στην ΑΠΔΠΧ, στην ηλεκτρονική διεύθυνση complaints@dpa.gr." & vbCrLf &
                "                Για οποιοδήποτε ζήτημα αναφορικά με τα παραπάνω, μπορείτε να απευθυνθείτε στον Υπεύθυνο Προστασίας Δεδομένων (DPO) του ΔΕΔΔΗΕ, χρησιμοποιώντας την ηλεκτρονική διεύθυνση: data_privacy@deddie.gr ή dpo@deddie.gr."


            Return result
        End Function

        ''' <summary>
        ''' Two empty rows give space to sign. The dotted line, caption and signature note sit in
        ''' the right quarter, above each other.
        ''' </summary>
        Private Function GetSignatureTable() As Table
            Dim result As New Table(document.Sections(0).PageNetWidth, {75, 25})
            result.AddRowsWithEmptyCells(2)
            result.AddCells({"", "..................................."}, , , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
            result.AddCells({"", "Ο αιτών/ Η αιτούσα"}, , , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
            result.AddCells({"", "(Υπογραφή)"}, , , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
            result.ClearBorders()
            Return result
        End Function

        ''' <summary>
        ''' Returns the same control instance whose grids GetTableContents reads, so edits made in
        ''' it appear in the next GetDocument call.
        ''' </summary>
        Public ReadOnly Property ExtraUI As System.Windows.Forms.Control Implements IReportWithFormData.ExtraUI
            Get
                Return _extraUi
            End Get
        End Property

        ''' <summary>
        ''' Returns special-character markup for the document renderer: code 3 when checked and 0
        ''' otherwise.
        ''' </summary>
        Private Function GetCheckBox(checked As Boolean) As String
            Dim wingdingsCode = If(checked, 3, 0)
            Return $"<specialchar>{wingdingsCode}</specialchar>"
        End Function
        ''' <summary>
        ''' Reads the field through f, so the value has italic tags, which ValueIsYes ignores.
        ''' Because the argument is Boolean, the call below resolves to the Boolean overload.
        ''' </summary>
        Private Function GetYesNoCheckBox(fieldName As String) As String
            Dim value = f(fieldName)
            Return GetYesNoCheckBox(ValueIsYes(value))
        End Function
        ''' <summary>
        ''' Case-insensitive substring test, with yes tokens checked first. A value containing both
        ''' a yes and a no token counts as yes. A value with neither, including empty text, counts
        ''' as no. A null value would throw at ToLowerInvariant.
        ''' </summary>
        Private Function ValueIsYes(value As String) As Boolean
            If YesValues.ToList.Any(Function(v) value.ToLowerInvariant.Contains(v.ToLowerInvariant)) Then Return True
            If NoValues.ToList.Any(Function(v) value.ToLowerInvariant.Contains(v.ToLowerInvariant)) Then Return False
            Return False
        End Function
        ''' <summary>
        ''' Exact comparison after lowercasing, with no trimming: "True" gives true, while " true"
        ''' or "1" give false.
        ''' </summary>
        Private Function ValueIsTrue(value As String) As Boolean
            Return value.ToLowerInvariant = "true"
        End Function
        ''' <summary>
        ''' Builds a yes/no pair in which exactly one box is ticked: yes when checked is True, no
        ''' otherwise.
        ''' </summary>
        Private Function GetYesNoCheckBox(checked As Boolean) As String
            Return $"{GetCheckBox(checked)} ΝΑΙ  {GetCheckBox(Not checked)} ΟΧΙ"
        End Function

    End Class
End Namespace
