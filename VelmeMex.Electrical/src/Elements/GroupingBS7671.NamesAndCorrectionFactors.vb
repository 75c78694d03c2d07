' Builds display text for installation methods and looks up the derating factors that the BS 7671
' grouping calculation needs. Two shared properties produce localized descriptions: one from an
' item number and pole count, the other from a reference method letter. The overridden fH and
' fTheta properties choose a lookup by InstallationMethod, then usually by
' InstallationMethodItemNo. Each lookup indexes a hard-coded flat or jagged array using state held
' on the instance, such as NumberOfCircuits, NumberOfCableTrays and several one-based index
' properties. Circuit and tray counts past a table's edge generally fall onto its last row or
' column, while the one-based index properties are only shifted down by one.
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Namespace Elements
Partial Public Class GroupingBS7671
    Inherits GroupingBase

#Region " BS 7671 "

    ''' <summary>
    ''' Builds a multi-line caption for an installation item in three parts: a header with the item
    ''' number, the text GetString returns for that item's description key, and a reference-method
    ''' line. NoOfPoles matters only for items 30 to 35. For example, ItemNo 31 with NoOfPoles 3
    ''' gives the header, the text for key InstallationMethodDescription31_3 and a line ending in "
    ''' : E". With NoOfPoles 1 the key ends in _1 and the letter is F.
    ''' </summary>
    Public Shared ReadOnly Property GetInstallationMethodItemNoName(ItemNo As Integer, NoOfPoles As Integer) As String
        Get
            ' The header is always built first, so a number with no case below still returns a
            ' non-empty string holding just this line and its trailing newline.
            Dim InstallationMethodItemName As String = String.Format("{0} : {1} (Table 4A2){2}", GetString("Number"), ItemNo, vbNewLine)
            Select Case ItemNo
                ' Items 1 to 3, 12, 15 and 16 all end with reference method A. Keys for numbers
                ' below 10 are written with two digits, so item 1 reads
                ' InstallationMethodDescription01.
                Case 1
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription01") & vbNewLine &
                                             GetString("ReferenceMethod") & " : A"
                Case 2
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription02") & vbNewLine &
                                             GetString("ReferenceMethod") & " : A"
                Case 3
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription03") & vbNewLine &
                                             GetString("ReferenceMethod") & " : A"
                ' Items 4 to 11 share reference method B and differ only in their description key.
                Case 4
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription04") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 5
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription05") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 6
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription06") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 7
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription07") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 8
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription08") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 9
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription09") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 10
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription10") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 11
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription11") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 12
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription12") & vbNewLine &
                                             GetString("ReferenceMethod") & " : A"
                Case 15
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription15") & vbNewLine &
                                             GetString("ReferenceMethod") & " : A"
                Case 16
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription16") & vbNewLine &
                                             GetString("ReferenceMethod") & " : A"
                ' Items 20 and 21 map to reference method C, while item 22 lists three letters on
                ' one line.
                Case 20
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription20") & vbNewLine &
                                             GetString("ReferenceMethod") & " : C"
                Case 21
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription21") & vbNewLine &
                                             GetString("ReferenceMethod") & " : C"
                Case 22
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription22") & vbNewLine &
                                             GetString("ReferenceMethod") & " : E,F,G"
                ' For items 30 to 35, any NoOfPoles other than 1 takes the _3 description,
                ' including 0 or negative values. Item 30 keeps C either way, while items 31 to 35
                ' switch from F for one pole to E otherwise.
                Case 30
                    If NoOfPoles = 1 Then
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription30_1") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : C"
                    Else
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription30_3") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : C"
                    End If
                Case 31
                    If NoOfPoles = 1 Then
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription31_1") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : F"
                    Else
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription31_3") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : E"
                    End If
                Case 32
                    If NoOfPoles = 1 Then
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription32_1") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : F"
                    Else
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription32_3") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : E"
                    End If
                Case 33
                    If NoOfPoles = 1 Then
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription33_1") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : F"
                    Else
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription33_3") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : E"
                    End If
                Case 34
                    If NoOfPoles = 1 Then
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription34_1") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : F"
                    Else
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription34_3") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : E"
                    End If
                Case 35
                    If NoOfPoles = 1 Then
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription35_1") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : F"
                    Else
                        InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription35_3") & vbNewLine &
                                                 GetString("ReferenceMethod") & " : E"
                    End If
                ' Item 36 is a single-description case like items 4 to 11, with no split on pole
                ' count.
                Case 36
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription36") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"

                ' Items 40 to 47 and 54 add two dimension lines between the description and the
                ' reference method. Items 41, 42, 46 and 54 use the DimensionConduitDe key; the
                ' rest use DimensionDe.
                Case 40
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription40") & vbNewLine &
                                             GetString("DimensionV") & vbNewLine &
                                             GetString("DimensionDe") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 41
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription41") & vbNewLine &
                                             GetString("DimensionV") & vbNewLine &
                                             GetString("DimensionConduitDe") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 42
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription42") & vbNewLine &
                                             GetString("DimensionV") & vbNewLine &
                                             GetString("DimensionConduitDe") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 43
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription43") & vbNewLine &
                                             GetString("DimensionV") & vbNewLine &
                                             GetString("DimensionDe") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 44
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription44") & vbNewLine &
                                             GetString("DimensionV") & vbNewLine &
                                             GetString("DimensionDe") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 45
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription45") & vbNewLine &
                                             GetString("DimensionV") & vbNewLine &
                                             GetString("DimensionDe") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 46
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription46") & vbNewLine &
                                             GetString("DimensionV") & vbNewLine &
                                             GetString("DimensionConduitDe") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 47
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription47") & vbNewLine &
                                             GetString("DimensionV") & vbNewLine &
                                             GetString("DimensionDe") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                ' Items 50 to 60 carry no dimension lines. All are method B except 57 and 58,
                ' which are C.
                Case 50
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription50") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 51
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription51") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 52
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription52") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 53
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription53") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 54
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription54") & vbNewLine &
                                             GetString("DimensionV") & vbNewLine &
                                             GetString("DimensionConduitDe") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 55
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription55") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 56
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription56") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 57
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription57") & vbNewLine &
                                             GetString("ReferenceMethod") & " : C"
                Case 58
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription58") & vbNewLine &
                                             GetString("ReferenceMethod") & " : C"
                Case 59
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription59") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                Case 60
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription60") & vbNewLine &
                                             GetString("ReferenceMethod") & " : B"
                ' Items 70, 72 and 73 are reference method D. These are the same three numbers fH
                ' checks when InstallationMethod is D.
                Case 70
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription70") & vbNewLine &
                                             GetString("ReferenceMethod") & " : D"
                Case 72
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription72") & vbNewLine &
                                             GetString("ReferenceMethod") & " : D"
                Case 73
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription73") & vbNewLine &
                                             GetString("ReferenceMethod") & " : D"
                ' Items 100 to 103 name a table instead of a letter, matching the Table4D5 member
                ' of BS7671_InstallationMethod that GetInstallationMethodName handles.
                Case 100
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription100") & vbNewLine &
                                             GetString("ReferenceMethod") & " : Table 4D5"
                Case 101
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription101") & vbNewLine &
                                             GetString("ReferenceMethod") & " : Table 4D5"
                Case 102
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription102") & vbNewLine &
                                             GetString("ReferenceMethod") & " : Table 4D5"
                Case 103
                    InstallationMethodItemName = InstallationMethodItemName & GetString("InstallationMethodDescription103") & vbNewLine &
                                             GetString("ReferenceMethod") & " : Table 4D5"
                ' These numbers have an empty body, so they behave like any unlisted number and
                ' return only the header.
                Case 13, 14, 17, 18, 19, 23, 24, 25, 26, 27, 28, 29,
                                 37, 38, 39, 48, 49, 61, 62, 63, 64, 65, 66, 67, 68, 69, 71
            End Select
            ' The caller gets the header plus whatever the matched case appended; ItemNo and
            ' NoOfPoles are not validated.
            Return InstallationMethodItemName
        End Get
    End Property

    ''' <summary>
    ''' Returns a fixed description of a reference method letter in Greek or English, held as
    ''' literals here rather than fetched through GetString. The language is chosen by comparing
    ''' Application.Current.Language, lower-cased with the invariant culture, to "greek"; any other
    ''' value gives English.
    ''' </summary>
    Public Shared ReadOnly Property GetInstallationMethodName(im As BS7671_InstallationMethod) As String
        Get
            ' This fallback is returned when im matches none of the cases in the chosen language
            ' branch.
            Dim InstallationMethodName As String = "Method name not found !!!"
            ' ToLowerInvariant makes the match case-insensitive, so "Greek" and "GREEK" both
            ' select this branch. A Nothing Language would raise a NullReferenceException on this
            ' call.
            If Application.Current.Language.ToLowerInvariant() = "greek" Then
                Select Case im
                    Case BS7671_InstallationMethod.A
                        InstallationMethodName = "Μονωμένοι αγωγοί σε σωλήνα εντοιχισμένο"
                    Case BS7671_InstallationMethod.B
                        InstallationMethodName = "Μονωμένοι αγωγοί σε σωλήνα επιτοίχιοι"
                    Case BS7671_InstallationMethod.C
                        InstallationMethodName = "Μονο-πολικό ή πολυ-πολικό καλώδιο επιτοίχιο"
                    Case BS7671_InstallationMethod.D
                        InstallationMethodName = "Πολυ-πολικό καλώδιο σε οχετούς στο έδαφος"
                    Case BS7671_InstallationMethod.E
                        InstallationMethodName = "Πολυ-πολικό καλώδιο ελεύθερο στον αέρα"
                    Case BS7671_InstallationMethod.F
                        InstallationMethodName = "Μονο-πολικά καλώδια σε επαφή, ελεύθερα στον αέρα"
                    Case BS7671_InstallationMethod.G
                        InstallationMethodName = "Μονο-πολικά καλώδια σε απόσταση, ελεύθερα στον αέρα"
                    Case BS7671_InstallationMethod.Table4D5
                        InstallationMethodName = "Επίπεδα καλώδια με αγωγό προστασίας (BS 6004)"
                End Select
            Else
                ' Both branches cover the same eight members, so a new member needs a case in each
                ' branch or it gets the fallback text.
                Select Case im
                    Case BS7671_InstallationMethod.A
                        InstallationMethodName = "Insulated conductors in conduit in a thermally insulated wall"
                    Case BS7671_InstallationMethod.B
                        InstallationMethodName = "Insulated conductors in conduit on a wooden wall or masonry wall"
                    Case BS7671_InstallationMethod.C
                        InstallationMethodName = "Single-core or multi-core cable on a wooden or masonry wall"
                    Case BS7671_InstallationMethod.D
                        InstallationMethodName = "Multi-core cable in ducts in the ground"
                    Case BS7671_InstallationMethod.E
                        InstallationMethodName = "Multi-core cable in free air"
                    Case BS7671_InstallationMethod.F
                        InstallationMethodName = "Single-core cables, touching in free air"
                    Case BS7671_InstallationMethod.G
                        InstallationMethodName = "Single-core cables, spaced in free air"
                    Case BS7671_InstallationMethod.Table4D5
                        InstallationMethodName = "Flat cable with protective conductor (BS 6004)"
                End Select
            End If
            Return InstallationMethodName
        End Get
    End Property

#Region " Methods "

#Region " f Theta "

#Region " Ambient Air Temperature "
    ''' <summary>
    ''' Returns a soil thermal resistivity factor from one of two eight-entry rows. Item 70 has its
    ''' own row, and every other item number uses the second. SoilthermalResistivityIndex is
    ''' one-based, so valid values are 1 to 8; anything else throws an IndexOutOfRangeException. For
    ''' example, index 1 gives 1.28 for item 70 and 1.88 for item 72, and index 7 gives 1.0 in both
    ''' rows.
    ''' </summary>
    Private Function Findk3_Table_4B3_soilThermal_Resistivity() As Double
        Dim k3 As Double()
        Select Case InstallationMethodItemNo
            Case 70
                k3 = {1.28, 1.2, 1.18, 1.13, 1.1, 1.05, 1.0, 0.96}
            Case Else
                k3 = {1.88, 1.62, 1.5, 1.4, 1.28, 1.12, 1.0, 0.9}
        End Select
        Return k3(SoilthermalResistivityIndex - 1)
    End Function

    ''' <summary>
    ''' Returns a depth-of-laying factor, chosen like the resistivity factor above: item 70 uses the
    ''' first nine-entry row and all other items use the second. DepthOfLayingIndex runs from 1 to
    ''' 9, and index 2 gives 1.0 in both rows. For example, index 5 with item 70 gives 0.95.
    ''' </summary>
    Private Function Findk4_Table_4B4_Depth_of_Laying() As Double
        Dim k4 As Double()
        Select Case InstallationMethodItemNo
            Case 70
                k4 = {1.02, 1.0, 0.98, 0.96, 0.95, 0.94, 0.93, 0.92, 0.91}
            Case Else
                k4 = {1.03, 1.0, 0.97, 0.95, 0.94, 0.93, 0.92, 0.9, 0.89}
        End Select
        Return k4(DepthOfLayingIndex - 1)
    End Function

#End Region

#End Region

#Region " fH (Grouping factor) "
    ''' <summary>
    ''' Grouping factor read through the base class. A single circuit returns 1.0 before any table
    ''' is consulted, so the per-table lookups reached from here always see a NumberOfCircuits other
    ''' than 1.
    ''' </summary>
    Public Overrides ReadOnly Property fH As Double
        Get
            ' Starts at 1.0 so that a combination with no matching case returns no reduction, for
            ' example method D with an item number other than 70, 72 or 73.
            Dim dbl As Double = 1.0

            ' The comparison is exact, so zero or negative counts skip this shortcut and go on to
            ' the tables below.
            If NumberOfCircuits = 1 Then
                Return 1.0
            Else
                ' Dispatch is by method letter first. D goes to the buried-cable tables by item
                ' number, E and F go to the tray tables, and G is always 1.0. A, B, C, Table4D5
                ' and any other value use the touching-arrangement table.
                Select Case InstallationMethod
                    Case BS7671_InstallationMethod.D
                        Select Case InstallationMethodItemNo
                            Case 70
                                ' Item 70 uses the four-column duct table; items 72 and 73 use the
                                ' five-column direct-burial table.
                                dbl = Findk2_Table_4C3_CablesInDuctsBuriedInTheGround()
                            Case 72, 73
                                dbl = Findk2_Table_4C2_CablesBuriedDirectlyInTheGround()
                        End Select
                    Case BS7671_InstallationMethod.E
                        dbl = Findk2_Table_4C4_Method_Ε_multi_core_cables()
                    Case BS7671_InstallationMethod.F
                        dbl = Findk2_Table_4C5_Method_F_single_core_cables()
                    Case BS7671_InstallationMethod.G
                        ' Method G applies no grouping reduction, whatever the circuit count.
                        dbl = 1.0
                    Case Else
                        dbl = Findk2_Table_4C1_ArrangmentCablesTouching()
                End Select
                Return dbl
            End If
        End Get
    End Property


    ''' <summary>
    ''' Factor for multi-core cables on trays. Only items 31 to 34 are handled. Any other item, or
    ''' an unmatched tray running or air clearance, falls through to the 1.0 held in k2. Every
    ''' handled branch returns directly from its own jagged array, with the row picked by
    ''' NumberOfCableTrays and the column by NumberOfCircuits.
    ''' </summary>
    Private Function Findk2_Table_4C4_Method_Ε_multi_core_cables() As Double
        Dim k2 = 1.0

        Select Case InstallationMethodItemNo
            Case 31
                Select Case CableTraysRunning
                    Case CableTraysRunnings.Horizontal
                        Select Case AirClearance
                            Case AirClearances.Touching
                                Dim k2s = New Double(3)() {
                                    New Double(5) {1.00, 0.88, 0.82, 0.77, 0.73, 0.72},
                                    New Double(5) {1.00, 0.87, 0.80, 0.77, 0.73, 0.68},
                                    New Double(5) {1.00, 0.86, 0.79, 0.76, 0.71, 0.66},
                                    New Double(5) {1.00, 0.84, 0.77, 0.73, 0.68, 0.64}
                                    }
                                ' Row and column default to the last ones. Tray counts other than
                                ' 1 to 3 use row 3, and circuit counts other than 1 to 6 use
                                ' column 5.
                                Dim i As Integer = 3
                                Dim j As Integer = 5
                                Select Case NumberOfCableTrays
                                    Case 1, 2, 3
                                        i = NumberOfCableTrays - 1
                                End Select
                                ' Five and six circuits share column 4. For example, 2 trays with
                                ' 5 circuits give k2s(1)(4) = 0.73, and 2 trays with 3 circuits
                                ' give k2s(1)(2) = 0.80.
                                Select Case NumberOfCircuits
                                    Case 1, 2, 3, 4
                                        j = NumberOfCircuits - 1
                                    Case 5, 6
                                        j = 4
                                End Select
                                Return k2s(i)(j)
                            ' The spaced arrangement has three rows and five columns. Because
                            ' there is no case for 5 or 6 circuits, every count outside 1 to 4
                            ' lands on column 4.
                            Case AirClearances.Spaced
                                Dim k2s = New Double(2)() {
                                    New Double(4) {1.00, 1.00, 0.98, 0.95, 0.91},
                                    New Double(4) {1.00, 0.99, 0.96, 0.92, 0.87},
                                    New Double(4) {1.00, 0.98, 0.95, 0.91, 0.85}
                                    }

                                ' For example, 3 trays and 6 circuits give k2s(2)(4) = 0.85, and 1
                                ' tray with 2 circuits gives 1.00.
                                Dim i As Integer = 2
                                Dim j As Integer = 4
                                Select Case NumberOfCableTrays
                                    Case 1, 2
                                        i = NumberOfCableTrays - 1
                                End Select
                                Select Case NumberOfCircuits
                                    Case 1, 2, 3, 4
                                        j = NumberOfCircuits - 1
                                End Select
                                Return k2s(i)(j)
                        End Select
                    ' Vertical runs have only two rows: 1 tray uses row 0, and every other tray
                    ' count uses row 1.
                    Case CableTraysRunnings.Vertical
                        Select Case AirClearance
                            Case AirClearances.Touching
                                Dim k2s = New Double(1)() {
                                    New Double(5) {1.00, 0.88, 0.82, 0.78, 0.73, 0.72},
                                    New Double(5) {1.00, 0.88, 0.81, 0.76, 0.71, 0.70}
                                    }
                                ' For example, 1 vertical touching tray with 5 circuits gives
                                ' k2s(0)(4) = 0.73, and 3 trays with 7 circuits give k2s(1)(5) =
                                ' 0.70.
                                Dim i As Integer = 1
                                Dim j As Integer = 5
                                Select Case NumberOfCableTrays
                                    Case 1
                                        i = NumberOfCableTrays - 1
                                End Select
                                Select Case NumberOfCircuits
                                    Case 1, 2, 3, 4
                                        j = NumberOfCircuits - 1
                                    Case 5, 6
                                        j = 4
                                End Select
                                Return k2s(i)(j)
                            Case AirClearances.Spaced
                                Dim k2s = New Double(1)() {
                                    New Double(4) {1.00, 0.91, 0.89, 0.88, 0.87},
                                    New Double(4) {1.00, 0.91, 0.88, 0.87, 0.85}
                                    }

                                ' For example, 2 vertical spaced trays with 3 circuits give
                                ' k2s(1)(2) = 0.88.
                                Dim i As Integer = 1
                                Dim j As Integer = 4
                                Select Case NumberOfCableTrays
                                    Case 1
                                        i = NumberOfCableTrays - 1
                                End Select
                                Select Case NumberOfCircuits
                                    Case 1, 2, 3, 4
                                        j = NumberOfCircuits - 1
                                End Select
                                Return k2s(i)(j)
                        End Select
                End Select
            ' Items 32 to 34 ignore CableTraysRunning. They use a single pair of touching and
            ' spaced tables, clamped the same way as item 31 running horizontally.
            Case 32, 33, 34
                Select Case AirClearance
                    Case AirClearances.Touching
                        ' Same four-by-six layout as item 31 horizontal touching, but with its own
                        ' values. For example, 1 tray with 4 circuits gives 0.80.
                        Dim k2s = New Double(3)() {
                            New Double(5) {1.00, 0.87, 0.82, 0.80, 0.79, 0.78},
                            New Double(5) {1.00, 0.86, 0.80, 0.78, 0.76, 0.73},
                            New Double(5) {1.00, 0.85, 0.79, 0.76, 0.73, 0.70},
                            New Double(5) {1.00, 0.84, 0.77, 0.73, 0.68, 0.64}
                            }
                        Dim i As Integer = 3
                        Dim j As Integer = 5
                        Select Case NumberOfCableTrays
                            Case 1, 2, 3
                                i = NumberOfCableTrays - 1
                        End Select
                        Select Case NumberOfCircuits
                            Case 1, 2, 3, 4
                                j = NumberOfCircuits - 1
                            Case 5, 6
                                j = 4
                        End Select
                        Return k2s(i)(j)
                    Case AirClearances.Spaced
                        ' The first spaced row is all 1.00, so a single tray gives no reduction
                        ' for any circuit count.
                        Dim k2s = New Double(2)() {
                            New Double(4) {1.00, 1.00, 1.00, 1.00, 1.00},
                            New Double(4) {1.00, 0.99, 0.98, 0.97, 0.96},
                            New Double(4) {1.00, 0.98, 0.97, 0.96, 0.93}
                            }
                        Dim i As Integer = 2
                        Dim j As Integer = 4
                        Select Case NumberOfCableTrays
                            Case 1, 2
                                i = NumberOfCableTrays - 1
                        End Select
                        Select Case NumberOfCircuits
                            Case 1, 2, 3, 4
                                j = NumberOfCircuits - 1
                        End Select
                        Return k2s(i)(j)
                End Select
        End Select
        ' Reached only for item numbers, tray runnings or air clearances that none of the cases
        ' above handle.
        Return k2
    End Function

    ''' <summary>
    ''' Factor for single-core cables on trays, organised like the multi-core lookup but branching
    ''' on AirSingleCoreCableArrangment. The horizontal case and items 32 to 34 use 3 by 3 tables,
    ''' indexed by subtracting one from each count and capping at 2. Item 31 vertical in-line sets
    ''' k2 from fixed values and reaches the final Return. Item numbers other than 31 to 34 return
    ''' 1.0.
    ''' </summary>
    Private Function Findk2_Table_4C5_Method_F_single_core_cables() As Double
        Dim k2 As Single = 1.0
        Select Case InstallationMethodItemNo
            Case 31
                Select Case AirSingleCoreCableArrangment
                    Case SingleCoreCableFormations.Line
                        Select Case CableTraysRunning
                            Case CableTraysRunnings.Horizontal
                                Dim k2s = New Double(2)() {
                                    New Double(2) {0.98, 0.91, 0.87},
                                    New Double(2) {0.96, 0.87, 0.81},
                                    New Double(2) {0.95, 0.85, 0.78}
                                    }
                                ' The cap applies only from above, so a tray or circuit count of 0
                                ' gives index -1 and throws. For example, 4 trays and 2 circuits
                                ' give i1 = 2 and j1 = 1, so the result is 0.85.
                                Dim i1 = NumberOfCableTrays - 1
                                If (i1 > 2) Then i1 = 2
                                Dim j1 = NumberOfCircuits - 1
                                If (j1 > 2) Then j1 = 2
                                Return k2s(i1)(j1)
                            Case CableTraysRunnings.Vertical
                                ' Vertical in-line uses no array. One tray gives 0.96 for one
                                ' circuit and 0.86 otherwise; any other tray count gives 0.95 and
                                ' 0.84.
                                Select Case NumberOfCableTrays
                                    Case 1
                                        Select Case NumberOfCircuits
                                            Case 1
                                                k2 = 0.96
                                            Case Else
                                                k2 = 0.86
                                        End Select
                                    Case Else
                                        Select Case NumberOfCircuits
                                            Case 1
                                                k2 = 0.95
                                            Case Else
                                                k2 = 0.84
                                        End Select
                                End Select
                        End Select
                    Case SingleCoreCableFormations.Trefoil
                        Select Case CableTraysRunning
                            Case CableTraysRunnings.Horizontal
                                Dim k2s = New Double(2)() {
                                    New Double(2) {1.00, 0.98, 0.96},
                                    New Double(2) {0.97, 0.93, 0.89},
                                    New Double(2) {0.96, 0.92, 0.86}
                                    }
                                ' For example, 1 tray and 3 circuits give k2s(0)(2) = 0.96.
                                Dim i1 = NumberOfCableTrays - 1
                                If (i1 > 2) Then i1 = 2
                                Dim j1 = NumberOfCircuits - 1
                                If (j1 > 2) Then j1 = 2
                                Return k2s(i1)(j1)
                            Case CableTraysRunnings.Vertical
                                ' Vertical trefoil has only two rows, so i1 is capped at 1. For
                                ' example, 3 trays and 3 circuits give k2s(1)(2) = 0.86.
                                Dim k2s = New Double(1)() {
                                    New Double(2) {1.00, 0.91, 0.89},
                                    New Double(2) {1.00, 0.90, 0.86}
                                    }
                                Dim i1 = NumberOfCableTrays - 1
                                If (i1 > 1) Then i1 = 1
                                Dim j1 = NumberOfCircuits - 1
                                If (j1 > 2) Then j1 = 2
                                Return k2s(i1)(j1)
                        End Select
                End Select
            Case 32, 33, 34
                Select Case AirSingleCoreCableArrangment
                    Case SingleCoreCableFormations.Line
                        Dim k2s = New Double(2)() {
                            New Double(2) {1.00, 0.97, 0.96},
                            New Double(2) {0.98, 0.93, 0.89},
                            New Double(2) {0.97, 0.90, 0.86}
                            }
                        ' For example, 2 trays and 5 circuits give i1 = 1 and j1 = 2, so the
                        ' result is 0.89.
                        Dim i1 = NumberOfCableTrays - 1
                        If (i1 > 2) Then i1 = 2
                        Dim j1 = NumberOfCircuits - 1
                        If (j1 > 2) Then j1 = 2
                        Return k2s(i1)(j1)
                    Case SingleCoreCableFormations.Trefoil
                        ' The first trefoil row is all 1.00, so a single tray gives no reduction
                        ' here.
                        Dim k2s = New Double(2)() {
                            New Double(2) {1.00, 1.00, 1.00},
                            New Double(2) {0.97, 0.95, 0.93},
                            New Double(2) {0.96, 0.94, 0.9}
                            }
                        Dim i1 = NumberOfCableTrays - 1
                        If (i1 > 2) Then i1 = 2
                        Dim j1 = NumberOfCircuits - 1
                        If (j1 > 2) Then j1 = 2
                        Return k2s(i1)(j1)
                End Select
        End Select

        ' Returns 1.0 unless the item 31 vertical in-line branch assigned k2 above.
        Return k2
    End Function

    ''' <summary>
    ''' Factor for cables grouped in touching arrangements. Only two rows of different length are
    ''' filled: row 0 has 12 columns and row 1 has 9. The row is AirArrangmentTouchingIndex capped
    ''' at 1. The column scheme is chosen by comparing that same index with
    ''' AirArrangmentCablesTouchings.Cables_touching.
    ''' </summary>
    Private Function Findk2_Table_4C1_ArrangmentCablesTouching() As Double
        Dim k2s(5)() As Double
        ' Only these two rows are assigned; the remaining slots of k2s stay Nothing.
        k2s(0) = New Double(11) {1.00, 0.80, 0.70, 0.65, 0.60, 0.57, 0.54, 0.52, 0.50, 0.45, 0.41, 0.38}
        k2s(1) = New Double(8) {1.00, 0.85, 0.79, 0.75, 0.73, 0.72, 0.72, 0.71, 0.70}
        ' Index values of 2 and above are all capped to row 1.
        Dim i As Integer = AirArrangmentTouchingIndex
        If i > 1 Then i = 1

        Dim j = 0

        ' When the index equals Cables_touching, the longer column scheme applies. One to 9
        ' circuits map directly, 10 to 12 go to column 9, 13 to 16 go to column 10, and any other
        ' count goes to column 11. Otherwise, counts outside 1 to 8 use column 8. For example, 4
        ' circuits give column 3 in either scheme, so row 1 yields 0.75.
        Select Case AirArrangmentTouchingIndex
            Case AirArrangmentCablesTouchings.Cables_touching
                Select Case NumberOfCircuits
                    Case 1, 2, 3, 4, 5, 6, 7, 8, 9
                        j = NumberOfCircuits - 1
                    Case 10, 11, 12
                        j = 9
                    Case 13, 14, 15, 16
                        j = 10
                    Case Else
                        j = 11
                End Select
            Case Else
                Select Case NumberOfCircuits
                    Case 1, 2, 3, 4, 5, 6, 7, 8
                        j = NumberOfCircuits - 1
                    Case Else
                        j = 8
                End Select
        End Select

        ' The chosen column must fit inside the chosen row: 12 entries for row 0 and 9 for row 1.
        Return k2s(i)(j)
    End Function


    ''' <summary>
    ''' Factor for cables buried directly in the ground. One circuit returns 1.0, two to five
    ''' circuits each have their own row, and every other count shares the last row.
    ''' SoilPlainCableClearance picks the column, one-based from 1 to 5. For example, 3 circuits
    ''' with clearance 2 give 0.7.
    ''' </summary>
    Private Function Findk2_Table_4C2_CablesBuriedDirectlyInTheGround() As Double
        If NumberOfCircuits = 1 Then
            Return 1.0
        Else
            Dim k2r As Double() 'Νύμερα και συστάδες mm

            Select Case NumberOfCircuits
                Case 2
                    k2r = {0.75, 0.8, 0.85, 0.9, 0.9}
                Case 3
                    k2r = {0.65, 0.7, 0.75, 0.8, 0.85}
                Case 4
                    k2r = {0.6, 0.6, 0.7, 0.75, 0.8}
                Case 5
                    k2r = {0.55, 0.55, 0.65, 0.7, 0.8}
                Case Else
                    k2r = {0.5, 0.55, 0.6, 0.7, 0.8}
            End Select
            Return k2r(SoilPlainCableClearance - 1)
        End If
    End Function

    ''' <summary>
    ''' Same shape as the direct-burial lookup but with four clearance columns, read from the
    ''' one-based SoilConduitCableClearance. For example, 4 circuits with clearance 3 give 0.85, and
    ''' 6 or more circuits with clearance 1 give 0.6.
    ''' </summary>
    Private Function Findk2_Table_4C3_CablesInDuctsBuriedInTheGround() As Double
        If NumberOfCircuits = 1 Then
            Return 1.0
        Else
            Dim k2r As Double() 'Νύμερα και συστάδες mm

            Select Case NumberOfCircuits
                Case 2
                    k2r = {0.85, 0.9, 0.95, 0.95}
                Case 3
                    k2r = {0.75, 0.85, 0.9, 0.95}
                Case 4
                    k2r = {0.7, 0.8, 0.85, 0.9}
                Case 5
                    k2r = {0.65, 0.8, 0.85, 0.9}
                Case Else
                    k2r = {0.6, 0.8, 0.8, 0.9}
            End Select
            Return k2r(SoilConduitCableClearance - 1)
        End If
    End Function

