' Builds the printable technical description of a heating project as a report section. The
' constructor captures the target document, the project and its report settings. The caller then
' runs FillContent later through IDeferredProduction; it sets up the page header and footer and
' appends a fixed sequence of header tables and body paragraphs, ending with a signature table.
' Each header and paragraph pair comes from its own function. Most pairs are gated by presence
' checks that count elements of a given type in the project's building, so equipment-specific
' sections appear only when that equipment exists. Temperatures, total heat loss and the chosen
' boiler or heat pump model data are read from the project when the text is built.
Imports VelmeMex.Documents
Imports VelmeMex.Applications

Namespace Reports

    ''' <summary>
    ''' Περιγραφή Εγκατάστασης
    ''' </summary>
    ''' <remarks>
    ''' Τυποποιημένη εκτύπωση της Ειδικής τεχνικής περιγραφής του Έργου όπως τουλάχιστον
    ''' διαμορφώθηκε για τη ΓΓ.ΕΔΕ, ΣΤΕΓ 2010 και αναφέρεται στη σελ. 93-100 του
    ''' Φυλλαδίου ΕΝ5
    ''' </remarks>
    Public Class DescriptionOfHeatingInstallation
        Inherits Section
        Implements IDeferredProduction

#Region " Constructors "

        ''' <summary>
        ''' Stores the document, project and report settings for use by FillContent, which must run
        ''' after construction because every content builder reads these fields.
        ''' </summary>
        Public Sub New(document As Document, project As HeatingProject)
            ' Sets up the section with an empty name on a portrait A4 page; the remaining
            ' base-class argument is passed through as given.
            MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)
            ' The localized string set is named from the runtime type name and the current
            ' application language, so with language L it becomes
            ' "rptDescriptionOfHeatingInstallation_L"; a subclass would look up a different set
            ' because TypeName reports the actual type.
            Strings = New Localization.LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), Applications.Application.Current.Language))
            ' Title depends on Strings, so this assignment must stay after the localized strings
            ' are loaded; the same Title later becomes the report's opening bookmark.
            Title = Strings.LocalizedString("Title")
            ForceEvenPageCount = True
            Doc = document
            CurrentProject = project
            ' Only the settings object reference is captured here; its logo, footer and date
            ' values are read when InitializeHeaderFooter runs during FillContent.
            RS = project.ReportSettings
        End Sub

#End Region

