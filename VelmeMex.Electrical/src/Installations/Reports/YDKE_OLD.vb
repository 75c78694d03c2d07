' Builds one section of a generated document: a declaration form, laid out as bordered tables,
' about the electrician, the designer, the owner, the installation, materials, standards,
' personnel and a signature stamp. The constructor copies the needed parts of the electrical
' project into fields and then calls FillContent. FillContent rebuilds the content list in a fixed
' order, and each private table builder reads only those fields and the document's named styles.
' Materials and personnel are listed inline when there are three or fewer. Longer lists get a page
' break and a full-page table padded with blank rows.
Imports VelmeMex.Documents, VelmeMex.Electrical.Elements
Namespace Installations.Reports
''' <summary>
''' A Section whose content is filled once during construction; calling FillContent again rebuilds
''' it from the same captured fields.
''' </summary>
Public Class YDKE_OLD : Inherits Section

    ''' <summary>
    ''' The constructor sets these once from the project passed in, and every builder reads them
    ''' instead of the project, so the project is not consulted again after construction.
    ''' </summary>
    Dim _Doc As Document
    Dim _IP As Installations.InspectionProtocol
    Dim _YDE As Installations.YDE
    Dim _YDKE As Installations.YDKE
    Dim _El As Electrician
    Dim _MP As Pinakas
    Dim _S As Settings

    ''' <summary>
    ''' Padding limits for the attached tables. The padding loops run while the row index is at or
    ''' below the limit, so a padded table ends with limit plus one body rows (25 for materials, 36
    ''' for personnel).
    ''' </summary>
    Private Const MAX_ROWS_TABLE1 As Integer = 24
    Private Const MAX_ROWS_TABLE2 As Integer = 35

    ''' <summary>
    ''' Captures data and page setup before calling FillContent, because FillContent and its
    ''' builders read _Doc, _YDE, _YDKE, _El and _IP. Calling it earlier would find them unset.
    ''' </summary>
    Sub New(Document As Document, project As ElectricalProject)
        'ανάθεση
        MyBase.New("")
        Me.Title = "Υπεύθυνη Δήλωση Καλής Εκτέλεσης Εργασιών Εγκαταστάτη Ηλεκτρολόγου"
        Me.ForceEvenPageCount = False

        _Doc = Document
        _IP = project.InspectionProtocol
        _YDE = project.YDE
        _YDKE = project.YDKE
        _El = project.Electrician
        ' Takes the first entry returned for the project's PPC node, so only the first main
        ' low-voltage panel is kept.
        _MP = ElectricalProject.GetMainLowVoltagePinakes(project.PPCNode)(0)

        Me.MarginLeft = 1.5
        Me.MarginRight = 1.0
        Me.MarginTop = 1.0
        Me.MarginBottom = 1.0
        ' Run here and again inside FillContent, so a later FillContent call also leaves every
        ' header and footer empty.
        Me.InitializeHeaderFooter()

        Me.FillContent()
    End Sub

    ''' <summary>
    ''' Clears all six header and footer slots, so the form pages carry no running header or footer.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Me.FirstPageHeader = Nothing
        Me.FirstPageFooter = Nothing
        Me.EvenPageHeader = Nothing
        Me.EvenPageFooter = Nothing
        Me.OddPageHeader = Nothing
        Me.OddPageFooter = Nothing
    End Sub

#Region "TITLE"
    ''' <summary>
    ''' Single-column table holding the bold form title and its legal reference line, centred, with
    ''' the shared cell borders then removed.
    ''' </summary>
    Private Function TitleAndPage() As Table
        Dim t As New Table(PageNetWidth, 100)
        With t
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = 2
            .AddCell("<b>ΥΠΕΥΘΥΝΗ ΔΗΛΩΣΗ ΚΑΛΗΣ ΕΚΤΕΛΕΣΗΣ ΕΡΓΑΣΙΩΝ ΕΓΚΑΤΑΣΤΑΤΗ ΗΛΕΚΤΡΟΛΟΓΟΥ</b>", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .Cell_ActiveStyle = Arial9
            .AddCell("Παράγραφος 3, Άρθρο 12, Προεδρικό Διάταγμα 108/12-6-2013 (ΦΕΚ Α΄141/2013)", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .ClearBorders()
        End With
        Return t
    End Function

    ''' <summary>
    ''' Heading placed above the padded personnel table that FillContent adds when there are more
    ''' than three workers.
    ''' </summary>
    Private Function TitleTable2() As Table
        Dim t As New Table(PageNetWidth, 100)
        With t
            .Cell_ActiveStyle = Arial12
            .Cell_ActiveHorizontalAlignment = 2
            .AddCell("<b>Προσωπικό που απασχολήθηκε - Συνημμένος Πίνακας ΙΙ</b>", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .ClearBorders()
        End With
        Return t
    End Function
    ''' <summary>
    ''' Heading placed above the padded materials table that FillContent adds when there are more
    ''' than three materials.
    ''' </summary>
    Private Function TitleTable1() As Table
        Dim t As New Table(PageNetWidth, 100)
        With t
            .Cell_ActiveStyle = Arial12
            .Cell_ActiveHorizontalAlignment = 2
            .AddCell("<b>Περιγραφή Υλικών & Εξαρημάτων Ε.Η.Ε. - Συνημμένος Πίνακας Ι</b>", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .ClearBorders()
        End With
        Return t
    End Function
    ''' <summary>
    ''' Starts from the bundled default image found by LocateImageFile. It switches to
    ''' _YDKE.LogoFileName only when that path points to an existing file, so a missing or stale
    ''' custom path falls back to the default.
    ''' </summary>
    Private Function Logo() As Table
        Dim t As New Table(PageNetWidth, 100)
        Dim path As String = VelmeMex.Imaging.Utils.LocateImageFile("pictures\electrical\POSEH_logo.png")
        If IO.File.Exists(_YDKE.LogoFileName) Then
            path = _YDKE.LogoFileName
        End If
        t.AddCell(New VelmeMex.Documents.Table.Cell(New VelmeMex.Documents.Image(path, 17, True, 1), Nothing, 2, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
        t.ClearBorders()
        Return t
    End Function

#End Region

    ''' <summary>
    ''' Clears Content first, so repeated calls replace the form instead of appending a second copy.
    ''' The order of the Add calls is the order of the printed blocks.
    ''' </summary>
    Public Sub FillContent()
        Me.Content.Clear()
        Me.InitializeHeaderFooter()

        Me.Content.Add(Logo())
        Me.Content.Add(TitleAndPage())
        Me.Content.Add(Electrician())
        Me.Content.Add(Owner())

        Me.Content.Add(InstallationAddress())
        'Ε.Η.Ε  ******************************************************************
        Me.Content.Add(Materials())
        Me.Content.Add(Standards())
        Me.Content.Add(Personnel1())
        Me.Content.Add(Personnel2())
        Me.Content.Add(Stamp())
        'pinakes******************************************************************
        If _YDKE.Materials.Count > 3 Then
            Me.Content.Add(New PageBreak)
            Me.Content.Add(TitleTable1())
            Me.Content.Add(Table1())
        End If
        ' Mirrors the threshold in Personnel2. For four or more workers the main page only refers
        ' to Table II, which starts here after a page break.
        If _YDKE.Personnel.Count > 3 Then
            Me.Content.Add(New PageBreak)
            Me.Content.Add(TitleTable2())
            Me.Content.Add(Table2())
        End If
    End Sub

#Region "STYLES"
    ''' <summary>
    ''' Each style property looks the style up by name in _Doc on every access and caches nothing,
    ''' so the document must define these style names.
    ''' </summary>
    Private ReadOnly Property Arial10 As Style
        Get
            Return _Doc.GetStyle("Arial10")
        End Get
    End Property
    Private ReadOnly Property Arial12 As Style
        Get
            Return _Doc.GetStyle("Arial12")
        End Get
    End Property
    Private ReadOnly Property Arial9 As Style
        Get
            Return _Doc.GetStyle("Arial9")
        End Get
    End Property
    Private ReadOnly Property Arial7 As Style
        Get
            Return _Doc.GetStyle("Arial7")
        End Get
    End Property
    Private ReadOnly Property Arial6 As Style
        Get
            Return _Doc.GetStyle("Arial6")
        End Get
    End Property
#End Region

#Region "CONTENT"
    ''' <summary>
    ''' Four equal columns, with the electrician on the left half and the designer on the right. In
    ''' every row the span argument (after the leading 1) adds up to four, for example 2+2 for name
    ''' and address and 1+1+1+1 for tax and contact rows.
    ''' </summary>
    Private Function Electrician() As Table
        Dim t As New Table(PageNetWidth, 25, 25, 25, 25)
        With t
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = 2

            .AddCell("<b>Στοιχεία Εγκαταστάτη Ηλεκτρολόγου</b>", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("<b>Στοιχεία Μελετητή</b>", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = 1

            .AddCell($"Ονοματεπώνυμο : {TextOrPoints(_El.Name, 50)}", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Ονοματεπώνυμο : {TextOrPoints(_YDKE.DesignerName, 50)}", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell($"Διεύθυνση έδρας : {TextOrPoints(_El.Address, 50)}", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Διεύθυνση έδρας : {TextOrPoints(_YDKE.DesignerAddress, 50)}", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell($"Α.Φ.Μ : {TextOrPoints(_El.AFM, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Δ.Ο.Υ : {TextOrPoints(_El.DOY, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Α.Φ.Μ : {TextOrPoints(_YDKE.DesignerAFM, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Δ.Ο.Υ : {TextOrPoints(_YDKE.DesignerDOY, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Τηλ./Fax : {TextOrPoints(_El.Phone, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Email : {TextOrPoints(_El.email, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Τηλ./Fax : {TextOrPoints(_YDKE.DesignerTel, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Email : {TextOrPoints(_YDKE.DesignerEmail, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell("<b>Στοιχεία Επαγγελματικής Άδειας</b>", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("<b>Στοιχεία Επαγγελματικής Άδειας</b>", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' License and union name bypass TextOrPoints, so an empty value prints as nothing
            ' instead of a dotted blank line.
            .AddCell($"Αριθμός : {_El.License}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Περιγραφή : {TextOrPoints(_El.Eidikotita, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell($"Αρ.Μητρώου : {TextOrPoints(_YDKE.DesignerNoForea, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Ειδικότητα : {TextOrPoints(_YDKE.DesignerEidikotita, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)


            .AddCell($"Εκδούσα Αρχή : {TextOrPoints(_El.EkdoysaArxi, 25)}", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Επιμελητήριο : {TextOrPoints(_YDKE.DesignerForeas, 25)}", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Επαγγελματικό Σωματείο : {_El.Foreas}", Nothing, , , 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' The registry number is always printed as fixed dots, with no data behind it.
            .AddCell($"Αρ. Ενιαίου μητρώου : .....", Nothing, , , 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

        End With
        ' Removes every cell border and then restores only the top edge of the first-row cells,
        ' leaving one rule above the block. Owner, InstallationAddress, Personnel1 and Stamp
        ' repeat this pattern.
        t.ClearBorders()
        For Each box As VelmeMex.Documents.Table.Cell In t.FirstRowCells
            box.BorderTop = 0.02
        Next
        Return t
    End Function
    ''' <summary>
    ''' Three columns of 45/45/10. The heading spans all three, then the rows are supply number plus
    ''' description (1+2) and city, street, postcode (1+1+1).
    ''' </summary>
    Private Function InstallationAddress() As Table
        Dim t As New Table(PageNetWidth, 45, 45, 10)

        ' Splits the subcategory name on dots and joins, with no separator, every piece whose
        ' first occurrence is not at index 0. For example, "3.Shop.Floor" gives "ShopFloor". A
        ' later piece equal to the first piece is also dropped, because IndexOf returns its first
        ' position, 0.
        Dim ehs As List(Of String) = _YDE.EHESubCategoryName.Split(".".ToCharArray).ToList
        Dim Descriptionαα As String = String.Join("", ehs.Where(Function(e) ehs.IndexOf(e) > 0))

        With t
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = 2
            .AddCell("<b>Στοιχεία Εσωτερικής Ηλεκτρικής Εγκατάστασης (Ε.Η.Ε.)</b>", Nothing, , , 1, 3, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = 1
            .AddCell($"Αρ. Παροχής : {TextOrPoints(_YDE.PPCNo, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Περιγραφή χώρου : {TextOrPoints(Descriptionαα, 25)}", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Πόλη : {TextOrPoints(_YDE.Municipality, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' Street and apartment number are joined with a space before TextOrPoints sees them.
            ' When both are empty the text is " ", which is not empty, so a blank space prints
            ' instead of dots.
            .AddCell($"Οδός και αριθ. : {TextOrPoints(_YDE.Street + " " + _YDE.ApartmentNumber, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Τ.Κ. : {TextOrPoints(_YDE.Zip, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        End With
        t.ClearBorders()
        For Each box As VelmeMex.Documents.Table.Cell In t.FirstRowCells
            box.BorderTop = 0.02
        Next
        Return t
    End Function
    ''' <summary>
    ''' No ClearBorders call here, so every cell keeps the borders passed to AddCell. With three or
    ''' fewer materials each one is a row showing its SortNo and Name. With more, a single row
    ''' refers to Table I, which FillContent adds separately.
    ''' </summary>
    Private Function Materials() As Table
        Dim t As New Table(PageNetWidth, 100)
        With t
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = 1
            .AddCell($"Υλικά & Εξαρτήματα Ε.Η.Ε. : ", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            If _YDKE.Materials.Count <= 3 Then
                For Each material As YDKE_Material In _YDKE.Materials
                    .AddCell($"<b><i>{material.SortNo}.  {material.Name}</b></i>", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                Next
            Else
                .AddCell("<b><i>Βλέπε συνημμένο Πίνακα Ι </b></i>", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            End If
            .AddCell($"Προδιαγραφές  : {TextOrPoints(_YDKE.Specifications, 50)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        End With
        Return t
    End Function


    ''' <summary>
    ''' Two columns of 60/40. Checks 1 and 6 span both columns, while 2 with 3 and 4 with 5 share
    ''' rows. Each box reflects one StandardsCheck flag through CheckBox.
    ''' </summary>
    Private Function Standards() As Table
        Dim t As New Table(PageNetWidth, 60, 40)
        With t
            .Cell_ActiveStyle = Arial12
            .Cell_ActiveHorizontalAlignment = 2

            .AddCell("<b>Kανονισμοί & πρότυπα εκτέλεσης Εσωτερικής Ηλεκτρικής Εγκατάστασης</b>", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = 1
            .AddCell(CheckBox(_YDKE.StandardsCheck1) & "  " & "ΥΑ-Φ7.5/1816/88/2004 (ΦΕΚ Β΄470/2004) " & "«" & "Προτοτυπό ΕΛΟΤ HD 384 & Χρόνοι Επανελέγχου ΕΗΕ" & "»" & " ", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)


            .AddCell(CheckBox(_YDKE.StandardsCheck2) & "  " & "ΚΥΑ-ΦΑ 50/12081/642/2006 (ΦΕΚ Β΄1222/2006) " & "«" & "Ρελέ Θεμελιακή" & "»" & "", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(CheckBox(_YDKE.StandardsCheck3) & "  " & "ΥΑ-Φ50/503/168/2011 (ΦΕΚ Β΄ 844/2011) " & "«" & "Νέα ΥΔΕ" & "»" & "", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(CheckBox(_YDKE.StandardsCheck4) & "  " & "ΚΥΑ - 4120/819/2012 (ΦΕΚ Β΄2776/2012) " & "«" & "Κανονισμός ΕΔΗΕ" & "»" & "", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell(CheckBox(_YDKE.StandardsCheck5) & "  " & "Κ.Ε.Η.Ε", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(CheckBox(_YDKE.StandardsCheck6) & "  " & "Άλλο/α", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

        End With
        t.ClearBorders()
        Return t
    End Function
    ''' <summary>
    ''' One column of running text. Its first row joins three references with dotted blanks of 25,
    ''' 10 and 10 characters, and the insurer name uses a 50-dot blank. The sentence continues into
    ''' the next row.
    ''' </summary>
    Private Function Personnel1() As Table
        Dim t As New Table(PageNetWidth, 100)
        With t
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = 1
            .AddCell("Τύπος & Αρ.Φορολ.στοιχείου (ΤΙΠΥΠ ή ΑΠΥ): " & TextOrPoints(_YDE.Parastatiko, 25) & "    Αριθμ.Πρωτ.Καταχώρησης ΥΔΚΕ : " & TextOrPoints(_YDKE.No, 10) & "   ΥΔΕ : " & TextOrPoints(_IP.No, 10), Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("•" & vbTab & " Παρέχεται εγγύηση καλής λειτουργίας βάση του άρθρου 3 του Ν.4483/1965, όπως ισχύει κάθε φορά.", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("•" & vbTab & " Οι εργασίες καλύπτονται από την ασφαλιστική εταιρεία " & TextOrPoints(_YDKE.InsuranceCompany, 50) & " με ασφάλιση επαγγελματικής ", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("     ευθύνης βάση του Π.Δ. 108/2013, Άρθρο 12, παρ. 6", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("•" & vbTab & " Στοιχεία προσωπικού που απασχολήθηκε", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        End With
        t.ClearBorders()
        For Each box As VelmeMex.Documents.Table.Cell In t.FirstRowCells
            box.BorderTop = 0.02
        Next
        Return t
    End Function
    ''' <summary>
    ''' Four columns of 30/20/30/20 with no ClearBorders call, so this block keeps full cell
    ''' borders. At three or fewer workers it prints a header row and one row per worker. Otherwise
    ''' one four-column-wide cell refers to Table II.
    ''' </summary>
    Private Function Personnel2() As Table
        Dim t As New Table(PageNetWidth, 30, 20, 30, 20)

        With t
            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = 1
            If _YDKE.Personnel.Count <= 3 Then
                .AddCell("Ονοματεπώνυμο", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("Βαθμίδα", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("Αρ. Αδ. (Α.Α.) ή Βεβ. Αναγ. (Β.Α)", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("Αρ. Ημερομισθίων", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                For Each worker As YDKE_Employee In _YDKE.Personnel
                    .AddCell($"<b><i>{worker.Name}</b></i>", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    .AddCell($"<b><i>{worker.Batmida}</b></i>", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    .AddCell($"<b><i>{worker.License}</b></i>", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                    .AddCell($"<b><i>{worker.NoOfDays}</b></i>", Nothing, , 2, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                Next
            Else
                .AddCell("<b><i>Βλέπε συνημμένο Πίνακα ΙΙ </b></i>", Nothing, , , 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            End If

        End With

        Return t
    End Function
    ''' <summary>
    ''' Header row, one row per worker, then blank rows until index passes MAX_ROWS_TABLE2. For
    ''' example, 5 workers leave index at 5, the loop adds rows for 5 through 35 (31 blank rows),
    ''' and the table has 36 body rows. With 36 or more workers nothing is added.
    ''' </summary>
    Private Function Table2() As Table
        Dim t As New Table(PageNetWidth, 40, 30, 15, 15)

        With t
            .Cell_ActiveStyle = Arial9
            .Cell_ActiveHorizontalAlignment = 2
            ' In the header, data and padding rows alike, the first column zeroes the third border
            ' width and the last column zeroes the fourth. The blank rows copy this so they line
            ' up with the filled rows.
            .AddCell("Ονοματεπώνυμο", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.00, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("Βαθμίδα", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("Αρ.Αδ. (Α.Α.) ή " & vbCrLf & "Βεβ.Αναγ. (Β.Α)", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("Αρ." & vbCrLf & "Ημερομισθίων", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.00, 0.05, 0.05, 0.05, 0.05)

            Dim index As Integer = 0
            For Each worker As YDKE_Employee In _YDKE.Personnel
                ' The trailing 0.7 argument is passed on every data and padding row, so filler
                ' rows match worker rows. Table1 passes 1 in the same place.
                .AddCell($"<b><i>{worker.Name}</b></i>", Nothing, , 1, 1, 1, 1, 0.02, 0.02, 0.00, 0.02, 0.05, 0.05, 0.05, 0.05, , 0.7)
                .AddCell($"<b><i>{worker.Batmida}</b></i>", Nothing, , 1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 0.7)
                .AddCell($"<b><i>{worker.License}</b></i>", Nothing, , 1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 0.7)
                .AddCell($"<b><i>{worker.NoOfDays}</b></i>", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.00, 0.05, 0.05, 0.05, 0.05, , 0.7)
                index += 1
            Next
            While index <= MAX_ROWS_TABLE2
                .AddCell($"", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.00, 0.02, 0.05, 0.05, 0.05, 0.05, , 0.7)
                .AddCell($"", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 0.7)
                .AddCell($"", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, , 0.7)
                .AddCell($"", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.00, 0.05, 0.05, 0.05, 0.05, , 0.7)
                index += 1
            End While
        End With

        Return t
    End Function

    ''' <summary>
    ''' One column: each material is a row showing its SortNo and Name, then blank rows are added
    ''' until index passes MAX_ROWS_TABLE1. Ten materials give 15 blank rows and 25 rows in all. All
    ''' rows zero the third and fourth border widths, so only the first two are drawn.
    ''' </summary>
    Private Function Table1() As Table
        Dim t As New Table(PageNetWidth, 100)

        With t
            .Cell_ActiveStyle = Arial9
            .Cell_ActiveHorizontalAlignment = 1

            Dim index As Integer = 0
            For Each material As YDKE_Material In _YDKE.Materials
                .AddCell($"<b><i>{material.SortNo}.  {material.Name}</b></i>", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.00, 0.00, 0.05, 0.05, 0.05, 0.05, , 1)
                index += 1
            Next
            While index <= MAX_ROWS_TABLE1
                .AddCell($"", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.00, 0.00, 0.05, 0.05, 0.05, 0.05, , 1)
                index += 1
            End While
        End With
        Return t
    End Function

    ''' <summary>
    ''' The heading row holds two checkboxes driven by OwnerCheck and UserCheck, and both can show
    ''' as ticked or unticked independently. The data rows span 2+2, then 1+1+2, then a full-width
    ''' email row.
    ''' </summary>
    Private Function Owner() As Table
        Dim t As New Table(PageNetWidth, 25, 25, 25, 25)
        With t
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = 2
            .AddCell($"<b>Στοιχεία         {CheckBox(_YDE.OwnerCheck)}  Ιδιοκτήτη        {CheckBox(_YDE.UserCheck)} Διαχειριστή (Χρήστη) Εσωτερικής Ηλεκτρικής Εγκατάστασης</b>", Nothing, , , 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .Cell_ActiveStyle = Arial8
            .Cell_ActiveHorizontalAlignment = 1

            .AddCell($"Ονοματεπώνυμο : {TextOrPoints(_YDE.OwnerName, 50)}", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Διεύθυνση κατοικίας/έδρας : {TextOrPoints(_YDE.OwnerAddress, 50)}", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell($"Α.Φ.Μ : {TextOrPoints(_YDE.OwnerAFM, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Δ.Ο.Υ : {TextOrPoints(_YDE.OwnerDOY, 25)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            .AddCell($"Τηλ./Fax : {TextOrPoints(_YDE.OwnerTel, 50)}", Nothing, , , 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Email : {TextOrPoints(_YDE.Owneremail, 50)}", Nothing, , , 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        End With
        t.ClearBorders()
        For Each box As VelmeMex.Documents.Table.Cell In t.FirstRowCells
            box.BorderTop = 0.02
        Next
        Return t
    End Function
    ''' <summary>
    ''' Eight columns alternating 10 and 15. Both text rows span all eight. The two signature
    ''' captions and the cells beneath them each span four: an empty stamp-styled box on the left
    ''' and the electrician's stamp, chosen by _YDE.StampCheck, on the right. The last row spans
    ''' 1+1+1+5.
    ''' </summary>
    Private Function Stamp() As Table
        Dim t As New Table(PageNetWidth, 10, 15, 10, 15, 10, 15, 10, 15)
        With t
            .Cell_ActiveStyle = Arial10
            .Cell_ActiveHorizontalAlignment = 2
            .AddCell("<b>Υπεύθυνη Δήλωση τήρησης των υποχρεώσεων του Άρθρου 12 του Π.Δ 108/2013</b>", Nothing, , , 1, 8, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .Cell_ActiveStyle = Arial8
            .AddCell("Ο κάτωθι υπογεγραμμένος αδειούχος Εγκαταστάτης Ηλεκτρολόγος, δηλώνω υπεύθυνα ότι τηρήθηκαν οι υποχρεώσεις που προβλέπονται στις" & vbCrLf &
                         "Παρ. 1(1.1 & 1.2) 2, 3,5 & 6 του Άρθρου 12 του Π.Δ 108/2013", Nothing, , , 1, 8, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .Cell_ActiveHorizontalAlignment = 2
            .AddCell("Θεωρήθηκε για το γνήσιο της υπογραφής" & vbCrLf &
                         "<sub><i>(Άρθρο 2 του Ν. 4483/1965 όπως ισχύει)</i></sub>", Nothing, , , 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell("Ο αδειούχος ηλεκτρολόγος εγκαταστάτης" & vbCrLf &
                         "<sub><i>(Σφραγίδα, Yπογραφή)</i></sub>", Nothing, , , 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            ' Uses the "Stamp" style from the document directly, not through a property, for both
            ' boxes in this row.
            .AddCell("", _Doc.GetStyle("Stamp"), , , 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell(_El.GetStamp(_YDE.StampCheck), _Doc.GetStyle("Stamp"), , , 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .Cell_ActiveHorizontalAlignment = 2
            .AddCell($" Τόπος ", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"{TextOrPoints(_YDKE.Location1, 30)}", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"Ημερ/νία ", Nothing, , , 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            .AddCell($"{TextOrPoints(_YDKE.Date1, 30)}", Nothing, , , 1, 5, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            ' Set before borders are stripped. ClearBorders and the top-rule loop below change
            ' only cell borders.
            .KeepTogether = True

        End With
        t.ClearBorders()
        For Each box As VelmeMex.Documents.Table.Cell In t.FirstRowCells
            box.BorderTop = 0.02
        Next
        Return t
    End Function
#End Region
    Private ReadOnly Property Arial8 As Style
        Get
            Return _Doc.GetStyle("Arial8")
        End Get
    End Property
    ''' <summary>
    ''' Returns a special-character markup tag carrying the code 3 when the flag is true and 0 when
    ''' it is false. The renderer decides which glyph each code shows.
    ''' </summary>
    Private Function CheckBox(logic As Boolean) As String
        If logic Then
            Return "<specialchar>" & CStr(3) & "</specialchar>"
        Else
            Return "<specialchar>" & CStr(0) & "</specialchar>"
        End If
    End Function
    ''' <summary>
    ''' Non-empty text is kept as it is. An empty string becomes n1 dots, for example n1 = 25 gives
    ''' 25 dots, leaving a blank to fill by hand. Both results are wrapped in bold-italic markup, so
    ''' inserted values always stand out from their labels.
    ''' </summary>
    Private Function TextOrPoints(c1 As String, n1 As Integer) As String
        Dim str1 As String
        If c1.Length > 0 Then
            str1 = c1
        Else
            str1 = New String("."c, n1)
        End If
        Return $"<b><i>{str1}</b></i>"
    End Function
End Class
End Namespace