#End Region

#Region " Get Ambiend Temprature (Easy Implementation)"
    ''' <summary>
    ''' Temperature factor: method D reads the ground-temperature table, and every other method
    ''' reads the air-temperature table.
    ''' </summary>
    Public Overrides ReadOnly Property fTheta As Double
        Get

            Select Case InstallationMethod
                Case BS7671_InstallationMethod.D
                    Return Findk1_Table_4B2_GroundTemperature()
                Case Else
                    Return Findk1_Table_4B1_AirTemperature()
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Twelve entries indexed by the one-based SoilTemperatureIndex. Index 4 is the 1.0 point;
    ''' lower indices raise the factor, and higher ones lower it down to 0.45 at index 12. For
    ''' example, index 1 or 2 gives 1.10, and index 6 gives 0.89.
    ''' </summary>
    Private Function Findk1_Table_4B2_GroundTemperature() As Double
        Dim k1s As Double()
        k1s = {1.10, 1.10, 1.05, 1.0, 0.95, 0.89, 0.84, 0.77, 0.71, 0.63, 0.55, 0.45}
        Return k1s(SoilTemperatureIndex - 1)
    End Function

    Private Function Findk1_Table_4B1_AirTemperature() As Double
        ' Without a CableType no table is read, and the factor falls through to 1.0.
        If CableType IsNot Nothing Then

            ' Solar cables use their own four-entry row, indexed by AirTemperatureSolarCableIndex.
            ' This check comes before the insulation check, so Insulation is ignored for them.
            If CableType.IsSolarCable Then
                Dim k1r = New Double() {1.00, 0.92, 0.84, 0.75}
                Return k1r(AirTemperatureSolarCableIndex - 1)
            Else
                ' PVC has its own row, and every other insulation value shares the second row.
                ' Both rows have 11 entries with 1 at index 5. For example, index 7 gives 0.87 for
                ' PVC and 0.91 otherwise.
                Select Case Insulation
                    Case CableInsulation.PVC
                        Dim k1r = New Double() {1.22, 1.17, 1.12, 1.06, 1, 0.94, 0.87, 0.79, 0.71, 0.61, 0.5}
                        Return k1r(AirTemperatureIndex - 1)
                    Case Else
                        Dim k1r = New Double() {1.15, 1.12, 1.08, 1.04, 1, 0.96, 0.91, 0.87, 0.82, 0.76, 0.71}
                        Return k1r(AirTemperatureIndex - 1)
                End Select
            End If
        End If
        ' Reached only when CableType is Nothing, since every path inside the If returns.
        Return 1.0
    End Function

    ''' <summary>
    ''' Reports the ambient temperature in whole degrees Celsius. It is selected by GetGroupingType,
    ''' not by InstallationMethod as fTheta is: ground grouping reports the soil temperature and
    ''' anything else reports the air temperature.
    ''' </summary>
    Public Overrides ReadOnly Property AmbientTemperature As Integer
        Get
            If GetGroupingType = GroupingTypes.Ground Then
                Return SoilTemperatureInCelcius
            Else
                Return AirTemperatureInCelcius
            End If
        End Get
    End Property
#End Region

#End Region

#End Region

End Class
End Namespace