#Region " Properties, Variables & Events "

        ''' <summary>
        '''  Εντοπισμός και αποθήκευση τοπικοποιημένων ανακατευθύνσεων
        ''' </summary>
        Private Strings As Localization.LocalizedStrings

        ''' <summary>
        ''' Target document, used for every style lookup and for the header/footer setup.
        ''' </summary>
        Private Doc As Document

        ''' <summary>
        ''' Source of all data in the report; every presence check and value lookup goes through its
        ''' Building.Elements or HeatingSettings, so a project without a building cannot be filled.
        ''' </summary>
        Private CurrentProject As HeatingProject
        ''' <summary>
        ''' Report settings of the project, supplying the header logo, footer text and date string.
        ''' </summary>
        Private RS As VelmeMex.Reports.Settings

        ''' <summary>
        ''' Το συμβάν παρουσιάζεται όταν αλλάζει, για τους όποιους λόγους, η κατάσταση της αποτίμησης 
        ''' κάποιας μεταβλητής που περιέχεται στο κείμενο της υποενότητας.
        ''' </summary>
        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        ''' <summary>
        ''' Προσδιορισμός Παραμέτρων Τύπων Κεφαλίδας/Υποσέλιδου
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            ' The two labels are passed as the last two arguments of the header/footer routine,
            ' alongside the project name and settings values.
            Dim SDescription As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim SDead As String = SimpleLocalization.L("from", "από")
            ' The header logo is wrapped in a new document Image on each call, and the project's
            ' FullName goes into the header/footer together with the footer text and date string
            ' from the report settings.
            InitializeHeaderFooterForProjectReport(Doc, New VelmeMex.Documents.Image(RS.LogoForHeader), RS.Footer, RS.DateToString, CurrentProject.FullName, SDescription, SDead)
        End Sub


        ''' <summary>
        ''' Υπαγωγή Περιεχομένου του Τμήματος 
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Dim ItemNumber As Integer = 1

            ' Header and footer are set up here at fill time rather than in the constructor, so
            ' they use the settings values current when the deferred content is produced.
            InitializeHeaderFooter()

            ' The localized title is added first as a bookmark in the subsection-title style, so
            ' the section opens with it.
            Content.Add(New Bookmark(Title, Doc.GetStyle(Style.StyleType.SubSectionTitle)))
            ' The order of these Add calls is the order of the printed report. Each header is
            ' immediately followed by its paragraph, and both use the same presence check, so
            ' missing equipment drops both together. Circulation, expansion tank, pipes, tests,
            ' settings and maintenance headers are added unconditionally.
            Content.Add(GetGeneralHeader())
            Content.Add(GetGeneralParagraph())
            Content.Add(GetBoilerHeader())
            Content.Add(GetBoilerParagraph())
            Content.Add(GetBurnerHeader())
            Content.Add(GetBurnerParagraph())
            Content.Add(GetHeatPumpHeader())
            Content.Add(GetHeatPumpParagraph())
            Content.Add(GetCirculationHeader())
            Content.Add(GetCirculationParagraph())
            Content.Add(GetExpansionTankHeader())
            Content.Add(GetExpansionTankParagraph())
            Content.Add(GetOilTankHeader())
            Content.Add(GetOilTankParagraph())
            Content.Add(GetChimneyHeader())
            Content.Add(GetChimneyParagraph())
            Content.Add(GetRadiatorsHeader())
            Content.Add(GetRadiatorsParagraph())
            Content.Add(GetFuncoilHeader())
            Content.Add(GetFuncoilParagraph())
            Content.Add(GetUnderfloorCircuitsHeader())
            Content.Add(GetUnderfloorCircuitsParagraph())
            Content.Add(GetPipesHeader())
            Content.Add(GetPipesParagraph())
            Content.Add(GetBoilerStationHeader())
            Content.Add(GetBoilerStationParagraph())
            Content.Add(GetTestsHeader())
            Content.Add(GetTestsParagraph())
            Content.Add(GetSettingsHeader())
            Content.Add(GetSettingsParagraph())
            Content.Add(GetMaintenanceHeader())
            Content.Add(GetMaintenanceParagraph)
            ' The signature block is always added last, after every technical section.
            Content.Add(GetSignatureTable())

        End Sub

        ''' <summary>
        ''' Every header builder follows this pattern: a one-column table spanning the page's net
        ''' width with a single shaded label cell.
        ''' </summary>
        Private Function GetGeneralHeader() As Table
            Dim Table As New Table(PageNetWidth, 100.0F)

            AddHeader(Table, "ΓΕΝΙΚΑ", True)
            Return Table
        End Function

        Private Function GetGeneralParagraph() As Paragraph

            ' Summing over an empty room list yields 0, which prints as "0.00 kW". With two rooms
            ' of 1200.5 and 3000, Total is 4200.5, which the text below divides by 1000 and prints
            ' with N2 as "4.20" (separators follow the current culture).
            Dim Total = CurrentProject.HeatedRooms.Sum(Function(r) r.PhiHLi) 'Να ληφθούν μόνο οι θερμαινόμ

            Dim Paratext As String
            ' The four design temperatures (interior, exterior, unheated spaces, ground) come from
            ' the project's heating settings and are interpolated with default formatting; the <b>
            ' markers around values are carried inside the string, as in the other paragraphs.
            Paratext = "Για την παραπάνω μελέτη ελήφθησαν υπόψη οι παρακάτω θερμοκρασίες" & vbNewLine & vbNewLine &
            $"• Επιθυμητή Θερμοκρασία θερμαινόμενων χώρων <b>{CurrentProject.HeatingSettings.THITA_i} °C</b>" & vbNewLine &
            $"• Θερμοκρασία περιβάλλοντος  <b>{CurrentProject.HeatingSettings.THITA_e} °C</b>" & vbNewLine &
            $"• Θερμοκρασία μη θερμαινόμενων χώρων <b>{CurrentProject.HeatingSettings.THITA_u} °C</b>" & vbNewLine &
            $"• Θερμοκρασία εδάφους <b>{CurrentProject.HeatingSettings.THITA_g} °C</b>" & vbNewLine & vbNewLine

            ' Heat loss is converted to kW by dividing by 1000 and formatted with two decimals.
            Dim ParaText2 As String = $"Οι συνολικές θερμικές απώλειες του κτιρίου υπολογίστηκαν σε <b>Q = {(Total / 1000).ToString("N2")} kW</b>." & vbNewLine

            ' Supply temperature sentences depend on which emitters exist; a project with both
            ' radiators and underfloor circuits gets both sentences, and one with neither gets
            ' only the heat-loss line.
            If ExistsRadiators() Then
                ParaText2 &= $"Η θερμοκρασία προσαγωγής του νερού στα θερμαντικά σώματα θα είναι {CurrentProject.HeatingSettings.Thita_V_RAD} °C." & vbNewLine
            End If

            If ExistsUnderfloorCircuits() Then
                ParaText2 &= $"Η θερμοκρασία προσαγωγής του νερού στα ενδοδαπέδια κυκλώματα θα είναι {CurrentProject.HeatingSettings.Thita_V_H_UF} °C." & vbNewLine
            End If

            ' Every body paragraph in this report uses the "SmallPlain" style.
            Dim Paragraph As New Paragraph(Paratext & ParaText2, Doc.GetStyle("SmallPlain"))

            Return Paragraph
        End Function

#Region "Λέβητες"
        ''' <summary>
        ''' The boiler header appears if either a floor-standing heating boiler or a gas boiler
        ''' element exists, matching the gate of GetBoilerParagraph.
        ''' </summary>
        Private Function GetBoilerHeader() As Table
            If Not ExistsHeatingOrGasBoiler() Then Return Nothing

            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΛΕΒΗΤΑΣ", True)
            Return Table
        End Function

        ''' <summary>
        ''' A HeatingBoiler takes precedence over a GasBoiler: if both exist, only the first
        ''' HeatingBoiler is described. The guard returns Nothing when neither is present.
        ''' </summary>
        Private Function GetBoilerParagraph() As Paragraph

            If Not ExistsHeatingOrGasBoiler() Then Return Nothing

            If ExistsHeatingBoiler() Then

                ' First cannot fail here because ExistsHeatingBoiler just confirmed at least one
                ' element; only the first in element order is described.
                Dim BoilerPosition = CurrentProject.Building.Elements.OfType(Of Elements.HeatingBoiler).First
                Dim Paratext As String
                Paratext = $"Η προσαύξηση για την κάλυψη των απωλειών του Λέβητα, σωληνώσεων και για την επιτάχυνση της έναρξης λειτουργίας ελήφθη ίση με Ζλ = {"...."}. " &
                           $"Έτσι απαιτείται Λέβητας συνολικής θερμικής ισχύος ίσης με Q = {"..."}." & vbNewLine &
                           $"Ενδεικτικός τύπος Λέβητα που επιλέγεται και τα τεχνικά του στοιχεία είναι :" & vbNewLine

                Dim Paratext2 As String
                ' The fuel word is chosen from the model table's Fuel: only BoilerFuels.Gas prints
                ' the gas wording, and any other value prints the oil wording. Capacity comes from
                ' Qmax, followed by water content, L x D x H dimensions in mm and weight.
                Paratext2 = $"• Τύπος: <b>Επιδαπέδιος λεβητας {If(BoilerPosition.Model.HeatBoilerTable.Fuel = VelmeMex.Products.BoilerFuels.Gas, "αερίου", "πετρελαίου")}</b>" & vbNewLine &
                       $"• Μέγιστη θερμαντική ικανότητα: <b>{BoilerPosition.Model.Qmax.ToString("N2")} KW</b>" & vbNewLine &
                       $"• Περιεκτικότητα σε νερό: <b>{BoilerPosition.Model.WATER_LT} lt</b>" & vbNewLine &
                       $"• Διαστάσεις   Μ X Π X Υ σε mm: <b>{BoilerPosition.Model.Length} X {BoilerPosition.Model.Depth} X {BoilerPosition.Model.Height}</b>" & vbNewLine &
                       $"• Βάρος Λέβητα: <b>{BoilerPosition.Model.KG} kg</b>" & vbNewLine & vbNewLine
                Dim Paratext3 As String
                Paratext3 = $"Ο λέβητας θα είναι εφοδιασμένος με όλα τα απαιτούμενα όργανα, δηλ. θερμόμετρο , μανόμετρο, θερμοστάτη ασφαλείας κλπ." & vbNewLine

                Dim Paragraph As New Paragraph(Paratext & Paratext2 & Paratext3, Doc.GetStyle("SmallPlain"))
                Return Paragraph
            ElseIf ExistsGasBoiler() Then

                ' Gas boiler branch: same layout, but capacity is read from Q_80_60_max and the
                ' fuel from GasBoilerTable, and no water content line is printed.
                Dim BoilerPosition = CurrentProject.Building.Elements.OfType(Of Elements.GasBoiler).First
                Dim Paratext As String
                Paratext = $"Η προσαύξηση για την κάλυψη των απωλειών του Λέβητα, σωληνώσεων και για την επιτάχυνση της έναρξης λειτουργίας ελήφθη ίση με Ζλ = {"...."}. " &
                           $"Έτσι απαιτείται Λέβητας συνολικής θερμικής ισχύος ίσης με Q = {"..."}." & vbNewLine &
                           $"Ενδεικτικός τύπος Λέβητα που επιλέγεται και τα τεχνικά του στοιχεία είναι :" & vbNewLine

                Dim Paratext2 As String
                Paratext2 = $"• Τύπος: <b>Επιτοίχιος λεβητας {If(BoilerPosition.Model.GasBoilerTable.Fuel = VelmeMex.Products.BoilerFuels.Gas, "αερίου", "πετρελαίου")}</b>" & vbNewLine &
                       $"• Μέγιστη θερμαντική ικανότητα: <b>{BoilerPosition.Model.Q_80_60_max.ToString("N2")} KW</b>" & vbNewLine &
                       $"• Διαστάσεις   Μ X Π X Υ σε mm: <b>{BoilerPosition.Model.Length} X {BoilerPosition.Model.Depth} X {BoilerPosition.Model.Height}</b>" & vbNewLine &
                       $"• Βάρος Λέβητα: <b>{BoilerPosition.Model.KG} kg</b>" & vbNewLine & vbNewLine
                Dim Paratext3 As String
                Paratext3 = $"Ο λέβητας θα είναι εφοδιασμένος με όλα τα απαιτούμενα όργανα, δηλ. θερμόμετρο , μανόμετρο, θερμοστάτη ασφαλείας κλπ." & vbNewLine

                Dim Paragraph As New Paragraph(Paratext & Paratext2 & Paratext3, Doc.GetStyle("SmallPlain"))
                Return Paragraph
            Else
                Return Nothing
            End If

        End Function

#End Region

#Region "Καυστήρας"
        ''' <summary>
        ''' The burner section uses the same gate as the boiler section, so both appear or neither
        ''' does.
        ''' </summary>
        Private Function GetBurnerHeader() As Table
            If Not ExistsHeatingOrGasBoiler() Then Return Nothing

            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΚΑΥΣΤΗΡΑΣ", True)
            Return Table
        End Function

        ''' <summary>
        ''' Mirrors GetBoilerParagraph's precedence: the first HeatingBoiler is used if any exists,
        ''' otherwise the first GasBoiler. The capacity shown is the boiler model's own value (Qmax
        ''' or Q_80_60_max).
        ''' </summary>
        Private Function GetBurnerParagraph() As Paragraph

            If Not ExistsHeatingOrGasBoiler() Then Return Nothing

            If ExistsHeatingBoiler() Then

                Dim BoilerPosition = CurrentProject.Building.Elements.OfType(Of Elements.HeatingBoiler).First
                Dim Paratext As String
                ' The fuel condition is evaluated twice, once for the sentence and once for the
                ' Type bullet, so both always agree.
                Paratext = $"Ο λέβητας θα θερμαίνεται με επιδαπέδιο καυστήρα {If(BoilerPosition.Model.HeatBoilerTable.Fuel = VelmeMex.Products.BoilerFuels.Gas, "αερίου", "πετρελαίου")}." & vbNewLine & vbNewLine &
                           $"Ενδεικτικός τύπος καυστήρα που επιλέγεται και τα τεχνικά του στοιχεία είναι :" & vbNewLine & vbNewLine

                Dim Paratext2 As String
                Paratext2 = $"• Τύπος: <b>Καυστήρας {If(BoilerPosition.Model.HeatBoilerTable.Fuel = VelmeMex.Products.BoilerFuels.Gas, "αερίου", "πετρελαίου")}</b>" & vbNewLine &
                       $"• Μέγιστη θερμαντική ικανότητα: <b>{BoilerPosition.Model.Qmax.ToString("N2")} KW</b>" & vbNewLine &
                       $"• Παροχή καυσίμου: <b>{"..."} </b>" & vbNewLine &
                       $"• Κινητήρας: <b>{"..."} </b>" & vbNewLine

                Dim Paragraph As New Paragraph(Paratext & Paratext2, Doc.GetStyle("SmallPlain"))
                Return Paragraph
            ElseIf ExistsGasBoiler() Then

                ' Gas boiler branch: reads the fuel from GasBoilerTable and the capacity from
                ' Q_80_60_max, as in the boiler paragraph.
                Dim BoilerPosition = CurrentProject.Building.Elements.OfType(Of Elements.GasBoiler).First
                Dim Paratext As String
                Paratext = $"Ο λέβητας θα θερμαίνεται με επιδαπέδιο καυστήρα {If(BoilerPosition.Model.GasBoilerTable.Fuel = VelmeMex.Products.BoilerFuels.Gas, "αερίου", "πετρελαίου")}." & vbNewLine & vbNewLine &
                           $"Ενδεικτικός τύπος καυστήρα που επιλέγεται και τα τεχνικά του στοιχεία είναι :" & vbNewLine & vbNewLine

                Dim Paratext2 As String
                Paratext2 = $"• Τύπος: <b>Καυστήρας {If(BoilerPosition.Model.GasBoilerTable.Fuel = VelmeMex.Products.BoilerFuels.Gas, "αερίου", "πετρελαίου")}</b>" & vbNewLine &
                       $"• Μέγιστη θερμαντική ικανότητα: <b>{BoilerPosition.Model.Q_80_60_max.ToString("N2")} KW</b>" & vbNewLine &
                       $"• Παροχή καυσίμου: <b>{"..."} </b>" & vbNewLine &
                       $"• Κινητήρας: <b>{"..."} </b>" & vbNewLine

                Dim Paragraph As New Paragraph(Paratext & Paratext2, Doc.GetStyle("SmallPlain"))
                Return Paragraph
            Else
                Return Nothing
            End If
        End Function

