' Tests of HTMLParser, which turns marked-up text into the project's Element objects. A parser is
' built on the same Document that later receives its output, ParseText returns a sequence of
' elements, and those elements are added to a section's content. One test writes the result
' through PDFConverter and opens the file; the other only counts the elements the parser produces
' for a text with repeated line breaks. The two fields hold sample inputs: a short line with one
' bold span and a long report with headings, bullet lines and bold values.
Imports System.IO
Imports System.CodeDom.Compiler
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Documents.TextPart
Imports VelmeMex.TSystem

Namespace Tests
<TestClass()> Public Class ParseHtml

    ''' <summary>
    ''' Short sample: plain text around one &lt;b&gt; span, so the parser has to produce a plain
    ''' part, a bold part and another plain part.
    ''' </summary>
    Private testText1 As String = "ρε <b>κότα</b> είσαι;"

    ''' <summary>
    ''' Long sample that mixes h2 and h3 headings, lines starting with bullet characters, bold
    ''' values inside sentences, runs of empty lines, and a last line padded with many spaces.
    ''' </summary>
    Private testText As String = "<h2>Τεχνική περιγραφή</h2>
<h3>Γενικά</h3>
Για την παραπάνω μελέτη ελήφθησαν υπόψη οι παρακάτω θερμοκρασίες:


• Επιθυμητή Θερμοκρασία θερμαινόμενων χώρων <b>20 °C</b>
• Θερμοκρασία περιβάλλοντος  <b>0 °C</b>
• Θερμοκρασία μη θερμαινόμενων χώρων <b>10 °C</b>
• Θερμοκρασία εδάφους <b>15 °C</b>
Οι συνολικές θερμικές απώλειες του κτιρίου υπολογίστηκαν σε <b>Q = 1,45 kW</b>.
Η θερμοκρασία προσαγωγής του νερού στα θερμαντικά σώματα θα είναι 85 °C.
Η θερμοκρασία προσαγωγής του νερού στα ενδοδαπέδια κυκλώματα θα είναι 45 °C.
<h3>ΚΥΚΛΟΦΟΡΗΤΗΣ</h3>
Για την κυκλοφορία του νερού θα τοποθετηθεί κυκλοφορητής στην έξοδο του ζεστού νερού. Ο κυκλοφορητής πρέπει να έχει μανομετρικό ........ και παροχή μεγαλύτερη από ......... Επιλέγεται κυκλοφορητής με τα παρακάτω στοιχεία:
• Τύπος: <b>........</b>
• Τάση λειτουργίας: <b>........</b>
• Στροφές  1η ταχύτητα:  <b>......</b>
• Στροφές  2η ταχύτητα: <b>.......</b>
Ο κυκλοφορητής θα ρυθμιστεί στην δεύτερη ταχύτητα.
<h3>ΔΟΧΕΙΟ ΔΙΑΣΤΟΛΗΣ</h3>
Το δοχείο διαστολής που επιλέγεται έχει τα παρακάτω στοιχεία: 
• Τύπος: <b>........</b>
• Χωρητικότητα δοχείου: <b>........</b>
<h3>Σωλήνες</h3>
Όλο το δίκτυο θα κατασκευαστεί με χαλκοσωλήνες όπως αναφέρεται και στα σχέδια της μελέτης. Πιο συγκεκριμένα τα κυκλώματα του μονοσωλήνιου θα κατασκευαστούν με εύκαμπτο επενδεδυμένο χαλκοσωλήνα (ενδεικτικά τύπου WICU), που αμέσως μετά την τοποθέτηση τους θα τσιμενταρισθούν επιμελώς. Όλο το υπόλοιπο δίκτυο θα κατασκευαστεί με ευθύγραμμους χαλκοσωλήνες. Οι διάμετροι των σωλήνων αναφέρονται στα αντίστοιχα σχέδια. Στα σημεία που οι κατακόρυφες σωλήνες διέρχονται ή ξετρυπάνε πλάκες ή τοίχους θα περιτυλίγονται με ρυτιδωτό (γκοφρέ) χαρτί. Τα οριζόντια τμήματα του δικτύου θα έχουν μια κλίση από 1/100 έως 5/100 έτσι ώστε να μην εγκλωβίζεται αέρας μέσα στις σωλήνες.
<h3>Δοκιμή</h3>
Μετά την αποπεράτωση του δικτύου των σωληνώσεων και πριν την τοποθέτηση των Θερμαντικών σωμάτων το δίκτυο θα ταπωθεί και θα τεθεί υπό υπερ-πίεση 8 bar για τρεις συνεχείς ώρες. Εφόσον δεν παρουσιαστεί καμία διαρροή, θα τοποθετηθούν τα σώματα και η εγκατάσταση θα γεμίσει με νερό. Κατόπιν θα τεθεί σε υπερ-πίεση 4 bar για δύο συνεχείς ώρες. Το μανόμετρο θα τοποθετηθεί στο Λεβητοστάσιο. Σε περίπτωση διαρροής, που εύκολα διαπιστώνεται από την πτώση πίεσης στο μανόμετρο, θα εντοπιστεί η διαρροή, θα επισκευαστεί και κατόπιν θα επαναληφθεί η δοκιμή. Στην συνέχεια θα τεθεί η εγκατάσταση σε λειτουργία από συνθήκες πλήρους θέρμανσης, μέχρι θερμοκρασίας βρασμού το νερού, και κατόπιν θα αφεθεί να ψυχρανθεί με παράλληλο έλεγχο της στεγανότητας του δικτύου.
<h3>Ρυθμίσεις κυκλωμάτων ορόφων</h3>
Σε κάθε βροχο κυκλώματος έχει τοποθετηθεί και μία ρυθμιστική βαλβίδα. Σκοπός της βαλβίδας αυτής είναι η εξισορρόπηση των πτώσεων πίεσης στα θερμικά κυκλώματα. Εάν η εγκατάσταση γίνει όπως ακριβώς έχει μελετηθεί τότε τα ρυθμιστικά αυτά θα ρυθμισθούν όπως προβλέπετε στα σχέδια της μελέτης. Εάν όμως κατά την εγκατάσταση υπάρξουν αλλαγές στα μεγέθη των Θ.Σ ή στην σειρά τοποθέτησης τους θα πρέπει υπολογιστούν οι νέες ρυθμίσεις.
<h3>Συντήρηση</h3>
Σχετικά με την συντήρηση της εγκατάστασης απαιτούνται τα παρακάτω:

                Ο ΣΥΝΤΑΞΑΣ                                                ΗΜΕΡΟΜΗΝΙΑ
