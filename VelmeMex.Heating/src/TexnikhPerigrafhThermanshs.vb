' Turns a HeatingProject into one Greek technical-description document made of HTML headings and
' text lines, and provides a small serializable holder for such text. Write calls the section
' methods in a fixed order, and each of them appends lines to a single shared StringBuilder
' through the helper a. Most sections first check whether the building holds an element of the
' matching type and add nothing when it does not. Figures come from the project settings and from
' the first boiler or heat pump found, while unknown values stay as dotted gaps to fill in by
' hand. The second class keeps such text in a TString and carries a Guid for the ISerializable
' contract.
Imports System.Text
Imports VelmeMex.DataTypes

Public Class TexnikhPerigrafhThermanshsWriter
    ''' <summary>
    ''' Gathers the whole output across all section methods; it is never cleared, so each instance
    ''' should produce exactly one document.
    ''' </summary>
    Dim builder As New StringBuilder()

    ''' <summary>
    ''' Source of every setting, room and building element read by the sections; it is fixed at
    ''' construction.
    ''' </summary>
    Dim project As HeatingProject

    ''' <summary>
    ''' Stores the reference only; nothing is read or checked until Write runs.
    ''' </summary>
    Public Sub New(project As HeatingProject)
        Me.project = project
    End Sub

    ''' <summary>
    ''' The call order here is the section order of the document, because every method appends to
    ''' the same builder. Calling Write a second time returns the earlier text followed by another
    ''' full copy.
    ''' </summary>
    Public Function Write() As String
        a("<h2>Τεχνική περιγραφή συστήματος θέρμανσης</h2>")
        WriteGeneralParagraph()
        WriteBoilerParagraph()
        WriteBurnerParagraph()
        WriteHeatPumpParagraph()
        WriteCirculationParagraph()
        WriteExpansionTankParagraph()
        WriteOilTankParagraph()
        WriteChimneyParagraph()
        WriteRadiatorsParagraph()
        WriteFancoilParagraph()
        WriteUnderfloorCircuitsParagraph()
        WritePipesParagraph()
        WriteBoilerStationParagraph()
        WriteTestsParagraph()
        WriteSettingsParagraph()
        WriteMaintenanceParagraph()
        WriteSignature()
        Return builder.ToString
    End Function

    Private Sub WriteGeneralParagraph()
        ' Total loss is the sum of the rooms' PhiHLi scaled by the correction factor, then divided
        ' by 1000 and shown as kW below. For example, rooms of 3000 and 5000 with factor 1.1 give
        ' 8800, printed as 8.80 kW (N2 follows the current culture's separators).
        Dim q = project.HeatedRooms.Sum(Function(r) r.PhiHLi) * project.HeatingSettings.CorrectionFactor
        a("<h3>Γενικά</h3>")
        a("Για την παραπάνω μελέτη ελήφθησαν υπόψη οι παρακάτω θερμοκρασίες:")
        a($"• Επιθυμητή Θερμοκρασία θερμαινόμενων χώρων <b>{project.HeatingSettings.THITA_i} °C</b>")
        a($"• Θερμοκρασία περιβάλλοντος  <b>{project.HeatingSettings.THITA_e} °C</b>")
        a($"• Θερμοκρασία μη θερμαινόμενων χώρων <b>{project.HeatingSettings.THITA_u} °C</b>")
        a($"• Θερμοκρασία εδάφους <b>{project.HeatingSettings.THITA_g} °C</b>")
        a($"Οι συνολικές θερμικές απώλειες του κτιρίου υπολογίστηκαν σε <b>Q = {(q / 1000).ToString("N2")} kW</b>.")
        a($"Η θερμοκρασία προσαγωγής του νερού στα θερμαντικά σώματα θα είναι {project.HeatingSettings.Thita_V_RAD} °C.")
        a($"Η θερμοκρασία προσαγωγής του νερού στα ενδοδαπέδια κυκλώματα θα είναι {project.HeatingSettings.Thita_V_H_UF} °C.")
    End Sub

    ''' <summary>
    ''' Written only when a HeatingBoiler exists; a GasBoiler alone produces no boiler-data section,
    ''' only a burner section.
    ''' </summary>
    Private Sub WriteBoilerParagraph()
        If Not HasHeatingBoiler() Then Exit Sub

        ' First cannot throw here because the guard above confirmed at least one HeatingBoiler.
        ' When there are several, only the first one in element order is described.
        Dim boiler = project.Building.Elements.OfType(Of Elements.HeatingBoiler).First
        a("<h3>Λέβητας</h3>")
        ' The allowance factor and the total required power are not computed; the dotted gaps stay
        ' in the text for manual completion.
        a("Η προσαύξηση για την κάλυψη των απωλειών του Λέβητα, σωληνώσεων και για την επιτάχυνση της έναρξης λειτουργίας ελήφθη ίση με Ζλ = ..... Έτσι απαιτείται Λέβητας συνολικής θερμικής ισχύος ίσης με Q = ....")
        a("Ενδεικτικός τύπος Λέβητα που επιλέγεται και τα τεχνικά του στοιχεία είναι :")
        ' A Fuel value of exactly 1 prints the gas wording, and any other value prints the oil
        ' wording. The same test is repeated in the burner section.
        a($"• Τύπος: <b>Επιδαπέδιος λεβητας {If(boiler.Model.HeatBoilerTable.Fuel = 1, "αερίου", "πετρελαίου")}</b>")
        a($"• Μέγιστη θερμαντική ικανότητα: <b> {boiler.Model.Qmax.ToString("N2")} KW</b>")
        a($"• Περιεκτικότητα σε νερό: <b>{boiler.Model.WATER_LT} lt</b>")
        a($"• Διαστάσεις   Μ X Π X Υ σε mm: <b>{boiler.Model.Length} X {boiler.Model.Depth} X {boiler.Model.Height}</b>")
        a($"• Βάρος Λέβητα: <b>{boiler.Model.KG} kg</b>")
        a("Ο λέβητας θα είναι εφοδιασμένος με όλα τα απαιτούμενα όργανα, δηλ. θερμόμετρο , μανόμετρο, θερμοστάτη ασφαλείας κλπ.")
    End Sub

    Private Sub WriteBurnerParagraph()
        ' A single heading covers both boiler kinds, so a building with both a HeatingBoiler and a
        ' GasBoiler gets two burner blocks under it.
        If Not HasHeatingOrGasBoiler() Then Exit Sub
        a("<h3>Καυστήρας</h3>")

        If HasHeatingBoiler() Then
            Dim boiler = project.Building.Elements.OfType(Of Elements.HeatingBoiler).First

            a($"Ο λέβητας θα θερμαίνεται με επιδαπέδιο καυστήρα {If(boiler.Model.HeatBoilerTable.Fuel = 1, "αερίου", "πετρελαίου")}.")
            a("Ενδεικτικός τύπος καυστήρα που επιλέγεται και τα τεχνικά του στοιχεία είναι :")
            a($"• Τύπος: <b>Καυστήρας {If(boiler.Model.HeatBoilerTable.Fuel = 1, "αερίου", "πετρελαίου")}</b>")
            a($"• Μέγιστη θερμαντική ικανότητα: <b>{boiler.Model.Qmax.ToString("N2")} KW</b>")
            ' Interpolating the literal "..." yields the same dotted placeholder as the plain
            ' strings in the gas-boiler block.
            a($"• Παροχή καυσίμου: <b>{"..."} </b>")
            a($"• Κινητήρας: <b>{"..."} </b>")
        End If

        If HasGasBoiler() Then
            Dim boiler = project.Building.Elements.OfType(Of Elements.GasBoiler).First
            a($"Ο λέβητας θα θερμαίνεται με επιδαπέδιο καυστήρα {If(boiler.Model.GasBoilerTable.Fuel = 1, "αερίου", "πετρελαίου")}.")
            a("Ενδεικτικός τύπος καυστήρα που επιλέγεται και τα τεχνικά του στοιχεία είναι :")
            a($"• Τύπος: <b>Καυστήρας {If(boiler.Model.GasBoilerTable.Fuel = 1, "αερίου", "πετρελαίου")}</b>")
            ' Gas boilers report their rated power as Q_80_60_max, in place of the Qmax field used
            ' for the other boiler kind.
            a($"• Μέγιστη θερμαντική ικανότητα: <b>{boiler.Model.Q_80_60_max.ToString("N2")} KW</b>")
            a("• Παροχή καυσίμου: <b>.....</b>")
            a("• Κινητήρας: <b>.....</b>")
        End If
    End Sub

    Private Sub WriteHeatPumpParagraph()
        If Not HasHeatPump() Then Exit Sub
        Dim pump = project.Building.Elements.OfType(Of Elements.HeatPump).First
        ' The printed maximum heating capacity is the largest of the listed output ratings. For
        ' example, 8, 7.5, 7, 7 and 6.2 give 8.00 KW, and repeating a value does not change the
        ' maximum.
        Dim qmax = {pump.Model.QH_30_35, pump.Model.QH_40_45, pump.Model.QH_47_55, pump.Model.QH_47_55, pump.Model.QH_55_65}.Max
        a("<h3>Αντλία θερμότητας</h3>")
        a("Ενδεικτικός τύπος αντίας θερμότητας που επιλέγεται και τα τεχνικά του στοιχεία είναι :")
        ' The manufacturer name comes from ModelTable and the model name from Model, so both must
        ' be populated on the first heat pump.
        a($"• Όνομα κατασκευαστή: {pump.ModelTable.Name}")
        a($"• Όνομα μοντέλου: {pump.Model.Name}")
        a("• Τύπος: <b>Αέρα - Νερού</b>")
        a($"• Διαστάσεις   Μ X Π X Υ σε mm: <b>{pump.Model.OU_Length} X {pump.Model.OU_Depth} X {pump.Model.OU_Height}</b>")
        a($"• Βάρος αντλίας: <b>{pump.Model.OU_KG.ToString("N2")} kg</b>")
        a($"• Μέγιστη θερμαντική ικανότητα: <b>{qmax.ToString("N2")} KW</b>")
        ' A COP of zero or less is treated as missing and printed as a dotted gap, so an unrated
        ' operating point never shows 0.00.
        a(If(pump.Model.COP_30_35 > 0, $"• COP 30/35:  {pump.Model.COP_30_35.ToString("N2")}", "• COP 30/35: ....."))
        a(If(pump.Model.COP_40_45 > 0, $"• COP 40/45:  {pump.Model.COP_40_45.ToString("N2")}", "• COP 40/45: ....."))
        a(If(pump.Model.COP_47_55 > 0, $"• COP 47/55:  {pump.Model.COP_47_55.ToString("N2")}", "• COP 47/55: ....."))
        a(If(pump.Model.COP_55_65 > 0, $"• COP 55/65:  {pump.Model.COP_55_65.ToString("N2")}", "• COP 55/65: ....."))
    End Sub

    ''' <summary>
    ''' Always written whatever equipment exists, and entirely made of fill-in placeholders.
    ''' </summary>
    Private Sub WriteCirculationParagraph()
        a("<h3>Κυκλοφορητής</h3>")
        a("Για την κυκλοφορία του νερού θα τοποθετηθεί κυκλοφορητής στην έξοδο του ζεστού νερού. " &
          "Ο κυκλοφορητής πρέπει να έχει μανομετρικό ........ και παροχή μεγαλύτερη από ......... Επιλέγεται κυκλοφορητής με τα παρακάτω στοιχεία:")
        a("• Τύπος: <b>........</b>")
        a("• Τάση λειτουργίας: <b>........</b>")
        a("• Στροφές  1η ταχύτητα:  <b>......</b>")
        a("• Στροφές  2η ταχύτητα: <b>.......</b>")
        a("Ο κυκλοφορητής θα ρυθμιστεί στην δεύτερη ταχύτητα.")
    End Sub

    ''' <summary>
    ''' Also unconditional; type and capacity are left blank for manual entry.
    ''' </summary>
    Private Sub WriteExpansionTankParagraph()
        a("<h3>Δοχείο διαστολής</h3>")
        a("Το δοχείο διαστολής που επιλέγεται έχει τα παρακάτω στοιχεία: ")
        a("• Τύπος: <b>........</b>")
        a("• Χωρητικότητα δοχείου: <b>........</b>")
    End Sub

    Private Sub WriteOilTankParagraph()
        ' Tied to the presence of a HeatingBoiler and not to its Fuel value, so this oil-tank text
        ' also appears when that boiler's Fuel is 1.
        If Not HasHeatingBoiler() Then Exit Sub
        a("<h3>Δεξαμενή πετρελαίου</h3>")
        a("Η δεξαμενή πετρελαίου θα κατασκευαστεί από σιδηροέλασμα πάχους 3mm. Θα είναι ενισχυμένη κατασκευή διαστάσεων ..... x ..... x ..... m " &
          "και θα έχει χωρητικότητα  V = ..... λίτρα. Η δεξαμενή αυτή θα αρκεί για αποθήκευση πετρελαίου για διάστημα ..... ημερών. Η δεξαμενή θα είναι εφοδιασμένη με:")
        a("• Κρουνό εκκένωσης")
        a("• Δείκτη στάθμης")
        a("• Θυρίδα καθαρισμού")
        a("• Σωλήνα εξαερισμού")
        a("Ακόμα θα τοποθετηθεί σε στάθμη που δεν θα είναι χαμηλότερη από τον καυστήρα. Ο σωλήνας πλήρωσης της δεξαμενής θα κατασκευαστεί από " &
          "σιδηροσωλήνα 1 και 1/4"", στο άκρο του οποίου θα διαμορφωθεί κατάλληλα, ώστε να μπορεί να προσαρμόζεται στο στόμιο του ελαστικού σωλήνα του βυτιοφόρου.")
    End Sub

    ''' <summary>
    ''' Any boiler kind triggers this section; heat-pump-only buildings skip it.
    ''' </summary>
    Private Sub WriteChimneyParagraph()
        If Not HasHeatingOrGasBoiler() Then Exit Sub
        a("<h3>Καπνοδόχος</h3>")
        a("Οι διαστάσεις του καπνοδόχου που επιλέγεται είναι ..... X ..... cm.")
    End Sub

    ''' <summary>
    ''' The radiator paragraph is fixed prose; no radiator data is read beyond checking that at
    ''' least one exists.
    ''' </summary>
    Private Sub WriteRadiatorsParagraph()
        If Not HasRadiators() Then Exit Sub
        a("<h3>Θερμαντικά σώματα</h3>")
        a("Τα θερμαντικά σώματα θα είναι χαλύβδινα, τύπου πάνελ, κατασκευασμένα από χαλυβδοέλασμα πάχους 1.25 mm, και βαμμένα " &
                "με ειδικό χρώμα που αντέχει στην θερμοκρασία λειτουργίας του σώματος. " &
                "Η θέση και το μέγεθος των Θ.Σ. φαίνεται στα αντίστοιχα σχέδια κατόψεων που συνοδεύουν την μελέτη. " &
                "Στο σχέδιο του κατακόρυφου διαγράμματος φαίνονται και οι ακριβείς διαστάσεις των Θ.Σ. " &
                "Εάν δεν εγκατασταθούν το είδος των Θ.Σ. που προτείνονται στην μελέτη θα πρέπει να εγκατασταθούν Θ.Σ. με ίση ή μεγαλύτερη θερμαντική " &
                "απόδοση από αυτή που αναφέρεται στα τεύχη υπολογισμών. Η στερέωση των Θ.Σ στους τοίχους θα γίνει με την βοήθεια των ειδικών " &
                "στηριγμάτων που προτείνει ο κατασκευαστής τους.")
    End Sub

    Private Sub WriteFancoilParagraph()
        If Not HasFancoils() Then Exit Sub
        a("<h3>Fan coils</h3>")
        ' This multi-line literal keeps its line breaks and leading spaces, so they pass into the
        ' output unchanged.
        a("Για την θέρμανση του χώρου τοποθετουνται fan coil (εναλλάκτες νερού αέρα).
Οι μονάδες εφόσον είναι εμφανούς τοποθέτησης φέρουν περίβλημα από γαλβανισμένη λαμαρίνα βαμμένη με υψηλής ποιότητας ηλεκτροστατική βαφή και εσωτερικά μονωμένη. 
Το περίβλημα φέρει στόμιο προσαγωγής του αέρα από ειδικό πλαστικό με αεροδυναμικά πτερύγια. Εκατέρωθεν του στομίου υπάρχουν ανοιγόμενες θυρίδες πρόσβασης στις 
ηλεκτρολογικές και υδραυλικές συνδέσεις, οι θυρίδες θα μπορούν να ασφαλιστούν μέσω κοχλία, για την προστασία των μονάδων από τυχόν αυθαίρετη πρόσβαση, εφόσον απαιτείται. 
Οι μονάδες θα φέρουν ακρυλικά φίλτρα κυματοειδούς μορφής για μεγαλύτερη επιφάνεια συγκράτησης και χαμηλότερη πτώση πίεσης στο στοιχείο. Θα είναι πλενόμενου τύπου, 
και για την εύκολη αφαίρεση και τον καθαρισμό τους, θα εδράζονται σε ειδικό πλαίσιο στήριξης, που θα εξασφαλίζει την απλή συντήρηση της μονάδας. 
Προαιρετικά τα fan coil θα μπορούν να εξοπλιστούν με φωτοκαταλυτικά φίλτρα υψηλής απόδοσης για την βελτίωση της ποιότητας αέρα.")
    End Sub

    Private Sub WriteUnderfloorCircuitsParagraph()
        ' Written when at least one UnderfloorCircuit element exists; the EN 1264 text is fixed,
        ' with dotted gaps for product figures.
        If Not HasUnderfloorCircuits() Then Exit Sub
        a("<h3>Κυκλώματα ενδοδαπέδιας θέρμανσης</h3>")
        a("Η κατασκευή, οι προδιαγραφές και η διαδικασία υπολογισμού των συστημάτων θέρμανσης δαπέδου περιγράφονται στο πρότυπο EN 1264. 
Το σύστημα ενδοδαπέδιας θέρμανσης αποτελείται από: 
1. Πλαστικό  σωλήνα  από  ειδικού  τύπου  πολυαιθυλένιο  αντοχής  σε  υψηλές  θερμοκρασίες  με φραγή οξυγόνου. Η παραγωγή και ο έλεγχος ποιότητας του σωλήνα είναι σύμφωνοι με την Ευρωπαϊκή Νόρμα EN ISO 22391.  Οι  φυσικές  και  μηχανικές ιδιότητες  του  σωλήνα  είναι πιστοποιημένες. Η διατομή του σωλήνα στο ενδοδαπέδιο σύστημα είναι ……. mm. 
2. Συλλεκτης θερμικών κυκλωμάτων με  μεταλλικές λάμες  στήριξης.  Πρόκειται  για  διανομείς  τύπου  μπάρας,  ονομαστικής διαμέτρου ……'' με σπείρωμα ……'' . Ο συλλέκτης διαθέτει ενσωματωμένους διακόπτες τύπου άλεν ή ροόμετρα, τα οποία ρυθμίζουν την παροχή κάθε κυκλώματος βάση της μελέτης του συστήματος.
3. Αυτόματα εξαεριστικά, βαλβίδες πλήρωσης καθώς και ειδικοί μαστοί τοποθέτησης θερμομέτρου  στην  κεντρική  προσαγωγή.  Πίνακας μεταλλικός, κατάλληλος για εντοιχισμό, κατασκευασμένος από γαλβανιζέ λαμαρίνα πάχους ……mm και βαμμένος με ηλεκτροστατική βαφή. Ρυθμίζεται σε ύψος έως και τα ……mm.  Έχει  ρυθμιζόμενο  αποσπώμενο  πλαίσιο  για  προστασία  από  το  σοβά,  το  οποίο διαμορφώνει το βάθος του πίνακα έως ……mm. 
4. Μορφόπλακα από ……, με φιλμ πολυαιθυλενίου και ειδική  διαμόρφωση  στην  επιφάνεια  της  (τάπες).  Η  μορφόπλακα  προσφέρει  θερμομόνωση, ηχομόνωση  και  υγροπροστασία  έναντι  της  τσιμεντοκονίας  επικάλυψης.  Εξασφαλίζει  τέλεια στήριξη του σωλήνα και καλυψη του από τη τσιμεντοκονία επικάλυψης. Επιτρέπει την τήρηση των  αποστάσεων  διάστρωσης  των  κυκλωμάτων  σε  βήμα  …… cm.  Οι  διαστάσεις τεμαχίου είναι ……x …… mm2. Η αντοχή σε θλίψη της μορφόπλακας είναι  ……kg/cm2  σύμφωνα  με  τα τεχνικά χαρακτηριστικά.  Το  συνολικό  ύψος  της  μορφόπλακας είναι ……cm. Ο συντελεστής θερμικής αγωγιμότητας είναι …… w/mK και η αντίσταση θερμοδιαφυγής ανέρχεται στα …… m2k/W.
5. Περιμετρική ταινία σφράγισης.
6. Ειδικό φιλέτο αρμών για την κάλυψη τον αρμών διαστολής.
    Ειδικότερα οι αρμοί είναι απαραίτητοι στις εξής περιπτώσεις:
    • Σε  όλες  τις  εσωτερικές  πόρτες  του  επιπέδου,  εφόσον η  πόρτα  διαχωρίζει  θερμαινόμενες επιφάνειες.
    • Σε  ενιαίες  επιφάνειες  μεγαλύτερες  των  40m2.  Ο  αρμός  θα  χωρίσει  την  ενιαία  επιφάνεια  σε μικρότερες.
    • Σε επιφάνειες των οποίων η μία πλευρά είναι μεγαλύτερη των 8m.
    • Σε  τετραγωνισμένες  επιφάνειες  των  οποίων  ο  λόγος  των πλευρών  είναι  μεγαλύτερος  από  2 προς 1.
    • Σε κολώνες εσωτερικές σε θερμαινόμενους χώρους οι οποίες δεν εφάπτονται σε τοιχοποιίες.
    • Σε επιφάνειες οι οποίες θα έχουν διαφορετική επίστρωση τελικού δαπέδου.
    • Σε ήδη υπάρχοντες αρμούς της οικοδομής.
7. Στηρίγματα σωλήνα τύπου κλιπ.
8. Πρόσθετα  τσιμεντοκονίας  επικάλυψης.")
    End Sub

    ''' <summary>
    ''' Always written; the copper piping text does not depend on the chosen emitters.
    ''' </summary>
    Private Sub WritePipesParagraph()
        a("<h3>Σωλήνες</h3>")
        a("Όλο το δίκτυο θα κατασκευαστεί με χαλκοσωλήνες όπως αναφέρεται και στα σχέδια της μελέτης. Πιο συγκεκριμένα τα κυκλώματα του " &
                "μονοσωλήνιου θα κατασκευαστούν με εύκαμπτο επενδεδυμένο χαλκοσωλήνα (ενδεικτικά τύπου WICU), που αμέσως μετά την " &
                "τοποθέτηση τους θα τσιμενταρισθούν επιμελώς. Όλο το υπόλοιπο δίκτυο θα κατασκευαστεί με ευθύγραμμους χαλκοσωλήνες. " &
                "Οι διάμετροι των σωλήνων αναφέρονται στα αντίστοιχα σχέδια. Στα σημεία που οι κατακόρυφες σωλήνες διέρχονται ή ξετρυπάνε " &
                "πλάκες ή τοίχους θα περιτυλίγονται με ρυτιδωτό (γκοφρέ) χαρτί. Τα οριζόντια τμήματα του δικτύου θα έχουν μια κλίση από 1/100 " &
                "έως 5/100 έτσι ώστε να μην εγκλωβίζεται αέρας μέσα στις σωλήνες.")
    End Sub

    Private Sub WriteBoilerStationParagraph()
        ' Only a HeatingBoiler triggers the boiler-room paragraph; a GasBoiler alone does not.
        If Not HasHeatingBoiler() Then Exit Sub
        a("<h3>Λεβητοστάσιο</h3>")
        a("Οι διαστάσεις του Λεβητοστασίου θα πρέπει να είναι σύμφωνες με τους κανονισμούς του Γ.Ο.Κ. Για το αερισμό του λεβητοστασίου θα " &
          "υπάρχει άνοιγμα κατάλληλων διαστάσεων, θα φωτίζεται επαρκώς και τα νερά θα αποχετεύονται.")
    End Sub

    ''' <summary>
    ''' Unconditional text giving fixed test pressures of 8 bar and 4 bar; no project values are
    ''' read.
    ''' </summary>
    Private Sub WriteTestsParagraph()
        a("<h3>Δοκιμή</h3>")
        a("Μετά την αποπεράτωση του δικτύου των σωληνώσεων και πριν την τοποθέτηση των Θερμαντικών σωμάτων το δίκτυο θα ταπωθεί και θα τεθεί " &
          "υπό υπερ-πίεση 8 bar για τρεις συνεχείς ώρες. Εφόσον δεν παρουσιαστεί καμία διαρροή, θα τοποθετηθούν τα σώματα και η εγκατάσταση " &
          "θα γεμίσει με νερό. Κατόπιν θα τεθεί σε υπερ-πίεση 4 bar για δύο συνεχείς ώρες. Το μανόμετρο θα τοποθετηθεί στο Λεβητοστάσιο. " &
          "Σε περίπτωση διαρροής, που εύκολα διαπιστώνεται από την πτώση πίεσης στο μανόμετρο, θα εντοπιστεί η διαρροή, θα επισκευαστεί και " &
          "κατόπιν θα επαναληφθεί η δοκιμή. Στην συνέχεια θα τεθεί η εγκατάσταση σε λειτουργία από συνθήκες πλήρους θέρμανσης, μέχρι θερμοκρασίας " &
          "βρασμού το νερού, και κατόπιν θα αφεθεί να ψυχρανθεί με παράλληλο έλεγχο της στεγανότητας του δικτύου.")
    End Sub

    Private Sub WriteSettingsParagraph()
        a("<h3>Ρυθμίσεις κυκλωμάτων ορόφων</h3>")
        a("Σε κάθε βροχο κυκλώματος έχει τοποθετηθεί και μία ρυθμιστική βαλβίδα. Σκοπός της βαλβίδας αυτής είναι η εξισορρόπηση των " &
          "πτώσεων πίεσης στα θερμικά κυκλώματα. Εάν η εγκατάσταση γίνει όπως ακριβώς έχει μελετηθεί τότε τα ρυθμιστικά αυτά θα " &
          "ρυθμισθούν όπως προβλέπετε στα σχέδια της μελέτης. Εάν όμως κατά την εγκατάσταση υπάρξουν αλλαγές στα μεγέθη των Θ.Σ ή " &
          "στην σειρά τοποθέτησης τους θα πρέπει υπολογιστούν οι νέες ρυθμίσεις.")
    End Sub

    ''' <summary>
    ''' The heading and the intro line are always written, so with no boiler and no heat pump the
    ''' section ends with no bullets.
    ''' </summary>
    Private Sub WriteMaintenanceParagraph()
        a("<h3>Συντήρηση</h3>")
        a("Σχετικά με την συντήρηση της εγκατάστασης απαιτούνται τα παρακάτω:")
        ' Boiler and heat-pump bullets are independent checks, so a building with both gets all
        ' three items.
        If HasHeatingOrGasBoiler() Then
            a("• Μηνιαία λίπανση του καυστήρα με ελαφρύ λάδι")
            a("• Ετήσια συντήρηση και καθαρισμός του λέβητα και της καπνοδόχου από εξειδικευμένο τεχνίτη.")
        End If
        If HasHeatPump() Then
            a("• Ετήσια συντήρηση και καθαρισμός αντλίας θερμότητας από εξειδικευμένο τεχνίτη.")
        End If
    End Sub

    Private Sub WriteSignature()
        ' The empty line puts a blank line before the signature row; its run of spaces is the only
        ' alignment the plain-text line gets.
        a("")
        a("                Ο ΣΥΝΤΑΞΑΣ                                                ΗΜΕΡΟΜΗΝΙΑ")
    End Sub

    ''' <summary>
    ''' Returns True when at least one HeatingBoiler or at least one GasBoiler exists.
    ''' </summary>
    Private Function HasHeatingOrGasBoiler() As Boolean
        If HasHeatingBoiler() = False And HasGasBoiler() = False Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Each Has check rescans the building's Elements by type on every call, so several sections
    ''' repeat the same scan.
    ''' </summary>
    Private Function HasHeatingBoiler() As Boolean
        Return project.Building.Elements.OfType(Of Elements.HeatingBoiler).Any
    End Function

    Private Function HasGasBoiler() As Boolean
        Return project.Building.Elements.OfType(Of Elements.GasBoiler).Any
    End Function

    Private Function HasHeatPump() As Boolean
        Return project.Building.Elements.OfType(Of Elements.HeatPump).Any
    End Function

    Private Function HasRadiators() As Boolean
        Return project.Building.Elements.OfType(Of Elements.Radiator).Any
    End Function

    Private Function HasFancoils() As Boolean
        Return project.Building.Elements.OfType(Of Elements.FanCoilUnit).Any
    End Function

    Private Function HasUnderfloorCircuits() As Boolean
        Return project.Building.Elements.OfType(Of Elements.UnderfloorCircuit).Any
    End Function

    ''' <summary>
    ''' Each call adds the text and a line terminator; headings carry HTML tags, but body lines are
    ''' separated only by newlines.
    ''' </summary>
    Private Sub a(text As String)
        builder.AppendLine(text)
    End Sub
End Class


''' <summary>
''' Holds a block of description text as a serializable object with its own identifier.
''' </summary>
Public Class TexnikhPerigrafhThermanshs
    Implements DataTypes.ISerializable
    ''' <summary>
    ''' The backing TString starts empty, and Content reads and writes its Value directly.
    ''' </summary>
    Private _Content As New TString("", True, "", "", "")
    ''' <summary>
    ''' A new Guid is generated for each instance unless something assigns one later, for example
    ''' when the object is loaded back.
    ''' </summary>
    Public Property guid As Guid = Guid.NewGuid Implements DataTypes.ISerializable.guid
    Public Property Content As String
        Get
            Return _Content.Value
        End Get
        Set(value As String)
            _Content.Value = value
        End Set
    End Property
End Class
