' Maps a BS7671 grouping's installation settings to readable description lines, to the names of
' the current-rating and voltage-drop tables and columns that apply, and to the arrays holding
' those tables. The name properties build a string such as "Table 4D1A col. 2" from
' InstallationMethod, Insulation, CablePoles, Phases, armour and cable arrangement, then rename
' the table id for XLPE insulation or aluminium conductors. ColumnOfTableVoltageDrop and
' GetTablesK1ColumnID read the number after "col." back out of those names as a zero-based index.
' GetTableWithCablesImax and TableVoltageDrop pick the matching Double(,) array from conductor,
' insulation, core count and armour alone. Get_Table_4H1A builds its array once and keeps it in a
' shared field, and nothing else is kept between calls.
Imports VelmeMex.DataTypes
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Applications

Namespace Elements

#Region "Grouping BS7671"
    Partial Public Class GroupingBS7671
        Inherits GroupingBase

#Region "Properties"

        ''' <summary>
        ''' Builds a fresh list on every read from seven fixed slots filled according to
        ''' InstallationMethod, then copies the non-empty slots in slot order, so the list holds at
        ''' most seven lines and never a blank one. Assigning to Description inside the Get sets the
        ''' value the Get returns.
        ''' </summary>
        Public Overrides ReadOnly Property Description() As ExtendedList(Of String)
            Get
                ' Slots in display order: 1 method name, 2 temperature, 3 a method-specific detail
                ' (soil resistivity, tray count or Table4D5 description), 4 a count, 5 tray
                ' direction, 6 spacing, 7 clearance or formation.
                Dim item1 As String
                Dim item2 As String
                Dim item3 As String
                Dim item4 As String
                Dim item5 As String
                Dim item6 As String
                Dim item7 As String

                ' A new instance per read, so a caller that adds to the returned list does not
                ' change what the next read returns.
                Description = New ExtendedList(Of String)
                item1 = InstallationMethodItemNoName
                ' Set for every method as the air temperature; method D overwrites this slot with
                ' the same AmbientTemperature value under a ground-temperature label. The number
                ' uses its default ToString with a literal °C suffix.
                item2 = GetString("AirTemperature") & " = " & AmbientTemperature.ToString & "°C"
                ' Slots 3 to 7 start empty, so a method that never sets them adds nothing; for A,
                ' B and C the list is just the name, temperature and circuit count.
                item3 = ""
                item4 = ""
                item5 = ""
                item6 = ""
                item7 = ""

                Select Case InstallationMethod
                    ' A, B and C report only the circuit count; any method without its own Case
                    ' here, such as G, gets the same line from Case Else.
                    Case BS7671_InstallationMethod.A, BS7671_InstallationMethod.B, BS7671_InstallationMethod.C
                        item4 = GetString("NumberOfCircuitsOrMurticoreCables") & " = " & NumberOfCircuits
                    Case BS7671_InstallationMethod.D
                        ' Worked case: method D, item 70, ducts touching, 3 circuits, 20 and 2.5
                        ' as temperature and resistivity gives five lines: the method name, ground
                        ' temperature = 20°C, soil thermal resistivity = 2.5 K*m/W, number of
                        ' circuits = 3, then the ducts-touching text, with slots 5 and 6 left
                        ' empty.
                        item2 = GetString("GroundTemperature") & " = " & AmbientTemperature.ToString & "°C"
                        ' N1 formats with one decimal place, so 2.5 shows as "2.5 K*m/W" and 1 as
                        ' "1.0 K*m/W"; separators follow the current culture.
                        item3 = GetString("SoilThermalResistivity") & " = " & SoilThermalResistivityValue.ToString("N1") & " K*m/W"
                        item4 = GetString("NumberOfCircuits") & " = " & NumberOfCircuits
                        ' Item 70 reads the duct clearance setting and every other item number
                        ' reads the plain-cable clearance, leaving the other setting unread. A
                        ' clearance value with no matching Case leaves slot 7 empty, so no
                        ' clearance line appears.
                        Select Case InstallationMethodItemNo
                            Case 70
                                Select Case SoilConduitCableClearance
                                    Case GroundDuctToDuctClearances.Touching
                                        item7 = GetString("DuctsTouching")
                                    Case GroundDuctToDuctClearances.Disctance25cm
                                        item7 = GetString("DuctToDuctClearance") & " = 0.25 m"
                                    Case GroundDuctToDuctClearances.Disctance50cm
                                        item7 = GetString("DuctToDuctClearance") & " = 0.5 m"
                                    Case GroundDuctToDuctClearances.Disctance100cm
                                        item7 = GetString("DuctToDuctClearance") & " = 1.0 m"
                                End Select
                            Case Else
                                Select Case SoilPlainCableClearance
                                    Case GroundCableToCableClearances.Touching
                                        item7 = GetString("CablesTouching")
                                    Case GroundCableToCableClearances.OneOutsideDiameter
                                        item7 = GetString("CableToCableClearanceOneCableDiameter")
                                    Case GroundCableToCableClearances.Disctance12_5cm
                                        item7 = GetString("CableToCableClearance") & " = 0.125 m"
                                    Case GroundCableToCableClearances.Disctance25cm
                                        item7 = GetString("CableToCableClearance") & " = 0.25 m"
                                    Case GroundCableToCableClearances.Disctance50cm
                                        item7 = GetString("CableToCableClearance") & " = 0.5 m"
                                End Select
                        End Select
                    ' E and F share the tray count, direction and spacing lines. Direction reads
                    ' horizontal only for CableTraysRunnings.Horizontal and vertical for any other
                    ' value; spacing reads spaced only for AirClearances.Spaced and touching
                    ' otherwise.
                    Case BS7671_InstallationMethod.E, BS7671_InstallationMethod.F
                        item3 = GetString("NumberOfCableTrays") & " = " & NumberOfCableTrays
                        ' For E the slot-4 count is labelled as cables per tray; for F the block
                        ' below replaces it with a circuits-per-tray label over the same
                        ' NumberOfCircuits value.
                        item4 = GetString("NumberOfCablesPerTray") & " = " & NumberOfCircuits.ToString
                        Select Case CableTraysRunning
                            Case CableTraysRunnings.Horizontal
                                item5 = GetString("TraysRunningHorizontal")
                            Case Else
                                item5 = GetString("TraysRunningVertical")
                        End Select
                        Select Case AirClearance
                            Case AirClearances.Spaced
                                item6 = GetString("CablesSpaced")
                            Case Else
                                item6 = GetString("CablesTouching")
                        End Select
                        ' F also reports the single-core formation in slot 7: Line gives the
                        ' line-formation text and every other value the trefoil text.
                        If InstallationMethod = BS7671_InstallationMethod.F Then
                            item4 = GetString("NumberOfCircuitsPerTray") & " = " & NumberOfCircuits.ToString
                            Select Case AirSingleCoreCableArrangment
                                Case SingleCoreCableFormations.Line
                                    item7 = GetString("SingleCoreCablesInLineFormation")
                                Case Else
                                    item7 = GetString("SingleCoreCablesInTrfoilFormation")
                            End Select
                        End If
                    ' Table4D5 adds a description in slot 3 only for item numbers 100 to 103; any
                    ' other item number leaves slot 3 empty, and only the count line follows.
                    Case BS7671_InstallationMethod.Table4D5
                        Select Case InstallationMethodItemNo
                            Case 100
                                item3 = GetString("InstallationMethodDescription100")
                            Case 101
                                item3 = GetString("InstallationMethodDescription101")
                            Case 102
                                item3 = GetString("InstallationMethodDescription102")
                            Case 103
                                item3 = GetString("InstallationMethodDescription103")
                        End Select
                        item4 = GetString("NumberOfCircuitsOrMurticoreCables") & " = " & NumberOfCircuits
                    Case Else
                        item4 = GetString("NumberOfCircuitsOrMurticoreCables") & " = " & NumberOfCircuits
                End Select

                ' A slot holding Nothing is skipped as well, because VB string comparison treats
                ' Nothing as equal to "".
                If item1 <> "" Then Description.Add(item1)
                If item2 <> "" Then Description.Add(item2)
                If item3 <> "" Then Description.Add(item3)
                If item4 <> "" Then Description.Add(item4)
                If item5 <> "" Then Description.Add(item5)
                If item6 <> "" Then Description.Add(item6)
                If item7 <> "" Then Description.Add(item7)
            End Get
        End Property

        ''' <summary>
        ''' Names the current-rating table and column for this grouping as "Table &lt;id&gt; col.
        ''' &lt;n&gt;", or returns "Manufacturer data". GetTablesK1ColumnID parses its column from
        ''' this text, so it depends on the "col. n" ending.
        ''' </summary>
        Public Overrides ReadOnly Property TableNameUsedToGetImax As String
            Get
                Dim tableNumber As String
                ' Cables with CableRatedVoltage.V2 above 1 and solar cables skip the lookup
                ' entirely. Their result has no "col.", so GetTablesK1ColumnID returns 0 for them.
                If CableType.CableRatedVoltage.V2 > 1 Then Return "Manufacturer data"
                If CableType.IsSolarCable Then Return "Manufacturer data"
                ' Stays as the result for any InstallationMethod that the main Select below has no
                ' case for.
                tableNumber = "!!!"

                ' Flat cables with a protective conductor use table 4D5 whatever the insulation,
                ' phases or conductor. They return before the aluminium renaming at the end, so
                ' their name never becomes 4H5. Under Table4D5, item numbers other than 100 to 102
                ' fall to column 5.
                If CableType.FlatCableWithProtectiveConductor = True Then
                    Select Case InstallationMethod
                        Case BS7671_InstallationMethod.Table4D5
                            Select Case InstallationMethodItemNo
                                Case 100 'In Conduit or Trunking
                                    tableNumber = "4D5 col. 2"
                                Case 101 'Clipped Direct
                                    tableNumber = "4D5 col. 3"
                                Case 102 'On Masonary Wall
                                    tableNumber = "4D5 col. 4"
                                Case Else 'In free Air
                                    tableNumber = "4D5 col. 5"
                            End Select
                        ' Outside Table4D5, method C maps to column 6, and every other method, A,
                        ' B and D to G included, maps to column 7.
                        Case BS7671_InstallationMethod.C
                            tableNumber = "4D5 col. 6"
                        Case Else 'In free Air
                            tableNumber = "4D5 col. 7"
                    End Select
                    Return "Table " & tableNumber
                End If

                ' Main lookup. PVC gives a 4D id and any other insulation a 4E id. CablePoles = 1
                ' against any other value chooses the single-core or multicore table, and method C
                ' and later also read armour. The column comes from the method and from Phases = 1
                ' against any other value, including 0. Method A uses columns 2 and 3, and B uses
                ' columns 4 and 5 of the same tables.
                Select Case InstallationMethod
                    Case BS7671_InstallationMethod.A
                        Select Case Insulation
                            Case CableInsulation.PVC
                                If CablePoles = 1 Then '1 core cable
                                    If Phases = 1 Then
                                        tableNumber = "4D1A col. 2"
                                    Else
                                        tableNumber = "4D1A col. 3"
                                    End If
                                Else '2, 3 and 4 core cables
                                    If Phases = 1 Then
                                        tableNumber = "4D2A col. 2"
                                    Else
                                        tableNumber = "4D2A col. 3"
                                    End If
                                End If
                            Case Else
                                If CablePoles = 1 Then '1 core cable
                                    If Phases = 1 Then
                                        tableNumber = "4E1A col. 2"
                                    Else
                                        tableNumber = "4E1A col. 3"
                                    End If
                                Else '2, 3 and 4 core cables
                                    If Phases = 1 Then
                                        tableNumber = "4E2A col. 2"
                                    Else
                                        tableNumber = "4E2A col. 3"
                                    End If
                                End If
                        End Select
                    Case BS7671_InstallationMethod.B
                        Select Case Insulation
                            Case CableInsulation.PVC
                                If CablePoles = 1 Then '1 core cable
                                    If Phases = 1 Then
                                        tableNumber = "4D1A col. 4"
                                    Else
                                        tableNumber = "4D1A col. 5"
                                    End If
                                Else '2, 3 and 4 core cables
                                    If Phases = 1 Then
                                        tableNumber = "4D2A col. 4"
                                    Else
                                        tableNumber = "4D2A col. 5"
                                    End If
                                End If
                            Case Else
                                If CablePoles = 1 Then '1 core cable
                                    If Phases = 1 Then
                                        tableNumber = "4E1A col. 4"
                                    Else
                                        tableNumber = "4E1A col. 5"
                                    End If
                                Else '2, 3 and 4 core cables
                                    If Phases = 1 Then
                                        tableNumber = "4E2A col. 4"
                                    Else
                                        tableNumber = "4E2A col. 5"
                                    End If
                                End If
                        End Select
                    ' Method C is the first method to read armour. Armoured multicore cables move
                    ' to 4D4A or 4E4A columns 2 and 3, and armoured single-core cables with
                    ' non-PVC insulation move to 4E3A. PVC single-core cables use 4D1A whether
                    ' armoured or not.
                    Case BS7671_InstallationMethod.C
                        Select Case Insulation
                            Case CableInsulation.PVC
                                If CablePoles = 1 Then '1 core cable
                                    If Phases = 1 Then
                                        tableNumber = "4D1A col. 6"
                                    Else
                                        tableNumber = "4D1A col. 7"
                                    End If
                                Else '2, 3 and 4 core cables
                                    If CableType.IsArmoured Then
                                        If Phases = 1 Then
                                            tableNumber = "4D4A col. 2"
                                        Else
                                            tableNumber = "4D4A col. 3"
                                        End If
                                    Else
                                        If Phases = 1 Then
                                            tableNumber = "4D2A col. 6"
                                        Else
                                            tableNumber = "4D2A col. 7"
                                        End If
                                    End If
                                End If
                            Case Else
                                If CablePoles = 1 Then '1 core cable
                                    If CableType.IsArmoured Then
                                        If Phases = 1 Then
                                            tableNumber = "4E3A col. 2"
                                        Else
                                            tableNumber = "4E3A col. 3"
                                        End If
                                    Else
                                        If Phases = 1 Then
                                            tableNumber = "4E1A col. 6"
                                        Else
                                            tableNumber = "4E1A col. 7"
                                        End If
                                    End If
                                Else '2, 3 and 4 core cables
                                    ' Example: XLPE, CablePoles = 3, armoured, Phases = 3 gives
                                    ' "4E4A col. 3". With an aluminium conductor the rename below
                                    ' makes it "Table 4J4A col. 3", and GetTablesK1ColumnID then
                                    ' returns 2.
                                    If CableType.IsArmoured Then
                                        If Phases = 1 Then
                                            tableNumber = "4E4A col. 2"
                                        Else
                                            tableNumber = "4E4A col. 3"
                                        End If
                                    Else
                                        If Phases = 1 Then
                                            tableNumber = "4E2A col. 6"
                                        Else
                                            tableNumber = "4E2A col. 7"
                                        End If
                                    End If
                                End If
                        End Select
                    ' Method D reads only insulation and phases, never core count or armour, and
                    ' always uses columns 6 and 7 of 4D4A or 4E4A.
                    Case BS7671_InstallationMethod.D
                        Select Case Insulation
                            Case CableInsulation.PVC
                                If Phases = 1 Then
                                    tableNumber = "4D4A col. 6"
                                Else
                                    tableNumber = "4D4A col. 7"
                                End If
                            Case Else
                                If Phases = 1 Then
                                    tableNumber = "4E4A col. 6"
                                Else
                                    tableNumber = "4E4A col. 7"
                                End If
                        End Select
                    ' Method E ignores core count. Armour alone chooses between 4D4A/4E4A columns
                    ' 4 and 5 and the multicore 4D2A/4E2A columns 8 and 9.
                    Case BS7671_InstallationMethod.E
                        Select Case Insulation
                            Case CableInsulation.PVC
                                If CableType.IsArmoured Then
                                    If Phases = 1 Then
                                        tableNumber = "4D4A col. 4"
                                    Else
                                        tableNumber = "4D4A col. 5"
                                    End If
                                Else
                                    If Phases = 1 Then
                                        tableNumber = "4D2A col. 8"
                                    Else
                                        tableNumber = "4D2A col. 9"
                                    End If
                                End If
                            Case Else
                                If CableType.IsArmoured Then
                                    If Phases = 1 Then
                                        tableNumber = "4E4A col. 4"
                                    Else
                                        tableNumber = "4E4A col. 5"
                                    End If
                                Else
                                    If Phases = 1 Then
                                        tableNumber = "4E2A col. 8"
                                    Else
                                        tableNumber = "4E2A col. 9"
                                    End If
                                End If
                        End Select
                    ' Method F: single-phase takes one column, while multi-phase splits on
                    ' formation, with Line taking the lower column and any other formation the
                    ' next one. For example, PVC unarmoured with Phases = 3 in trefoil gives "4D1A
                    ' col. 10".
                    Case BS7671_InstallationMethod.F
                        Select Case Insulation
                            Case CableInsulation.PVC
                                If CableType.IsArmoured Then
                                    If Phases = 1 Then
                                        tableNumber = "4D3A col. 4"
                                    Else
                                        If AirSingleCoreCableArrangment = SingleCoreCableFormations.Line Then
                                            tableNumber = "4D3A col. 5"
                                        Else
                                            tableNumber = "4D3A col. 6"
                                        End If
                                    End If
                                Else
                                    If Phases = 1 Then
                                        tableNumber = "4D1A col. 8"
                                    Else
                                        If AirSingleCoreCableArrangment = SingleCoreCableFormations.Line Then
                                            tableNumber = "4D1A col. 9"
                                        Else
                                            tableNumber = "4D1A col. 10"
                                        End If
                                    End If
                                End If
                            Case Else
                                If CableType.IsArmoured Then
                                    ' Only the non-PVC armoured case reads AirClearance. Touching
                                    ' follows the formation pattern in columns 4 to 6. Any other
                                    ' clearance switches to tray direction, with Horizontal
                                    ' picking column 9 or 11 and anything else 10 or 12, the same
                                    ' 4E3A columns method G reaches through
                                    ' SingleCoreFlatMethod_G.
                                    Select Case AirClearance
                                        Case AirClearances.Touching
                                            If Phases = 1 Then
                                                tableNumber = "4E3A col. 4"
                                            Else
                                                Select Case AirSingleCoreCableArrangment
                                                    Case SingleCoreCableFormations.Line
                                                        tableNumber = "4E3A col. 5"
                                                    Case Else
                                                        tableNumber = "4E3A col. 6"
                                                End Select
                                            End If
                                        Case Else
                                            If Phases = 1 Then
                                                Select Case CableTraysRunning
                                                    Case CableTraysRunnings.Horizontal
                                                        tableNumber = "4E3A col. 9"
                                                    Case Else
                                                        tableNumber = "4E3A col. 10"
                                                End Select
                                            Else
                                                Select Case CableTraysRunning
                                                    Case CableTraysRunnings.Horizontal
                                                        tableNumber = "4E3A col. 11"
                                                    Case Else
                                                        tableNumber = "4E3A col. 12"
                                                End Select
                                            End If
                                    End Select
                                Else
                                    If Phases = 1 Then
                                        tableNumber = "4E1A col. 8"
                                    Else
                                        If AirSingleCoreCableArrangment = SingleCoreCableFormations.Line Then
                                            tableNumber = "4E1A col. 9"
                                        Else
                                            tableNumber = "4E1A col. 10"
                                        End If
                                    End If
                                End If
                        End Select
                    ' Method G reads SingleCoreFlatMethod_G: Horizontal picks the odd column and
                    ' any other value the next even one. Unarmoured cables do not read Phases, so
                    ' single-phase and multi-phase share columns 11 and 12.
                    Case BS7671_InstallationMethod.G
                        Select Case Insulation
                            Case CableInsulation.PVC
                                If CableType.IsArmoured Then
                                    If Phases = 1 Then
                                        If SingleCoreFlatMethod_G = SingleCoreFlatSpaced.Horizontal Then
                                            tableNumber = "4D3A col. 9"
                                        Else
                                            tableNumber = "4D3A col. 10"
                                        End If
                                    Else
                                        If SingleCoreFlatMethod_G = SingleCoreFlatSpaced.Horizontal Then
                                            tableNumber = "4D3A col. 11"
                                        Else
                                            tableNumber = "4D3A col. 12"
                                        End If
                                    End If
                                Else
                                    If SingleCoreFlatMethod_G = SingleCoreFlatSpaced.Horizontal Then
                                        tableNumber = "4D1A col. 11"
                                    Else
                                        tableNumber = "4D1A col. 12"
                                    End If
                                End If
                            Case Else
                                If CableType.IsArmoured Then
                                    If Phases = 1 Then
                                        If SingleCoreFlatMethod_G = SingleCoreFlatSpaced.Horizontal Then
                                            tableNumber = "4E3A col. 9"
                                        Else
                                            tableNumber = "4E3A col. 10"
                                        End If
                                    Else
                                        If SingleCoreFlatMethod_G = SingleCoreFlatSpaced.Horizontal Then
                                            tableNumber = "4E3A col. 11"
                                        Else
                                            tableNumber = "4E3A col. 12"
                                        End If
                                    End If
                                Else
                                    If SingleCoreFlatMethod_G = SingleCoreFlatSpaced.Horizontal Then
                                        tableNumber = "4E1A col. 11"
                                    Else
                                        tableNumber = "4E1A col. 12"
                                    End If
                                End If
                        End Select
                End Select

                ' Aluminium conductors swap the copper ids for the aluminium ones, 4D to 4H and 4E
                ' to 4J, keeping the column, so "4D2A col. 7" becomes "4H2A col. 7". The second
                ' test cannot match an id the first just renamed, since 4H contains no 4E. "!!!"
                ' and other conductors pass through unchanged.
                If CableType.Conductor = CableConductor.Aluminium Then
                    If tableNumber.Contains("4D") Then tableNumber = tableNumber.Replace("4D", "4H")
                    If tableNumber.Contains("4E") Then tableNumber = tableNumber.Replace("4E", "4J")
                End If
                Return "Table " & tableNumber
            End Get
        End Property

        ''' <summary>
        ''' Turns the column in NameOfTableVoltageDrop into a zero-based index: "Table 4D1B col. 8"
        ''' yields 7. A name without "col." returns 0, the default value of itemCol.
        ''' </summary>
        Public ReadOnly Property ColumnOfTableVoltageDrop() As Integer
            Get
                Dim itemCol As Integer, itemPosition As Integer

                Dim itemName As String = NameOfTableVoltageDrop
                If itemName.Contains("col.") = True Then
                    itemPosition = itemName.IndexOf("col.") + 4
                    ' Substring gives the text after "col.", such as " 8", and the implicit
                    ' String-to-Integer conversion accepts the leading space.
                    itemCol = itemName.Substring(itemPosition)
                    itemCol = itemCol - 1
                End If
                Return itemCol
            End Get
        End Property

        ''' <summary>
        ''' Names the voltage-drop table and column in the same "Table &lt;id&gt; col. &lt;n&gt;"
        ''' form. It always picks a 4D id first and renames it afterwards for XLPE and aluminium.
        ''' Flat cables with a protective conductor return "Table 4D5 col. 8" at once, before any
        ''' renaming.
        ''' </summary>
        Public ReadOnly Property NameOfTableVoltageDrop() As String
            Get
                Dim tableNumber As String
                If CableType.FlatCableWithProtectiveConductor = True Then Return "Table 4D5 col. 8"

                ' Kept for any InstallationMethod with no case below; Table4D5 for a non-flat
                ' cable is one of these.
                tableNumber = "!!!"
                Select Case InstallationMethod
                    ' Methods A and B ignore armour and clearance and use 4D1B or 4D2B.
                    ' Multi-phase single-core cables go to column 6 and multi-phase multicore
                    ' cables to column 4.
                    Case BS7671_InstallationMethod.A, BS7671_InstallationMethod.B
                        If CablePoles = 1 Then '1 core cable
                            If Phases = 1 Then
                                tableNumber = "4D1B col. 3"
                            Else
                                tableNumber = "4D1B col. 6"
                            End If
                        Else '2, 3 and 4 core cables
                            If Phases = 1 Then
                                tableNumber = "4D2B col. 3"
                            Else
                                tableNumber = "4D2B col. 4"
                            End If
                        End If
                    ' C, F and G share one mapping. Single-core cables split on armour (4D3B or
                    ' 4D1B), then phases, then AirClearance. Touching with Trefoil gives the lower
                    ' column, touching with any other formation the next, and any other clearance
                    ' the last column of the group. Multicore cables read only armour and phases.
                    Case BS7671_InstallationMethod.C, BS7671_InstallationMethod.F, BS7671_InstallationMethod.G

                        If CablePoles = 1 Then '1 core cable
                            If CableType.IsArmoured = True Then
                                If Phases = 1 Then
                                    If AirClearance = AirClearances.Touching Then
                                        tableNumber = "4D3B col. 3"
                                    Else
                                        tableNumber = "4D3B col. 4"
                                    End If
                                Else
                                    Select Case AirClearance
                                        Case AirClearances.Touching
                                            If AirSingleCoreCableArrangment = SingleCoreCableFormations.Trefoil Then
                                                tableNumber = "4D3B col. 5"
                                            Else
                                                tableNumber = "4D3B col. 6"
                                            End If
                                        Case Else
                                            tableNumber = "4D3B col. 7"
                                    End Select
                                End If
                            Else
                                If Phases = 1 Then
                                    If AirClearance = AirClearances.Touching Then
                                        tableNumber = "4D1B col. 4"
                                    Else
                                        tableNumber = "4D1B col. 5"
                                    End If
                                Else
                                    ' Example: unarmoured single-core, Phases = 3, touching, line
                                    ' formation gives "4D1B col. 8". With XLPE it becomes "Table
                                    ' 4E1B col. 8", and ColumnOfTableVoltageDrop returns 7.
                                    Select Case AirClearance
                                        Case AirClearances.Touching
                                            If AirSingleCoreCableArrangment = SingleCoreCableFormations.Trefoil Then
                                                tableNumber = "4D1B col. 7"
                                            Else
                                                tableNumber = "4D1B col. 8"
                                            End If
                                        Case Else
                                            tableNumber = "4D1B col. 9"
                                    End Select
                                End If
                            End If
                        Else '2, 3 and 4 core cables
                            If CableType.IsArmoured = True Then
                                If Phases = 1 Then
                                    tableNumber = "4D4B col. 3"
                                Else
                                    tableNumber = "4D4B col. 4"
                                End If
                            Else
                                If Phases = 1 Then
                                    tableNumber = "4D2B col. 3"
                                Else
                                    tableNumber = "4D2B col. 4"
                                End If
                            End If
                        End If
                    ' Method D always uses 4D4B and reads only Phases.
                    Case BS7671_InstallationMethod.D
                        If Phases = 1 Then
                            tableNumber = "4D4B col. 3"
                        Else
                            tableNumber = "4D4B col. 4"
                        End If

                    ' Method E picks 4D4B for armoured and 4D2B for unarmoured cables without
                    ' reading core count.
                    Case BS7671_InstallationMethod.E
                        If CableType.IsArmoured = True Then
                            If Phases = 1 Then
                                tableNumber = "4D4B col. 3"
                            Else
                                tableNumber = "4D4B col. 4"
                            End If
                        Else
                            If Phases = 1 Then
                                tableNumber = "4D2B col. 3"
                            Else
                                tableNumber = "4D2B col. 4"
                            End If
                        End If
                End Select
                ' Only XLPE moves 4D to 4E here, and other insulation keeps the 4D id. This step
                ' must run before the aluminium step. An aluminium XLPE "4D1B" first becomes
                ' "4E1B" and then "4J1B", whereas the reverse order would leave it at "4H1B".
                If Insulation = CableInsulation.XLPE Then
                    If tableNumber.Contains("4D") Then tableNumber = tableNumber.Replace("4D", "4E")
                End If
                If CableType.Conductor = CableConductor.Aluminium Then
                    If tableNumber.Contains("4D") Then tableNumber = tableNumber.Replace("4D", "4H")
                    If tableNumber.Contains("4E") Then tableNumber = tableNumber.Replace("4E", "4J")
                End If

                Return "Table " & tableNumber
            End Get
        End Property

        ''' <summary>
        ''' Returns a current-rating array using the same id letters as the name properties, chosen
        ''' only from conductor, insulation, core count and armour; InstallationMethod is not read.
        ''' Copper gives 4D/4E and any other conductor 4H/4J. PVC gives 4D/4H and other insulation
        ''' 4E/4J. Single-core armoured ends in 3A, single-core unarmoured 1A, multicore armoured 4A
        ''' and multicore unarmoured 2A.
        ''' </summary>
        Public Overrides Function GetTableWithCablesImax() As Double(,)
            ' Flat cables with a protective conductor get the 4D5 array for any conductor or
            ' insulation; TableVoltageDrop returns this same array for them.
            If CableType.FlatCableWithProtectiveConductor = True Then Return Get_Table_4D5
            Select Case CableType.Conductor
                Case CableConductor.Copper
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If CablePoles = 1 Then
                                If CableType.IsArmoured Then
                                    Return Get_Table_4D3A
                                Else
                                    Return Get_Table_4D1A
                                End If
                            Else '2, 3 and 4 core cables
                                If CableType.IsArmoured Then
                                    Return Get_Table_4D4A
                                Else
                                    Return Get_Table_4D2A
                                End If
                            End If
                        Case Else
                            If CablePoles = 1 Then
                                '1 core cable
                                If CableType.IsArmoured Then
                                    Return Get_Table_4E3A
                                Else
                                    Return Get_Table_4E1A
                                End If
                            Else '2, 3 and 4 core cables
                                If CableType.IsArmoured Then
                                    Return Get_Table_4E4A
                                Else
                                    Return Get_Table_4E2A
                                End If
                            End If
                    End Select

                ' Every conductor other than Copper falls to the aluminium 4H and 4J arrays.
                Case Else
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If CablePoles = 1 Then
                                '1 core cable
                                If CableType.IsArmoured Then
                                    Return Get_Table_4H3A
                                Else
                                    Return Get_Table_4H1A
                                End If
                            Else '2, 3 and 4 core cables
                                If CableType.IsArmoured Then
                                    Return Get_Table_4H4A
                                Else
                                    Return Get_Table_4H2A
                                End If
                            End If
                        Case Else
                            If CablePoles = 1 Then
                                '1 core cable
                                If CableType.IsArmoured Then
                                    Return Get_Table_4J3A
                                Else
                                    Return Get_Table_4J1A
                                End If
                            Else '2, 3 and 4 core cables
                                If CableType.IsArmoured Then
                                    Return Get_Table_4J4A
                                Else
                                    Return Get_Table_4J2A
                                End If
                            End If
                    End Select
            End Select
        End Function


        ''' <summary>
        ''' Mirrors GetTableWithCablesImax with the B arrays. It makes the same conductor,
        ''' insulation (PVC against anything else), core-count and armour decisions and again does
        ''' not read InstallationMethod.
        ''' </summary>
        Public Function TableVoltageDrop() As Double(,)
            If CableType.FlatCableWithProtectiveConductor = True Then Return Get_Table_4D5
            Select Case CableType.Conductor
                Case CableConductor.Copper
                    If Insulation = CableInsulation.PVC Then
                        If CablePoles = 1 Then '1 core cable
                            If CableType.IsArmoured Then
                                Return Get_Table_4D3B
                            Else
                                Return Get_Table_4D1B
                            End If
                        Else '2, 3 and 4 core cables
                            If CableType.IsArmoured Then
                                Return Get_Table_4D4B
                            Else
                                Return Get_Table_4D2B
                            End If
                        End If
                    Else
                        If CablePoles = 1 Then '1 core cable
                            If CableType.IsArmoured Then
                                Return Get_Table_4E3B
                            Else
                                Return Get_Table_4E1B
                            End If
                        Else '2, 3 and 4 core cables
                            If CableType.IsArmoured Then
                                Return Get_Table_4E4B
                            Else
                                Return Get_Table_4E2B
                            End If
                        End If
                    End If
                Case Else
                    If Insulation = CableInsulation.PVC Then
                        If CablePoles = 1 Then '1 core cable
                            If CableType.IsArmoured Then
                                Return Get_Table_4H3B
                            Else
                                Return Get_Table_4H1B
                            End If
                        Else '2, 3 and 4 core cables
                            If CableType.IsArmoured Then
                                Return Get_Table_4H4B
                            Else
                                Return Get_Table_4H2B
                            End If
                        End If
                    Else
                        If CablePoles = 1 Then '1 core cable
                            If CableType.IsArmoured Then
                                Return Get_Table_4J3B
                            Else
                                Return Get_Table_4J1B
                            End If
                        Else '2, 3 and 4 core cables
                            If CableType.IsArmoured Then
                                Return Get_Table_4J4B
                            Else
                                Return Get_Table_4J2B
                            End If
                        End If
                    End If
            End Select

        End Function

        ''' <summary>
        ''' Same parsing as ColumnOfTableVoltageDrop, applied to TableNameUsedToGetImax. "Table 4E1A
        ''' col. 10" yields 9 and "Table 4D5 col. 2" yields 1. "Manufacturer data" or any other name
        ''' without "col." yields 0.
        ''' </summary>
        Public Overrides Function GetTablesK1ColumnID() As Integer
            Dim itemCol As Integer, itemPosition As Integer

            Dim itemName As String = TableNameUsedToGetImax
            If itemName.Contains("col.") = True Then
                itemPosition = itemName.IndexOf("col.") + 4
                ' Relies on the implicit conversion of text such as " 10" to an Integer.
                itemCol = itemName.Substring(itemPosition)
                itemCol = itemCol - 1
            End If
            Return itemCol
        End Function

        ''' <summary>
        ''' Names the factor table by method. D, E and F each have their own table, G returns "-" in
        ''' place of a table name, and A, B, C, Table4D5 and any other method get 4C1.
        ''' </summary>
        Public Overrides ReadOnly Property TableFactorH As String
            Get
                Select Case InstallationMethod
                    Case BS7671_InstallationMethod.D
                        Return "Table 4C2"
                    Case BS7671_InstallationMethod.E
                        Return "Table 4C4"
                    Case BS7671_InstallationMethod.F
                        Return "Table 4C5"
                    Case BS7671_InstallationMethod.G
                        Return "-"
                    Case Else
                        Return "Table 4C1"
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Only method D, whose description shows a ground temperature, gets table 4B2; every other
        ''' method gets 4B1.
        ''' </summary>
        Public Overrides ReadOnly Property TableFactorThita() As String
            Get
                Select Case InstallationMethod
                    Case BS7671_InstallationMethod.D

                        Return "Table 4B2"
                    Case Else
                        Return "Table 4B1"
                End Select
            End Get
        End Property

        Public Overrides ReadOnly Property TableFactorG() As String
            Get
                Dim tableNumber As String = "!!!"
                Return "Table " & tableNumber
            End Get
        End Property

        Public Overrides ReadOnly Property TableFactorD() As String
            Get
                Dim tableNumber As String = "!!!"

                Return "Table " & tableNumber
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Builds the array on the first read and stores it in the shared
        ''' CurrentCarryingCapacity_Table_4H1A field. Later reads from any instance return that same
        ''' array object without rebuilding it, so writing into the returned array changes what
        ''' every later read sees.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4H1A As Double(,)
            Get
                If CurrentCarryingCapacity_Table_4H1A Is Nothing Then
                    ' Bounds (11, 13) give 12 rows of 14 entries. Row 0 lists 14 ascending values
                    ' from 50 to 1200, and rows 1 to 11 hold one value for each of those entries,
                    ' with 0 where a row has none. Under the "col. n" minus 1 indexing of
                    ' GetTablesK1ColumnID, "col. 2" gives index 1 and "col. 12" gives 11, the
                    ' highest first index here.
                    Dim table(11, 13) As Double
                    table(0, 0) = 50
                    table(0, 1) = 70
                    table(0, 2) = 95
                    table(0, 3) = 120
                    table(0, 4) = 150
                    table(0, 5) = 185
                    table(0, 6) = 240
                    table(0, 7) = 300
                    table(0, 8) = 380
                    table(0, 9) = 480
                    table(0, 10) = 600
                    table(0, 11) = 740
                    table(0, 12) = 960
                    table(0, 13) = 1200
                    table(1, 0) = 93
                    table(1, 1) = 118
                    table(1, 2) = 142
                    table(1, 3) = 164
                    table(1, 4) = 189
                    table(1, 5) = 215
                    table(1, 6) = 252
                    table(1, 7) = 289
                    ' Rows 1 and 2 end after the eighth entry (300), and their remaining six
                    ' entries are 0.
                    table(1, 8) = 0
                    table(1, 9) = 0
                    table(1, 10) = 0
                    table(1, 11) = 0
                    table(1, 12) = 0
                    table(1, 13) = 0
                    table(2, 0) = 84
                    table(2, 1) = 107
                    table(2, 2) = 129
                    table(2, 3) = 149
                    table(2, 4) = 170
                    table(2, 5) = 194
                    table(2, 6) = 227
                    table(2, 7) = 261
                    table(2, 8) = 0
                    table(2, 9) = 0
                    table(2, 10) = 0
                    table(2, 11) = 0
                    table(2, 12) = 0
                    table(2, 13) = 0
                    table(3, 0) = 118
                    table(3, 1) = 150
                    table(3, 2) = 181
                    table(3, 3) = 210
                    table(3, 4) = 234
                    table(3, 5) = 266
                    table(3, 6) = 312
                    table(3, 7) = 358
                    table(3, 8) = 413
                    table(3, 9) = 477
                    table(3, 10) = 545
                    ' Rows 3 and 4 end after the eleventh entry (600), and their last three
                    ' entries are 0. Rows 5 to 11 fill all 14 entries.
                    table(3, 11) = 0
                    table(3, 12) = 0
                    table(3, 13) = 0
                    table(4, 0) = 104
                    table(4, 1) = 133
                    table(4, 2) = 161
                    table(4, 3) = 186
                    table(4, 4) = 204
                    table(4, 5) = 230
                    table(4, 6) = 269
                    table(4, 7) = 306
                    table(4, 8) = 352
                    table(4, 9) = 405
                    table(4, 10) = 462
                    table(4, 11) = 0
                    table(4, 12) = 0
                    table(4, 13) = 0
                    table(5, 0) = 125
                    table(5, 1) = 160
                    table(5, 2) = 195
                    table(5, 3) = 226
                    table(5, 4) = 261
                    table(5, 5) = 298
                    table(5, 6) = 352
                    table(5, 7) = 406
                    table(5, 8) = 511
                    table(5, 9) = 591
                    table(5, 10) = 679
                    table(5, 11) = 771
                    table(5, 12) = 900
                    table(5, 13) = 1022
                    table(6, 0) = 110
                    table(6, 1) = 140
                    table(6, 2) = 170
                    table(6, 3) = 197
                    table(6, 4) = 227
                    table(6, 5) = 259
                    table(6, 6) = 305
                    table(6, 7) = 351
                    table(6, 8) = 472
                    table(6, 9) = 546
                    table(6, 10) = 626
                    table(6, 11) = 709
                    table(6, 12) = 823
                    table(6, 13) = 926
                    table(7, 0) = 149
                    table(7, 1) = 192
                    table(7, 2) = 235
                    table(7, 3) = 273
                    table(7, 4) = 316
                    table(7, 5) = 363
                    table(7, 6) = 430
                    table(7, 7) = 497
                    table(7, 8) = 543
                    table(7, 9) = 629
                    table(7, 10) = 722
                    table(7, 11) = 820
                    table(7, 12) = 953
                    table(7, 13) = 1073
                    table(8, 0) = 133
                    table(8, 1) = 173
                    table(8, 2) = 212
                    table(8, 3) = 247
                    table(8, 4) = 287
                    table(8, 5) = 330
                    table(8, 6) = 392
                    table(8, 7) = 455
                    table(8, 8) = 502
                    table(8, 9) = 582
                    table(8, 10) = 669
                    table(8, 11) = 761
                    table(8, 12) = 886
                    table(8, 13) = 999
                    table(9, 0) = 128
                    table(9, 1) = 166
                    table(9, 2) = 203
                    table(9, 3) = 237
                    table(9, 4) = 274
                    table(9, 5) = 316
                    table(9, 6) = 375
                    table(9, 7) = 434
                    table(9, 8) = 507
                    table(9, 9) = 590
                    table(9, 10) = 680
                    table(9, 11) = 776
                    table(9, 12) = 907
                    table(9, 13) = 1026
                    table(10, 0) = 169
                    table(10, 1) = 217
                    table(10, 2) = 265
                    table(10, 3) = 308
                    table(10, 4) = 356
                    table(10, 5) = 407
                    table(10, 6) = 482
                    table(10, 7) = 557
                    table(10, 8) = 625
                    table(10, 9) = 726
                    table(10, 10) = 837
                    table(10, 11) = 956
                    table(10, 12) = 1125
                    table(10, 13) = 1293
                    table(11, 0) = 152
                    table(11, 1) = 196
                    table(11, 2) = 241
                    table(11, 3) = 282
                    table(11, 4) = 327
                    table(11, 5) = 376
                    table(11, 6) = 447
                    table(11, 7) = 519
                    table(11, 8) = 584
                    table(11, 9) = 680
                    table(11, 10) = 787
                    table(11, 11) = 902
                    table(11, 12) = 1066
                    table(11, 13) = 1229
                    ' The field is set only after every entry is filled, so the Is Nothing test
                    ' above fails from then on and the table is not rebuilt.
                    CurrentCarryingCapacity_Table_4H1A = table
                End If
                Return CurrentCarryingCapacity_Table_4H1A
            End Get
        End Property

End Class
#End Region

End Namespace