"

    ''' <summary>
    ''' Ignore("dev") leaves this test out of normal runs, because it writes a file and opens a
    ''' viewer.
    ''' </summary>
    <TestMethod(), Ignore("dev")>
    Public Sub ConvertHtmlToDocumentElements()

        Dim doc As New Document("test", Template.Reports("", Nothing))
        Dim converter As New HTMLParser(doc)
        ' ToList runs the parser once, so the same element instances are then passed to AddRange.
        Dim elements As List(Of Element) = converter.ParseText(testText1).ToList()
        doc.ActiveSection.Content.AddRange(elements)
        Dim pdfConverter As New PDFConverter("")
        ' GetTempFileName creates an empty ".tmp" file and returns its path, and Replace turns,
        ' for example, "tmpA1B2.tmp" into "tmpA1B2.pdf". The PDF is written to that new path, and
        ' the empty .tmp file stays on disk.
        Dim targetFile As String = Path.GetTempFileName.Replace(".tmp", ".pdf")
        pdfConverter.Write(doc, targetFile)
        ' Process.Start with a file path opens the file in the viewer that the shell associates
        ' with .pdf.
        Process.Start(targetFile)

    End Sub

    <TestMethod()> Public Sub RemoveMultipleEOL()

        ' Seven text lines, a to g. Five newlines in a row follow "e" and two follow "f", so the
        ' text has blank lines between content lines.
        Dim testText As String = "a" & Environment.NewLine &
                                 "b" & Environment.NewLine &
                                 "c" & Environment.NewLine &
                                 "d" & Environment.NewLine &
                                 "e" & Environment.NewLine &
                                 Environment.NewLine &
                                 Environment.NewLine &
                                 Environment.NewLine &
                                 Environment.NewLine &
                                 "f" & Environment.NewLine &
                                 Environment.NewLine &
                                 "g"

        Dim doc As New Document("test", Template.Reports("", Nothing))
        Dim converter As New HTMLParser(doc)
        Dim elements As IEnumerable(Of Element) = converter.ParseText(testText)
        ' The expected count of 7 is one element for each of the lines a to g, so runs of empty
        ' lines must not produce elements of their own. Count enumerates the sequence that
        ' ParseText returned.
        Assert.AreEqual(7, elements.Count)

    End Sub
End Class
End Namespace