#End Region

        ''' <summary>
        ''' Heat pump sections depend only on a HeatPump element existing and are independent of the
        ''' boiler gates, so a project can contain both.
        ''' </summary>
        Private Function GetHeatPumpHeader() As Table
            If Not ExistsHeatPump() Then Return Nothing

            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΑΝΤΛΙΑ ΘΕΡΜΟΤΗΤΑΣ", True)
            Return Table
        End Function

        Private Function GetHeatPumpParagraph() As Paragraph

            If Not ExistsHeatPump() Then Return Nothing

            ' Only the first HeatPump element is described; the guard above guarantees First
            ' succeeds.
            Dim HeatPumpPosition = CurrentProject.Building.Elements.OfType(Of Elements.HeatPump).First
            ' The reported maximum is the largest of the model's capacity fields in this array.
            ' For example, values 8, 7.5, 7, 7 and 6.2 give Qa = 8, printed as "8.00".
            Dim Qa As Double = {HeatPumpPosition.Model.QH_30_35, HeatPumpPosition.Model.QH_40_45, HeatPumpPosition.Model.QH_47_55, HeatPumpPosition.Model.QH_47_55, HeatPumpPosition.Model.QH_55_65}.Max

            Dim Paratext As String
            ' Manufacturer name comes from ModelTable and model name from Model; dimensions and
            ' weight use the model's OU_ fields.
            Paratext = $"Ενδεικτικός τύπος αντίας θερμότητας που επιλέγεται και τα τεχνικά του στοιχεία είναι :" & vbNewLine &
                       $"• Όνομα κατασκευαστή: {HeatPumpPosition.ModelTable.Name}" & vbNewLine &
                       $"• Όνομα μοντέλου: {HeatPumpPosition.Model.Name}" & vbNewLine &
                       $"• Τύπος: <b>Αέρα - Νερού</b>" & vbNewLine &
                       $"• Διαστάσεις   Μ X Π X Υ σε mm: <b>{HeatPumpPosition.Model.OU_Length} X {HeatPumpPosition.Model.OU_Depth} X {HeatPumpPosition.Model.OU_Height}</b>" & vbNewLine &
                       $"• Βάρος αντλίας: <b>{HeatPumpPosition.Model.OU_KG.ToString("N2")} kg</b>" & vbNewLine &
                       $"• Μέγιστη θερμαντική ικανότητα: <b>{Qa.ToString("N2")} KW</b>" & vbNewLine &
                       If(HeatPumpPosition.Model.COP_30_35 > 0, $"• COP 30/35:  {HeatPumpPosition.Model.COP_30_35.ToString("N2")}" & vbNewLine, Nothing) &
                       If(HeatPumpPosition.Model.COP_40_45 > 0, $"• COP 40/45:  {HeatPumpPosition.Model.COP_40_45.ToString("N2")}" & vbNewLine, Nothing) &
                       If(HeatPumpPosition.Model.COP_47_55 > 0, $"• COP 47/55:  {HeatPumpPosition.Model.COP_47_55.ToString("N2")}" & vbNewLine, Nothing) &
                       If(HeatPumpPosition.Model.COP_55_65 > 0, $"• COP 55/65:  {HeatPumpPosition.Model.COP_55_65.ToString("N2")}" & vbNewLine, Nothing)

            Dim Paragraph As New Paragraph(Paratext, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function


        ''' <summary>
        ''' The circulation section is unconditional and contains no project data.
        ''' </summary>
        Private Function GetCirculationHeader() As Table
            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΚΥΚΛΟΦΟΡΗΤΗΣ", True)
            Return Table
        End Function
        Private Function GetCirculationParagraph() As Paragraph
            Dim Paratext As String
            Paratext = "Για την κυκλοφορία του νερού θα τοποθετηθεί κυκλοφορητής στην έξοδο του ζεστού νερού. Ο κυκλοφορητής πρέπει να έχει μανομετρικό ........ και παροχή μεγαλύτερη από ......... Επιλέγεται κυκλοφορητής με τα παρακάτω στοιχεία:" & vbNewLine

            Dim Paratext2 As String
            Paratext2 = $"• Τύπος: <b>{"........"}</b>" & vbNewLine &
                   $"• Τάση λειτουργίας: <b>{"........"}</b>" & vbNewLine &
                   $"• Στροφές  1η ταχύτητα:  <b>{"......"}</b>" & vbNewLine &
                   $"• Στροφές  2η ταχύτητα: <b>{"......."}</b>" & vbNewLine

            Dim Paratext3 As String
            Paratext3 = "Ο κυκλοφορητής θα ρυθμιστεί στην δεύτερη ταχύτητα." & vbNewLine

            Dim Paragraph As New Paragraph(Paratext & Paratext2 & Paratext3, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function

        ''' <summary>
        ''' The expansion tank section is always included and its text is fixed.
        ''' </summary>
        Private Function GetExpansionTankHeader() As Table
            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΔΟΧΕΙΟ ΔΙΑΣΤΟΛΗΣ", True)
            Return Table
        End Function

        Private Function GetExpansionTankParagraph() As Paragraph

            Dim Paratext As String
            Paratext = "Το δοχείο διαστολής που επιλέγεται έχει τα παρακάτω στοιχεία: " & vbNewLine

            Dim Paratext2 As String
            Paratext2 = $"• Τύπος: <b>{"........"}</b>" & vbNewLine &
                   $"• Χωρητικότητα δοχείου: <b>{"........"}</b>" & vbNewLine

            Dim Paragraph As New Paragraph(Paratext & Paratext2, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function

        ''' <summary>
        ''' The oil tank section depends only on a HeatingBoiler element existing; the boiler's Fuel
        ''' value is not consulted here, and gas boilers never trigger it.
        ''' </summary>
        Private Function GetOilTankHeader() As Table
            If Not ExistsHeatingBoiler() Then Return Nothing

            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΔΕΞΑΜΕΝΗ ΠΕΤΡΕΛΑΙΟΥ", True)
            Return Table
        End Function


        Private Function GetOilTankParagraph() As Paragraph
            If Not ExistsHeatingBoiler() Then Return Nothing

            Dim Paratext As String
            Paratext = "Η δεξαμενή πετρελαίου θα κατασκευαστεί από σιδηροέλασμα πάχους 3mm. Θα είναι ενισχυμένη κατασκευή διαστάσεων ..... x ..... x ..... m και θα έχει χωρητικότητα  V = ..... λίτρα. Η δεξαμενή αυτή θα αρκεί για αποθήκευση πετρελαίου για διάστημα ..... ημερών. Η δεξαμενή θα είναι εφοδιασμένη με" & vbNewLine

            Dim Paratext2 As String
            Paratext2 = "• Κρουνό εκκένωσης" & vbNewLine &
                       "• Δείκτη στάθμης" & vbNewLine &
                       "• Θυρίδα καθαρισμού" & vbNewLine &
                       "• Σωλήνα εξαερισμού" & vbNewLine

            Dim Paratext3 As String
            ' The doubled quote inside the literal produces a single inch mark in the printed
            ' text.
            Paratext3 = "Ακόμα θα τοποθετηθεί σε στάθμη που δεν θα είναι χαμηλότερη από τον καυστήρα. Ο σωλήνας πλήρωσης της δεξαμενής θα κατασκευαστεί από σιδηροσωλήνα 1 και 1/4"", στο άκρο του οποίου θα διαμορφωθεί κατάλληλα, ώστε να μπορεί να προσαρμόζεται στο στόμιο του ελαστικού σωλήνα του βυτιοφόρου."

            Dim Paragraph As New Paragraph(Paratext & Paratext2 & Paratext3, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function

        ''' <summary>
        ''' The chimney section uses the same HeatingBoiler-only gate as the oil tank.
        ''' </summary>
        Private Function GetChimneyHeader() As Table
            If Not ExistsHeatingBoiler() Then Return Nothing

            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΚΑΠΝΟΔΟΧΟΣ", True)
            Return Table
        End Function

        Private Function GetChimneyParagraph() As Paragraph
            If Not ExistsHeatingBoiler() Then Return Nothing

            Dim Paratext As String

            Paratext = $"Οι διαστάσεις του καπνοδόχου που επιλέγεται είναι ..... X ..... cm." & vbNewLine

            Dim Paragraph As New Paragraph(Paratext, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function

        ''' <summary>
        ''' Radiator sections appear only when at least one Radiator element exists, the same check
        ''' that adds the radiator supply temperature in the general paragraph.
        ''' </summary>
        Private Function GetRadiatorsHeader() As Table
            If Not ExistsRadiators() Then Return Nothing

            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΘΕΡΜΑΝΤΙΚΑ ΣΩΜΑΤΑ", True)
            Return Table
        End Function

        Private Function GetRadiatorsParagraph() As Paragraph

            If Not ExistsRadiators() Then Return Nothing

            Dim Paratext As String
            Paratext = "Τα θερμαντικά σώματα θα είναι χαλύβδινα, τύπου πάνελ, κατασκευασμένα από χαλυβδοέλασμα πάχους 1.25 mm, και βαμμένα με ειδικό χρώμα που αντέχει στην θερμοκρασία λειτουργίας του σώματος. Η θέση και το μέγεθος των Θ.Σ. φαίνεται στα αντίστοιχα σχέδια κατόψεων που συνοδεύουν την μελέτη. Στο σχέδιο του κατακόρυφου διαγράμματος φαίνονται και οι ακριβείς διαστάσεις των Θ.Σ. Εάν δεν εγκατασταθούν το είδος των Θ.Σ. που προτείνονται στην μελέτη θα πρέπει να εγκατασταθούν Θ.Σ. με ίση ή μεγαλύτερη θερμαντική απόδοση από αυτή που αναφέρεται στα τεύχη υπολογισμών. Η στερέωση των Θ.Σ στους τοίχους θα γίνει με την βοήθεια των ειδικώνστηριγμάτων που προτείνει ο κατασκευαστής τους." & vbNewLine

            Dim Paragraph As New Paragraph(Paratext, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function

        ''' <summary>
        ''' Gated on FanCoilUnit elements via ExistsFancoils.
        ''' </summary>
        Private Function GetFuncoilHeader() As Table
            If Not ExistsFancoils() Then Return Nothing

            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "FAN COIL", True)
            Return Table
        End Function

        Private Function GetFuncoilParagraph() As Paragraph

            If Not ExistsFancoils() Then Return Nothing

            Dim Paratext As String

            Paratext = "Για την θέρμανση του χώρου τοποθετουνται fan coil (εναλλάκτες νερού αέρα)." & vbNewLine &
            "Οι μονάδες εφόσον είναι εμφανούς τοποθέτησης φέρουν περίβλημα από γαλβανισμένη λαμαρίνα βαμμένη με υψηλής ποιότητας ηλεκτροστατική βαφή και εσωτερικά μονωμένη. Το περίβλημα φέρει στόμιο προσαγωγής του αέρα από ειδικό πλαστικό με αεροδυναμικά πτερύγια. Εκατέρωθεν του στομίου υπάρχουν ανοιγόμενες θυρίδες πρόσβασης στις ηλεκτρολογικές και υδραυλικές συνδέσεις, οι θυρίδες θα μπορούν να ασφαλιστούν μέσω κοχλία, για την προστασία των μονάδων από τυχόν αυθαίρετη πρόσβαση, εφόσον απαιτείται. Οι μονάδες θα φέρουν ακρυλικά φίλτρα κυματοειδούς μορφής για μεγαλύτερη επιφάνεια συγκράτησης και χαμηλότερη πτώση πίεσης στο στοιχείο. Θα είναι πλενόμενου τύπου, και για την εύκολη αφαίρεση και τον καθαρισμό τους, θα εδράζονται σε ειδικό πλαίσιο στήριξης, που θα εξασφαλίζει την απλή συντήρηση της μονάδας. Προαιρετικά τα fan coil θα μπορούν να εξοπλιστούν με φωτοκαταλυτικά φίλτρα υψηλής απόδοσης για την βελτίωση της ποιότητας αέρα." & vbNewLine

            Dim Paragraph As New Paragraph(Paratext, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function

        ''' <summary>
        ''' Gated on UnderfloorCircuit elements, the same check that adds the underfloor supply
        ''' temperature in the general paragraph.
        ''' </summary>
        Private Function GetUnderfloorCircuitsHeader() As Table
            If Not ExistsUnderfloorCircuits() Then Return Nothing

            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΚΥΚΛΩΜΑΤΑ ΕΝΔΟΔΑΠΕΔΙΑΣ ΘΕΡΜΑΝΣΗΣ", True)
            Return Table
        End Function

        Private Function GetUnderfloorCircuitsParagraph() As Paragraph

            If Not ExistsUnderfloorCircuits() Then Return Nothing

            Dim Paratext As String


            ' Fixed text with a numbered list built from vbNewLine breaks and indented bullets;
            ' nothing in it is read from the project.
            Paratext = "Η κατασκευή, οι προδιαγραφές και η διαδικασία υπολογισμού των συστημάτων θέρμανσης δαπέδου περιγράφονται στο πρότυπο EN 1264. " & vbNewLine & vbNewLine &
                       "Το σύστημα ενδοδαπέδιας θέρμανσης αποτελείται από: " & vbNewLine &
                       "1. Πλαστικό  σωλήνα  από  ειδικού  τύπου  πολυαιθυλένιο  αντοχής  σε  υψηλές  θερμοκρασίες  με φραγή οξυγόνου. Η παραγωγή και ο έλεγχος ποιότητας του σωλήνα είναι σύμφωνοι με την Ευρωπαϊκή Νόρμα EN ISO 22391.  Οι  φυσικές  και  μηχανικές ιδιότητες  του  σωλήνα  είναι πιστοποιημένες. " &
                       "Η διατομή του σωλήνα στο ενδοδαπέδιο σύστημα είναι ……. mm. " & vbNewLine &
                       "2. Συλλεκτης θερμικών κυκλωμάτων με  μεταλλικές λάμες  στήριξης.  Πρόκειται  για  διανομείς  τύπου  μπάρας,  ονομαστικής διαμέτρου ……'' με σπείρωμα ……'' . " &
                       "Ο συλλέκτης διαθέτει ενσωματωμένους διακόπτες τύπου άλεν ή ροόμετρα, τα οποία ρυθμίζουν την παροχή κάθε κυκλώματος βάση της μελέτης του συστήματος." & vbNewLine &
                       "3. Αυτόματα εξαεριστικά, βαλβίδες πλήρωσης καθώς και ειδικοί μαστοί τοποθέτησης θερμομέτρου  στην  κεντρική  προσαγωγή.  " &
                       "Πίνακας μεταλλικός, κατάλληλος για εντοιχισμό, κατασκευασμένος από γαλβανιζέ λαμαρίνα πάχους ……mm και βαμμένος με ηλεκτροστατική βαφή. " &
                       "Ρυθμίζεται σε ύψος έως και τα ……mm.  Έχει  ρυθμιζόμενο  αποσπώμενο  πλαίσιο  για  προστασία  από  το  σοβά,  το  οποίο διαμορφώνει το βάθος του πίνακα έως ……mm. " & vbNewLine &
                       "4. Μορφόπλακα από ……, με φιλμ πολυαιθυλενίου και ειδική  διαμόρφωση  στην  επιφάνεια  της  (τάπες).  Η  μορφόπλακα  προσφέρει  θερμομόνωση, ηχομόνωση  και  υγροπροστασία  έναντι  της  τσιμεντοκονίας  επικάλυψης.  Εξασφαλίζει  τέλεια στήριξη του σωλήνα και καλυψη του από τη τσιμεντοκονία επικάλυψης. " &
                       "Επιτρέπει την τήρηση των  αποστάσεων  διάστρωσης  των  κυκλωμάτων  σε  βήμα  …… cm.  Οι  διαστάσεις τεμαχίου είναι ……x …… mm2. Η αντοχή σε θλίψη της μορφόπλακας είναι  ……kg/cm2  σύμφωνα  με  τα τεχνικά χαρακτηριστικά.  " &
                       "Το  συνολικό  ύψος  της  μορφόπλακας είναι ……cm. Ο συντελεστής θερμικής αγωγιμότητας είναι …… w/mK και η αντίσταση θερμοδιαφυγής ανέρχεται στα …… m2k/W." & vbNewLine &
                       "5. Περιμετρική ταινία σφράγισης." & vbNewLine &
                       "6. Ειδικό φιλέτο αρμών για την κάλυψη τον αρμών διαστολής." & vbNewLine &
                       "   Ειδικότερα οι αρμοί είναι απαραίτητοι στις εξής περιπτώσεις:" & vbNewLine &
                       "      • Σε  όλες  τις  εσωτερικές  πόρτες  του  επιπέδου,  εφόσον η  πόρτα  διαχωρίζει  θερμαινόμενες επιφάνειες." & vbNewLine &
                       "      • Σε  ενιαίες  επιφάνειες  μεγαλύτερες  των  40m2.  Ο  αρμός  θα  χωρίσει  την  ενιαία  επιφάνεια  σε μικρότερες." & vbNewLine &
                       "      • Σε επιφάνειες των οποίων η μία πλευρά είναι μεγαλύτερη των 8m." & vbNewLine &
                       "      • Σε  τετραγωνισμένες  επιφάνειες  των  οποίων  ο  λόγος  των πλευρών  είναι  μεγαλύτερος  από  2 προς 1." & vbNewLine &
                       "      • Σε κολώνες εσωτερικές σε θερμαινόμενους χώρους οι οποίες δεν εφάπτονται σε τοιχοποιίες." & vbNewLine &
                       "      • Σε επιφάνειες οι οποίες θα έχουν διαφορετική επίστρωση τελικού δαπέδου." & vbNewLine &
                       "      • Σε ήδη υπάρχοντες αρμούς της οικοδομής." & vbNewLine &
                       "7. Στηρίγματα σωλήνα τύπου κλιπ." & vbNewLine &
                       "8. Πρόσθετα  τσιμεντοκονίας  επικάλυψης." & vbNewLine

            Dim Paragraph As New Paragraph(Paratext, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function

        ''' <summary>
        ''' The pipes section is always included and its text is fixed.
        ''' </summary>
        Private Function GetPipesHeader() As Table
            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΣΩΛΗΝΕΣ", True)
            Return Table
        End Function

        Private Function GetPipesParagraph() As Paragraph
            Dim Paratext As String
            Paratext = "Όλο το δίκτυο θα κατασκευαστεί με χαλκοσωλήνες όπως αναφέρεται και στα σχέδια της μελέτης. " &
                       "Πιο συγκεκριμένα τα κυκλώματα του μονοσωλήνιου θα κατασκευαστούν με εύκαμπτο επενδεδυμένο χαλκοσωλήνα (ενδεικτικά τύπου WICU), που αμέσως μετά την τοποθέτηση τους θα τσιμενταρισθούν επιμελώς. Όλο το υπόλοιπο δίκτυο θα κατασκευαστεί με ευθύγραμμους χαλκοσωλήνες. Οι διάμετροι των σωλήνων αναφέρονται στα αντίστοιχα σχέδια. Στα σημεία που οι κατακόρυφες σωλήνες διέρχονται ή ξετρυπάνε πλάκες ή τοίχους θα περιτυλίγονται με ρυτιδωτό (γκοφρέ) χαρτί. Τα οριζόντια τμήματα του δικτύου θα έχουν μια κλίση από 1/100 έως 5/100 έτσι ώστε να μην εγκλωβίζεται αέρας μέσα στις σωλήνες." & vbNewLine


            Dim Paragraph As New Paragraph(Paratext, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function


        ''' <summary>
        ''' The boiler room section appears only for HeatingBoiler elements, like the oil tank and
        ''' chimney sections.
        ''' </summary>
        Private Function GetBoilerStationHeader() As Table
            If Not ExistsHeatingBoiler() Then Return Nothing

            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΛΕΒΗΤΟΣΤΑΣΙΟ", True)
            Return Table
        End Function

        Private Function GetBoilerStationParagraph() As Paragraph
            If Not ExistsHeatingBoiler() Then Return Nothing
            Dim Paratext As String
            Paratext = "Οι διαστάσεις του Λεβητοστασίου θα πρέπει να είναι σύμφωνες με τους κανονισμούς του Γ.Ο.Κ. Για το αερισμό του λεβητοστασίου θα υπάρχει άνοιγμα κατάλληλων διαστάσεων, θα φωτίζεται επαρκώς και τα νερά θα αποχετεύονται." & vbNewLine

            Dim Paragraph As New Paragraph(Paratext, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function

        ''' <summary>
        ''' Tests, settings and maintenance headers are added regardless of equipment.
        ''' </summary>
        Private Function GetTestsHeader() As Table
            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΔΟΚΙΜΗ", True)
            Return Table
        End Function

        Private Function GetTestsParagraph() As Paragraph
            Dim Paratext As String
            Paratext = "Μετά την αποπεράτωση του δικτύου των σωληνώσεων και πριν την τοποθέτηση των Θερμαντικών σωμάτων το δίκτυο θα ταπωθεί και θα τεθεί υπό υπερ-πίεση 8 bar για τρεις συνεχείς ώρες. Εφόσον δεν παρουσιαστεί καμία διαρροή, θα τοποθετηθούν τα σώματα και η εγκατάσταση θα γεμίσει με νερό. Κατόπιν θα τεθεί σε υπερ-πίεση 4 bar για δύο συνεχείς ώρες. Το μανόμετρο θα τοποθετηθεί στο Λεβητοστάσιο. Σε περίπτωση διαρροής, που εύκολα διαπιστώνεται από την πτώση πίεσης στο μανόμετρο, θα εντοπιστεί η διαρροή, θα επισκευαστεί και κατόπιν θα επαναληφθεί η δοκιμή. Στην συνέχεια θα τεθεί η εγκατάσταση σε λειτουργία από συνθήκες πλήρους θέρμανσης, μέχρι θερμοκρασίας βρασμού το νερού, και κατόπιν θα αφεθεί να ψυχρανθεί με παράλληλο έλεγχο της στεγανότητας του δικτύου." & vbNewLine

            Dim Paragraph As New Paragraph(Paratext, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function

        Private Function GetSettingsHeader() As Table
            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΡΥΘΜΙΣΕΙΣ ΚΥΚΛΩΜΑΤΩΝ ΚΑΘΕ ΟΡΟΦΟΥ", True)
            Return Table
        End Function

        Private Function GetSettingsParagraph() As Paragraph
            Dim Paratext As String
            Paratext = "Σε κάθε βροχο κυκλώματος έχει τοποθετηθεί και μία ρυθμιστική βαλβίδα. Σκοπός της βαλβίδας αυτής είναι η εξισορρόπηση των πτώσεων πίεσης στα θερμικά κυκλώματα. Εάν η εγκατάσταση γίνει όπως ακριβώς έχει μελετηθεί τότε τα ρυθμιστικά αυτά θα ρυθμισθούν όπως προβλέπετε στα σχέδια της μελέτης. Εάν όμως κατά την εγκατάσταση υπάρξουν αλλαγές στα μεγέθη των Θ.Σ ή στην σειρά τοποθέτησης τους θα πρέπει υπολογιστούν οι νέες ρυθμίσεις." & vbNewLine

            Dim Paragraph As New Paragraph(Paratext, Doc.GetStyle("SmallPlain"))
            Return Paragraph
        End Function

        Private Function GetMaintenanceHeader() As Table
            Dim Table As New Table(PageNetWidth, 100.0F)
            AddHeader(Table, "ΣΥΝΤΗΡΗΣΗ", True)
            Return Table
        End Function

        ''' <summary>
        ''' The list is chosen by the first match in the order HeatingBoiler, GasBoiler, HeatPump,
        ''' so a project with a gas boiler and a heat pump gets only the gas boiler bullet. If none
        ''' exist it returns Nothing, while the maintenance header above is still added.
        ''' </summary>
        Private Function GetMaintenanceParagraph() As Paragraph
            If ExistsHeatingBoiler() Then
                Dim Paratext As String
                Paratext = "Σχετικά με την συντήρηση της εγκατάστασης απαιτούνται τα παρακάτω:" & vbNewLine
                Dim Paratext2 As String
                Paratext2 = "• Μηνιαία λίπανση του καυστήρα με ελαφρύ λάδι" & vbNewLine &
                            "• Ετήσια συντήρηση και καθαρισμός του λέβητα και της καπνοδόχου από εξειδικευμένο τεχνίτη." & vbNewLine

                Dim Paragraph As New Paragraph(Paratext & Paratext2, Doc.GetStyle("SmallPlain"))
                Return Paragraph
            ElseIf ExistsGasBoiler() Then
                Dim Paratext As String
                Paratext = "Σχετικά με την συντήρηση της εγκατάστασης απαιτούνται τα παρακάτω:" & vbNewLine
                Dim Paratext2 As String
                Paratext2 = "• Ετήσια συντήρηση και καθαρισμός του λέβητα και της καπνοδόχου από εξειδικευμένο τεχνίτη." & vbNewLine

                Dim Paragraph As New Paragraph(Paratext & Paratext2, Doc.GetStyle("SmallPlain"))
                Return Paragraph

            ElseIf ExistsHeatPump() Then
                Dim Paratext As String
                Paratext = "Σχετικά με την συντήρηση της εγκατάστασης απαιτούνται τα παρακάτω:" & vbNewLine
                Dim Paratext2 As String
                Paratext2 = "• Ετήσια συντήρηση και καθαρισμός αντλίας θερμότητας από εξειδικευμένο τεχνίτη." & vbNewLine

                Dim Paragraph As New Paragraph(Paratext & Paratext2, Doc.GetStyle("SmallPlain"))
                Return Paragraph
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' The table has two equal columns (50/50) spanning the net page width. The active style
        ''' and right alignment are set before any cells are added so they apply to every row.
        ''' </summary>
        Private Function GetSignatureTable() As Table
            Dim Table As New Table(PageNetWidth, 50.0F, 50.0F)
            With Table
                .Cell_ActiveStyle = Doc.GetStyle("ExtraSmall")
                .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
                ' Three rows of single-space cells leave vertical room for signatures above the
                ' label row.
                .AddCells({" ", " "})
                .AddCells({" ", " "})
                .AddCells({" ", " "})
                .AddCells({SimpleLocalization.L("THE PENSION", "Ο ΣΥΝΤΑΞΑΣ"), SimpleLocalization.L("DATE", "ΗΜΕΡΟΜΗΝΙΑ")})

                ' Borders are cleared after all rows exist, so the block prints without grid
                ' lines.
                .ClearBorders()
            End With
            Return Table
        End Function
#Region "Helper functions"

        ''' <summary>
        ''' Returns True when at least one of the two boiler types is present. VB's And does not
        ''' short-circuit, so both counts are always evaluated.
        ''' </summary>
        Private Function ExistsHeatingOrGasBoiler() As Boolean
            If Not ExistsHeatingBoiler() And Not ExistsGasBoiler() Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Each presence check enumerates the building's full element list with Count. These checks
        ''' are called repeatedly by headers and paragraphs, so one FillContent walks the list many
        ''' times.
        ''' </summary>
        Private Function ExistsHeatingBoiler() As Boolean
            If CurrentProject.Building.Elements.OfType(Of Elements.HeatingBoiler).Count = 0 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Counts GasBoiler elements; zero means no wall-mounted boiler sections or gas boiler
        ''' maintenance line.
        ''' </summary>
        Private Function ExistsGasBoiler() As Boolean
            If CurrentProject.Building.Elements.OfType(Of Elements.GasBoiler).Count = 0 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Counts HeatPump elements; used for the heat pump sections and as the last fallback in
        ''' the maintenance paragraph.
        ''' </summary>
        Private Function ExistsHeatPump() As Boolean
            If CurrentProject.Building.Elements.OfType(Of Elements.HeatPump).Count = 0 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Any Radiator element enables the radiator sections and the radiator supply temperature
        ''' sentence.
        ''' </summary>
        Private Function ExistsRadiators() As Boolean
            If CurrentProject.Building.Elements.OfType(Of Elements.Radiator).Count = 0 Then
                Return False
            Else
                Return True
            End If
        End Function

        Private Function ExistsFancoils() As Boolean
            If CurrentProject.Building.Elements.OfType(Of Elements.FanCoilUnit).Count = 0 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Any UnderfloorCircuit element enables the underfloor sections and the underfloor supply
        ''' temperature sentence.
        ''' </summary>
        Private Function ExistsUnderfloorCircuits() As Boolean
            If CurrentProject.Building.Elements.OfType(Of Elements.UnderfloorCircuit).Count = 0 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Adds one label cell in the "SmallLabel" style. With setBackGround True the cell uses
        ''' Document.ReportTableHeaderColor; otherwise the colour is set to Nothing, the default
        ''' Color value. Every caller in this class passes True.
        ''' </summary>
        Private Sub AddHeader(ByVal table As Table, ByVal header As String, Optional setBackGround As Boolean = False)
            Dim SetBackGroundColor As System.Drawing.Color = Document.ReportTableHeaderColor
            If setBackGround = False Then SetBackGroundColor = Nothing
            ' The single cell fills the one-column table, so each header table holds exactly one
            ' row.
            table.AddCell(header, Doc.GetStyle("SmallLabel"), SetBackGroundColor)
        End Sub
#End Region
#End Region

    End Class

End Namespace
