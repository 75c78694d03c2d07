' Drives the heating editor end to end in a test: it places a wall-hung gas boiler and a manifold,
' switches the manifold to a manually entered flow of 3.0 m³/h, and draws a double pipe between
' them. It then checks that every generated connection pipe carries that flow. It also compares
' the text dump of one pipe's property grid with a fixed expected text. The class initializer
' prepares the shared test bed once, and the test method calls TestInitialize itself before using
' the editor helpers, so the editor state the steps build on comes from those two calls.
Imports System.Windows.Forms
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Heating.Elements
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Applications
Imports VelmeMex.Drawings

''' <summary>
''' The class holds a single scenario plus the two expected-text properties it compares against; all
''' editor interaction goes through helpers brought in by the imports.
''' </summary>
<TestClass()>
Public Class GasBoilerManualG

    ''' <summary>
    ''' MSTest runs a ClassInitialize method once, before any test in the class, so the test bed set
    ''' up here is shared by every test that follows.
    ''' </summary>
    <ClassInitializeAttribute()>
    Public Shared Sub Init(testContext As TestContext)
        ' Passes the MSTest context straight through to the shared test bed. Every click and
        ' property-grid call in the test relies on the state this prepares.
        VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub

    ''' <summary>
    ''' Expected Greek dump of the property grid for pipe P10 after flow G = 3.0 m³/h has been
    ''' pushed through the route. Each section is framed by dashed rulers and each entry is "
    ''' label: value (help text)". Continuation lines of the help text are indented four spaces.
    ''' Numbers use a comma as decimal separator, so the dump must be produced with the same
    ''' formatting for the comparison to pass.
    ''' </summary>
    Private ReadOnly Property PipePropertyGridExpectedGreekText As String
        Get
            ' Section by section: name P10; pipe from fitting F8 to F9 on the return side, L=1,56
            ' m; route R01 from GB1 to MNF1, 38,69 m; EN 1057 copper 42 x 1.5; hydraulics G=3,000,
            ' V=0,70, r=12,20; pressure drops with the valve fully open and balanced; plan vertex
            ' and elevation; drawing appearance. Worked velocity: inner diameter 42 − 2·1.5 = 39
            ' mm gives area ≈ 0.001195 m², and 3 m³/h ≈ 0.000833 m³/s, so V ≈ 0.698, shown as
            ' 0,70.
            Return "--------------------------------------------------" + Environment.NewLine +
                    "Βασικά στοιχεία" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Όνομα: P10 (Κάθε σωλήνας σύνδεσης παίρνει ένα όνομα π.χ ""Pn"" n=διαδοχικός αριθμός" + Environment.NewLine +
                    "    Δεν συμμετέχει στους υπολογισμούς" + Environment.NewLine +
                    "    Μπορείτε να τον αλλάξετε)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Σωλήνας σύνδεσης - Βασικά στοιχεία" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Απο / Σε / Φορά / Μήκος: F8 / F9 / Επιστροφή / L=1,56 m (Είναι τα ονόματα των στοιχείων σύνδεσης στην αρχή και στο τέλος." + Environment.NewLine +
                    "    Το μήκος του σωλήνα υπολογίζεται από την καθαρή απόσταση μεταξυ των στοιχείων σύνδεσης.)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Κλάδος σωλήνωσης - Βασικά στοιχεία" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Ονομα: R01 (Κάθε κλάδος χαρακτηρίζεται από ένα κωδικό π.χ ""R1""" + Environment.NewLine +
                    "    Τον δίνει το πρόγραμμα αλλά μπορείτε να τον αλλάξετε)" + Environment.NewLine +
                    "  Από / Σε / Μήκος: GB1 / MNF1 / L=38,69 m (Είναι τα ονόματα των αντικειμένων θέρμανσης  που συνδέει ο κλαδος" + Environment.NewLine +
                    "    Το μήκος είναι το άθροισμα των μηκών όλων των σωλήνων σύνδεσης.)" + Environment.NewLine +
                    "  Σύστημα σωλήνωσης: Χαλκοσωλήνας ΕΝ 1057, Κολλητά εξαρτήματα" + Environment.NewLine +
                    "  Εμπορικό σήμα: EN 1057 (Είναι το εμπορικό σήμα με το οποίο το προϊόν είναι γνωστό στη διεθνή αγορά)" + Environment.NewLine +
                    "  Οικογένεια: Χαλκ/νας βαρέως τύπου (ΕΝ 1057) (Tύπος σωλήνα)" + Environment.NewLine +
                    "  Μοντέλο: EN 1057 42 x 1.5 " + Environment.NewLine +
                    "  Φύλλο δεδομένων" + Environment.NewLine +
                    "  Αναζήτηση τιμής μοντέλου: EN 1057+-+EN 1057 42 x 1.5 ++price" + Environment.NewLine +
                    "  Διαστασιολόγηση: Auto (Θέστε τη σημαία στο  ""By User"" μόνο αν σκοπεύετε να επιλέξετε το DN χειροκίνητα από το παραπάνω πλαίσιο" + Environment.NewLine +
                    "    Αλλιώς ο σωλήνας διαστασιολογείται αυτόματα )" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Υδραυλική επίλυση κλάδου σωλήνα" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Χειροκίνητος ορισμός παροχής: Όχι (Θέστε αυτή τη σημαία ""True"" μόνο αν σκοπεύετε να ορίσετε την παροχή χειροκίνητα." + Environment.NewLine +
                    "    Αλλιώς η παροχή θα υπολογιστεί αυτόματα.)" + Environment.NewLine +
                    "  Παροχή (G) [m³/h]: 3,000 (Υπολογίζεται από τις παροχές των κατάντι κλάδων )" + Environment.NewLine +
                    "  Min. εσωτ. διάμετρος (d2,min) [mm]: 22,0 (Χρησιμοποιείται στην αυτόματη διαστασιολόγηση  του σωλήνα)" + Environment.NewLine +
                    "  [PassWithNotification] Ταχύτητα νερού (V) [m/s]: 0,70 (Υπολογίζεται από την εξίσωση συνέχειας V=G/A" + Environment.NewLine +
                    "    G=παροχή σωλήνα" + Environment.NewLine +
                    "    Α=διατομή σωλήνα)" + Environment.NewLine +
                    "  Max. ταχύτητα νερού (Vmax) [m/s]: 1,00 (Χρησιμοποιείται στην αυτόματη διαστασιολόγηση  του σωλήνα)" + Environment.NewLine +
                    "  [PassWithNotification] Απώλειες τριβών (r) [mmWS/m]: 12,20 (Υπολογίζεται από την εξίσωση του Colebrook που επιλύεται αριθμητικά)" + Environment.NewLine +
                    "  Max. απώλειες τριβών (rmax) [mmWS/m]: 60,00 (Χρησιμοποιείται στην αυτόματη διαστασιολόγηση  του σωλήνα)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Πτώση πίεσης κλάδου με βαλβίδα τελείως ανοικτή (FO)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Σύνολο ζ στοιχείων σύνδεσης: 2,76 (Σύνολο ζ στοιχείων σύνδεσης)" + Environment.NewLine +
                    "  Επιπλέον ζ  στοιχείων σύνδεσης (ζe): 0,00 (Είναι μία επιπλέον αντίσταση στοιχείου σύνδεσης που εισάγει ο χρήστης " + Environment.NewLine +
                    "    Αυτη η τιμή προστίθεται στο άθροισμα των ζ των στοιχείων σύνδεσης.)" + Environment.NewLine +
                    "  Επιπλέον Kv βαλβίδων (kv,e): 0,00 (Είναι μία επιπλέον αντίσταση βαλβίδας που εισάγει ο χρήστης " + Environment.NewLine +
                    "    Αυτη η τιμή προσθέτει μια επιπλέον πτωση τάσης στο Ζ2.)" + Environment.NewLine +
                    "  Π.πίεσης στa εξαρτήματα σύνδεσης  (Z1) [mWS]: 0,000 (Είναι η πτώση πίεσης που οφείλεται στιτς τοπικές αντιστάσεις των στοιχείων σύνδεσης. " + Environment.NewLine +
                    "    Υπολογίζεται από την εξίσωση Ζ=0.5*Σζ*d*V²" + Environment.NewLine +
                    "    d=πυκνότητα ρευστού" + Environment.NewLine +
                    "    V=ταχύτητα ρευστού)" + Environment.NewLine +
                    "  Π.πίεσης στις βαλβίδες (Z2) [mWS]: 0,000 (Είναι η πτώση πίεσης που οφείλεται στις τοπικές αντιστάσεις των βαλβίδων (πλην ρυθμιστικής)." + Environment.NewLine +
                    "    Υπολογίζεται από την εξίσωση Ζ2=Σ((G/Kv))²" + Environment.NewLine +
                    "    G=παροχη ρευστού σε [m3/h]" + Environment.NewLine +
                    "    Kv=αριθμός Kv βαλβίδας" + Environment.NewLine +
                    "    Δp=πτώση πίεσης σε [bar])" + Environment.NewLine +
                    "  Π.πίεσης στη εξισορ.βαλβίδα (Z3,FO) [mWS]: 0,000 (Είναι η πτώση πίεσης στη ρυμιστική βαλβίδα (αν υπάρχει). " + Environment.NewLine +
                    "    Υπολογίζεται από την εξίσωση Δp=(G/Kv,FO)²" + Environment.NewLine +
                    "    G=παροχη ρευστού" + Environment.NewLine +
                    "    Kv,FO=αριθμός Kv βαλβίδας στην ανοικτή θέση)" + Environment.NewLine +
                    "  Π.πίεσης λόγω τριβών (R) [mWS]: 0,476 (Είναι η πτώση πίεσης που οφείλεται στιτς απώλειες τριβών του σωλήνα. Υπολογίζεται από την εξίσωση R = r*L" + Environment.NewLine +
                    "    r=απώλειες τριβών σωλήνα" + Environment.NewLine +
                    "    L=ολικό μήκος σωλήνα )" + Environment.NewLine +
                    "  Συνολική πτώση πίεσης (Δp,circuit) [mWS]: 0,476 (Συνολική πτώση πίεσης του κλάδου μετά την εξισορρόπηση." + Environment.NewLine +
                    "    Υπολογίζεται από την εξίσωση Δp=Z1 + Z2 + Z3,FO + R  where " + Environment.NewLine +
                    "    Z1=Πτώση πίεσης στοα στοιχεία σύνδεσης" + Environment.NewLine +
                    "    Z2=Πτώση πίεσης στις βαλβίδες " + Environment.NewLine +
                    "    Z3,FO=Πτώση πίεσης στη ρυθμιστική βαλβίδα  τελείως ανοικτή" + Environment.NewLine +
                    "    R=Πτώση πίεσης λόγω τριβών στο σωλήνα)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Πτώση πίεσης κλάδου με βαλβίδα ρυθμισμένη" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  kv βαλβίδας τελείως ανοικτή (kv,FO): 1,62 (Είναι ο αριθμός kv της ρυθμιστικής βαλβίδας σε τελείως ανοικτή (FO) θέση." + Environment.NewLine +
                    "    Αυτό πρακτικά σημαίνει ότι η βαλβιδα δεν έχει ακόμα ρυθμιστεί.)" + Environment.NewLine +
                    "  Στροφές βαλβίδας (N): 5,00 (Είναι ο αριθμός στροφών της ρυθμιστικής βαλβίδας μετά την εξισορρόπηση.)" + Environment.NewLine +
                    "  kv βαλβίδας εξισορροπημένης (kv,bal): 1,62" + Environment.NewLine +
                    "  Π.πίεσης στη εξισορ.βαλβίδα (Z3,bal) [mWS]: 0,000 (Είναι η τοπική πτώση πίεσης στη ρυθμιστική βαλβίδα μετά την εξισορρόπηση.)" + Environment.NewLine +
                    "  Συνολική π. πίεσης (Δp,circuit,bal) [mWS]: 0,476 (Συνολική πτώση πίεσης του κλάδου μετά την εξισορρόπηση. " + Environment.NewLine +
                    "    Υπολογίζεται από την εξίσωση Δp=Z1 + Z2 + Z3,bal + R  where " + Environment.NewLine +
                    "    Z1=Πτώση πίεσης στοα στοιχεία σύνδεσης" + Environment.NewLine +
                    "    Z2=Πτώση πίεσης στις βαλβίδες " + Environment.NewLine +
                    "    Z3,bal=Πτώση πίεσης στη ρυθμιστική βαλβίδα " + Environment.NewLine +
                    "    R=Πτώση πίεσης λόγω τριβών στο σωλήνα)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Κάτοψη" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Κορυφή: 1 / 2" + Environment.NewLine +
                    "    X: 9,920" + Environment.NewLine +
                    "    Y: 9,975" + Environment.NewLine +
                    "    Z: 0,487" + Environment.NewLine +
                    "  Μήκος πολυγραμμής: 1,564" + Environment.NewLine +
                    "  Υψόμετρο [m]: 0,487" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Εμφάνιση" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Χρώμα: 0; 0; 255 (Χρώμα σχεδίασης)" + Environment.NewLine +
                    "  Στρογγύλεμα κορυφών: 0,000 (Ορίζει την ατκίνα για στρογγύλεμα των κορυφών της γραμμής του σωλήνα. Αν είναι 0 δεν εφαρμόζεται καθόλου στρογγύλεμα.)" + Environment.NewLine +
                    "  Πάχος: 0,000 (Το πάχος σχεδίασης της γραμμής.)" + Environment.NewLine +
                    "  Στυλ γραμμής: SOLID (Στυλ σχεδιάσης της γραμμής στην κάτοψη.)" + Environment.NewLine +
                    "  Κλίμακα στυλ: 1,00 (Κλίμακα του στυλ της γραμμής.)"
        End Get
    End Property

    ''' <summary>
    ''' Second expected text, passed as the second argument to SimpleLocalization.L next to the
    ''' Greek one. Edit the two together whenever the grid layout or the computed values change, or
    ''' the assertion fails for one setting.
    ''' </summary>
    Private ReadOnly Property PipePropertyGridExpectedEnglishText As String
        Get
            ' Entries that are both marked [PassWithNotification] here, velocity and friction
            ' loss, are part of the expected string. Any change to how check results are prefixed
            ' on grid lines changes this text as well. The polyline length 1,564 is the unrounded
            ' form of the L=1,56 m shown in the connection-pipe section.
            Return "--------------------------------------------------" + Environment.NewLine +
                   "Βασικά στοιχεία" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Όνομα: P10 (Κάθε σωλήνας σύνδεσης παίρνει ένα όνομα π.χ ""Pn"" n=διαδοχικός αριθμός" + Environment.NewLine +
                    "    Δεν συμμετέχει στους υπολογισμούς" + Environment.NewLine +
                    "    Μπορείτε να τον αλλάξετε)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Σωλήνας σύνδεσης - Βασικά στοιχεία" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Απο / Σε / Φορά / Μήκος: F8 / F9 / Επιστροφή / L=1,56 m (Είναι τα ονόματα των στοιχείων σύνδεσης στην αρχή και στο τέλος." + Environment.NewLine +
                    "    Το μήκος του σωλήνα υπολογίζεται από την καθαρή απόσταση μεταξυ των στοιχείων σύνδεσης.)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Κλάδος σωλήνωσης - Βασικά στοιχεία" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Ονομα: R01 (Κάθε κλάδος χαρακτηρίζεται από ένα κωδικό π.χ ""R1""" + Environment.NewLine +
                    "    Τον δίνει το πρόγραμμα αλλά μπορείτε να τον αλλάξετε)" + Environment.NewLine +
                    "  Από / Σε / Μήκος: GB1 / MNF1 / L=38,69 m (Είναι τα ονόματα των αντικειμένων θέρμανσης  που συνδέει ο κλαδος" + Environment.NewLine +
                    "    Το μήκος είναι το άθροισμα των μηκών όλων των σωλήνων σύνδεσης.)" + Environment.NewLine +
                    "  Σύστημα σωλήνωσης: Χαλκοσωλήνας ΕΝ 1057, Κολλητά εξαρτήματα" + Environment.NewLine +
                    "  Εμπορικό σήμα: EN 1057 (Είναι το εμπορικό σήμα με το οποίο το προϊόν είναι γνωστό στη διεθνή αγορά)" + Environment.NewLine +
                    "  Οικογένεια: Χαλκ/νας βαρέως τύπου (ΕΝ 1057) (Tύπος σωλήνα)" + Environment.NewLine +
                    "  Μοντέλο: EN 1057 42 x 1.5 " + Environment.NewLine +
                    "  Φύλλο δεδομένων" + Environment.NewLine +
                    "  Αναζήτηση τιμής μοντέλου: EN 1057+-+EN 1057 42 x 1.5 ++price" + Environment.NewLine +
                    "  Διαστασιολόγηση: Auto (Θέστε τη σημαία στο  ""By User"" μόνο αν σκοπεύετε να επιλέξετε το DN χειροκίνητα από το παραπάνω πλαίσιο" + Environment.NewLine +
                    "    Αλλιώς ο σωλήνας διαστασιολογείται αυτόματα )" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Υδραυλική επίλυση κλάδου σωλήνα" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Χειροκίνητος ορισμός παροχής: Όχι (Θέστε αυτή τη σημαία ""True"" μόνο αν σκοπεύετε να ορίσετε την παροχή χειροκίνητα." + Environment.NewLine +
                    "    Αλλιώς η παροχή θα υπολογιστεί αυτόματα.)" + Environment.NewLine +
                    "  Παροχή (G) [m³/h]: 3,000 (Υπολογίζεται από τις παροχές των κατάντι κλάδων )" + Environment.NewLine +
                    "  Min. εσωτ. διάμετρος (d2,min) [mm]: 22,0 (Χρησιμοποιείται στην αυτόματη διαστασιολόγηση  του σωλήνα)" + Environment.NewLine +
                    "  [PassWithNotification] Ταχύτητα νερού (V) [m/s]: 0,70 (Υπολογίζεται από την εξίσωση συνέχειας V=G/A" + Environment.NewLine +
                    "    G=παροχή σωλήνα" + Environment.NewLine +
                    "    Α=διατομή σωλήνα)" + Environment.NewLine +
                    "  Max. ταχύτητα νερού (Vmax) [m/s]: 1,00 (Χρησιμοποιείται στην αυτόματη διαστασιολόγηση  του σωλήνα)" + Environment.NewLine +
                    "  [PassWithNotification] Απώλειες τριβών (r) [mmWS/m]: 12,20 (Υπολογίζεται από την εξίσωση του Colebrook που επιλύεται αριθμητικά)" + Environment.NewLine +
                    "  Max. απώλειες τριβών (rmax) [mmWS/m]: 60,00 (Χρησιμοποιείται στην αυτόματη διαστασιολόγηση  του σωλήνα)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Πτώση πίεσης κλάδου με βαλβίδα τελείως ανοικτή (FO)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Σύνολο ζ στοιχείων σύνδεσης: 2,76 (Σύνολο ζ στοιχείων σύνδεσης)" + Environment.NewLine +
                    "  Επιπλέον ζ  στοιχείων σύνδεσης (ζe): 0,00 (Είναι μία επιπλέον αντίσταση στοιχείου σύνδεσης που εισάγει ο χρήστης " + Environment.NewLine +
                    "    Αυτη η τιμή προστίθεται στο άθροισμα των ζ των στοιχείων σύνδεσης.)" + Environment.NewLine +
                    "  Επιπλέον Kv βαλβίδων (kv,e): 0,00 (Είναι μία επιπλέον αντίσταση βαλβίδας που εισάγει ο χρήστης " + Environment.NewLine +
                    "    Αυτη η τιμή προσθέτει μια επιπλέον πτωση τάσης στο Ζ2.)" + Environment.NewLine +
                    "  Π.πίεσης στa εξαρτήματα σύνδεσης  (Z1) [mWS]: 0,000 (Είναι η πτώση πίεσης που οφείλεται στιτς τοπικές αντιστάσεις των στοιχείων σύνδεσης. " + Environment.NewLine +
                    "    Υπολογίζεται από την εξίσωση Ζ=0.5*Σζ*d*V²" + Environment.NewLine +
                    "    d=πυκνότητα ρευστού" + Environment.NewLine +
                    "    V=ταχύτητα ρευστού)" + Environment.NewLine +
                    "  Π.πίεσης στις βαλβίδες (Z2) [mWS]: 0,000 (Είναι η πτώση πίεσης που οφείλεται στις τοπικές αντιστάσεις των βαλβίδων (πλην ρυθμιστικής)." + Environment.NewLine +
                    "    Υπολογίζεται από την εξίσωση Ζ2=Σ((G/Kv))²" + Environment.NewLine +
                    "    G=παροχη ρευστού σε [m3/h]" + Environment.NewLine +
                    "    Kv=αριθμός Kv βαλβίδας" + Environment.NewLine +
                    "    Δp=πτώση πίεσης σε [bar])" + Environment.NewLine +
                    "  Π.πίεσης στη εξισορ.βαλβίδα (Z3,FO) [mWS]: 0,000 (Είναι η πτώση πίεσης στη ρυμιστική βαλβίδα (αν υπάρχει). " + Environment.NewLine +
                    "    Υπολογίζεται από την εξίσωση Δp=(G/Kv,FO)²" + Environment.NewLine +
                    "    G=παροχη ρευστού" + Environment.NewLine +
                    "    Kv,FO=αριθμός Kv βαλβίδας στην ανοικτή θέση)" + Environment.NewLine +
                    "  Π.πίεσης λόγω τριβών (R) [mWS]: 0,476 (Είναι η πτώση πίεσης που οφείλεται στιτς απώλειες τριβών του σωλήνα. Υπολογίζεται από την εξίσωση R = r*L" + Environment.NewLine +
                    "    r=απώλειες τριβών σωλήνα" + Environment.NewLine +
                    "    L=ολικό μήκος σωλήνα )" + Environment.NewLine +
                    "  Συνολική πτώση πίεσης (Δp,circuit) [mWS]: 0,476 (Συνολική πτώση πίεσης του κλάδου μετά την εξισορρόπηση." + Environment.NewLine +
                    "    Υπολογίζεται από την εξίσωση Δp=Z1 + Z2 + Z3,FO + R  where " + Environment.NewLine +
                    "    Z1=Πτώση πίεσης στοα στοιχεία σύνδεσης" + Environment.NewLine +
                    "    Z2=Πτώση πίεσης στις βαλβίδες " + Environment.NewLine +
                    "    Z3,FO=Πτώση πίεσης στη ρυθμιστική βαλβίδα  τελείως ανοικτή" + Environment.NewLine +
                    "    R=Πτώση πίεσης λόγω τριβών στο σωλήνα)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Πτώση πίεσης κλάδου με βαλβίδα ρυθμισμένη" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  kv βαλβίδας τελείως ανοικτή (kv,FO): 1,62 (Είναι ο αριθμός kv της ρυθμιστικής βαλβίδας σε τελείως ανοικτή (FO) θέση." + Environment.NewLine +
                    "    Αυτό πρακτικά σημαίνει ότι η βαλβιδα δεν έχει ακόμα ρυθμιστεί.)" + Environment.NewLine +
                    "  Στροφές βαλβίδας (N): 5,00 (Είναι ο αριθμός στροφών της ρυθμιστικής βαλβίδας μετά την εξισορρόπηση.)" + Environment.NewLine +
                    "  kv βαλβίδας εξισορροπημένης (kv,bal): 1,62" + Environment.NewLine +
                    "  Π.πίεσης στη εξισορ.βαλβίδα (Z3,bal) [mWS]: 0,000 (Είναι η τοπική πτώση πίεσης στη ρυθμιστική βαλβίδα μετά την εξισορρόπηση.)" + Environment.NewLine +
                    "  Συνολική π. πίεσης (Δp,circuit,bal) [mWS]: 0,476 (Συνολική πτώση πίεσης του κλάδου μετά την εξισορρόπηση. " + Environment.NewLine +
                    "    Υπολογίζεται από την εξίσωση Δp=Z1 + Z2 + Z3,bal + R  where " + Environment.NewLine +
                    "    Z1=Πτώση πίεσης στοα στοιχεία σύνδεσης" + Environment.NewLine +
                    "    Z2=Πτώση πίεσης στις βαλβίδες " + Environment.NewLine +
                    "    Z3,bal=Πτώση πίεσης στη ρυθμιστική βαλβίδα " + Environment.NewLine +
                    "    R=Πτώση πίεσης λόγω τριβών στο σωλήνα)" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Κάτοψη" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Κορυφή: 1 / 2" + Environment.NewLine +
                    "    X: 9,920" + Environment.NewLine +
                    "    Y: 9,975" + Environment.NewLine +
                    "    Z: 0,487" + Environment.NewLine +
                    "  Μήκος πολυγραμμής: 1,564" + Environment.NewLine +
                    "  Υψόμετρο [m]: 0,487" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "Εμφάνιση" + Environment.NewLine +
                    "--------------------------------------------------" + Environment.NewLine +
                    "  Χρώμα: 0; 0; 255 (Χρώμα σχεδίασης)" + Environment.NewLine +
                    "  Στρογγύλεμα κορυφών: 0,000 (Ορίζει την ατκίνα για στρογγύλεμα των κορυφών της γραμμής του σωλήνα. Αν είναι 0 δεν εφαρμόζεται καθόλου στρογγύλεμα.)" + Environment.NewLine +
                    "  Πάχος: 0,000 (Το πάχος σχεδίασης της γραμμής.)" + Environment.NewLine +
                    "  Στυλ γραμμής: SOLID (Στυλ σχεδιάσης της γραμμής στην κάτοψη.)" + Environment.NewLine +
                    "  Κλίμακα στυλ: 1,00 (Κλίμακα του στυλ της γραμμής.)"
        End Get
    End Property

    ''' <summary>
    ''' One scenario: a manual manifold flow must reach every connection pipe of the route drawn
    ''' from the boiler, and it must appear in the pipe's property grid. The arrange steps set up
    ''' the drawing. The asserts are spread through the method, so a failure points to the step that
    ''' broke.
    ''' </summary>
    Public Sub WallhungBoiler_ConnectToManifold_SetManualFlow_CheckValues()
        ' Called at the start of the method itself rather than through an attribute, so the editor
        ' state the following helpers use is set up right here.
        TestInitialize()

        'Arrange
        Dim boiler As GasBoiler
        ' Chooses the wall-hung boiler tool. The click on the next line places the element that
        ' later receives the name GB1.
        ClickTool("WallhungBoiler")
        ' Places the boiler at the origin. The manifold added next at (10, 10, 0) lies diagonally
        ' away from it, so the pipe drawn later needs bends.
        Click(0.0, 0.0)
        ' GetElement looks the boiler up by the name GB1 assigned on placement. The test needs the
        ' element object to reach its connection points further down.
        boiler = bld.GetElement(Of GasBoiler)("GB1")

        Dim mnf As Manifold
        ' The last two arguments of the Point constructor are passed as -1 and used as they stand.
        ' AddManifold returns the element so the test can read its bounding box, its flow and its
        ' connection points.
        mnf = AddManifold(New Point(10, 10, 0, -1, -1))

        ' Confirms that exactly these two elements exist, in this order, before any piping is
        ' drawn. The later snapshot check compares against this starting state.
        Assert.AreEqual("GB1, MNF1", bld.TakeSnapshot.ElementNames)

        ' Switches back to selection so that the following click selects the manifold rather than
        ' placing anything.
        ClickArrowTool()
        ' Clicks the centre of the manifold's bounding box with no modifier keys. That selects it
        ' and gives the property-grid edits below a target.
        Click(mnf.BoundingBox.Center, Keys.None)

        ' Guards the property edits: if the click had selected something else, the edits would
        ' change the wrong element.
        Assert.AreEqual("MNF1", SelectedElement.Name)
        ' Precondition: the manifold starts in automatic flow mode. Its flow reads 0.0, as the
        ' next assertion checks.
        Assert.IsFalse(mnf.GModeManually)
        ' The exact 0.0 comparison works because the value is expected to be left at its initial
        ' zero, not computed.
        Assert.AreEqual(0.0, mnf.G)
        ' Simulates the user flipping the GModeManually grid entry from False to True. It is
        ' switched on and confirmed first, so the G edit below happens while manual mode is
        ' already active.
        pnl.Editor2dSimulatePropertyGridValueChange("GModeManually", False, True)
        Assert.IsTrue(mnf.GModeManually)
        ' Simulates typing 3.0 into the G entry, starting from the old value 0.0. This value
        ' should later show up as G=3,000 on every pipe of the route.
        pnl.Editor2dSimulatePropertyGridValueChange("G", 0.0, 3.0)
        ' Exact double comparison: 3.0 is stored as entered, with no arithmetic in between.
        Assert.AreEqual(3.0, mnf.G)

        ' Selects the double-pipe tool. The clicks that follow define the route's corner points,
        ' from the boiler's connection point to the manifold's.
        ClickDoublePipeTool()

        Dim cp As ConnectionPoint
        ' Single throws unless the boiler has exactly one paired connection point, so this line
        ' also checks that the boiler offers one such connection.
        cp = boiler.GetConnectionPoints(Nothing, ConnectionPoint.Pairing.Paired).Single
        ' The first click starts the double pipe at the boiler's connection point.
        Click(cp, Keys.None)
        ' Second point: 5 units up from the start, which forms the first bend.
        Click(cp.PolarUp(5), Keys.None)
        ' Third point: 5 up and then 5 right of the start, which forms the second bend before the
        ' route heads to the manifold.
        Click(cp.PolarUp(5).PolarRight(5), Keys.None)

        Dim mnfcps As List(Of ConnectionPoint)
        ' ToList takes a fixed list of the manifold's paired connection points, so the search
        ' below can pick one by type.
        mnfcps = mnf.GetConnectionPoints(Nothing, ConnectionPoint.Pairing.Paired).ToList

        Dim mnfcp1 As ConnectionPoint
        ' First with a predicate throws if no point is of the Male type. If several are, the first
        ' in list order is used.
        mnfcp1 = mnfcps.First(Function(p) p.ElementType = ConnectionPort.ConnectionTypes.Male)
        ' Clicking the manifold's male point ends the double pipe. This creates the pipes and
        ' fittings listed in the next assertion.
        Click(mnfcp1, Keys.None)

        ' Drawing the route produced fittings F1 to F14 and pipes P1 to P16 in this exact order.
        ' Any change to how bends or joints are generated, or to naming order, changes this list
        ' and fails here first.
        Assert.AreEqual("GB1, MNF1, F1, P1, F2, P2, F3, P3, F4, P4, F5, P5, F6, P6, F7, P7, P8, F8, P9, F9, P10, F10, P11, F11, P12, F12, P13, F13, P14, F14, P15, P16", bld.TakeSnapshot.ElementNames)

        'Check pipes
        Dim pipes As List(Of VelmeMex.Piping.Elements.ConnectionPipe)
        ' OfType filters the building's elements down to connection pipes. The assertion above
        ' shows there are sixteen, P1 to P16.
        pipes = bld.Elements.OfType(Of VelmeMex.Piping.Elements.ConnectionPipe).ToList
        ' All returns true for an empty list, but the snapshot check above guarantees pipes exist.
        ' Each one's route must carry exactly G = 3.0, the value typed into the manifold.
        Assert.IsTrue(pipes.All(Function(pipe) pipe.PipeRoute.G = 3.0))

        'check property grids
        Dim pipeP10 As VelmeMex.Piping.Elements.ConnectionPipe
        ' P10 is looked up by name. Its grid text is the one encoded in the expected-text
        ' properties, which say it runs from F8 to F9 on the return side.
        pipeP10 = bld.GetElement(Of VelmeMex.Piping.Elements.ConnectionPipe)("P10")

        ' Back to selection, so that clicking the pipe selects it instead of continuing to draw.
        ClickArrowTool()
        ' Selecting P10 makes its properties the content of the property grid that is read next.
        Click(pipeP10.BoundingBox.Center, Keys.None)

        Dim s As String
        ' Captures the grid as plain text, in the layout of rulers, section titles and indented
        ' entries shown in the expected properties.
        s = GetPropertyGridTextualRepresentation(Nothing)

        ' SimpleLocalization.L receives the Greek and the second expected text, and its result
        ' must equal the grid dump character for character. Any change to spacing, decimal
        ' separator, rounding or help text breaks this assertion.
        Assert.AreEqual(SimpleLocalization.L(PipePropertyGridExpectedGreekText, PipePropertyGridExpectedEnglishText), s)

    End Sub

End Class
