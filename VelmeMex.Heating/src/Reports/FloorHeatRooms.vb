' Builds a paginated report section listing, for each room that has floor heating, its room data,
' a table of its heating circuits and a heat output summary. The constructor caches the localized
' strings, the project, its report settings and the unit labels. FillContent runs later through
' the deferred production interface and rebuilds the whole content from those cached values. For
' each room it adds a bookmark, a project header table, three body tables separated by small
' spacer paragraphs, and a page break between rooms.
Imports VelmeMex.Heating.Elements

Namespace Reports
''' <summary> The floor heating rooms report class </summary>
Public Class FloorHeatRooms
    Inherits VelmeMex.Documents.Section
    Implements VelmeMex.Documents.IDeferredProduction


    'summary Required for localized string retrieval </summary>
    Private _strings As VelmeMex.Localization.LocalizedStrings

    'summary The Document in which this section is placed. (To access the styles) </summary>
    Private _doc As VelmeMex.Documents.Document

    ''' <summary> The report settings </summary>
    Private _RS As VelmeMex.Reports.Settings

    ''' <summary> The Heating Project </summary>
    Private _project As HeatingProject

    ''' <summary>
    ''' Unit labels for each quantity shown in the tables, filled once in the constructor from the
    ''' project's unit settings so every table row uses the same text; they stay empty strings until
    ''' then.
    ''' </summary>
    Private _unitA As String = ""
    Private _unitG As String = ""
    Private _unitR As String = ""
    Private _unitHF As String = ""
    Private _unitL As String = ""
    Private _unitP As String = ""
    Private _unitPD As String = ""
    Private _unitRb As String = ""
    Private _unitT As String = ""
    Private _unitV As String = ""

    'summary Constructor. Needed to initialize style & orientation </summary>
    Public Sub New(ByVal document As VelmeMex.Documents.Document,
                   ByVal project As HeatingProject)
        ' Every page of this section is portrait A4; the page net width used by all tables below
        ' follows from this choice.
        MyBase.New(PageOrientation:=VelmeMex.Documents.Section.PageOrientations.Portrait,
                   PaperSize:=VelmeMex.Documents.Section.PaperSizes.A4)

        ' The string resource name is built from the runtime type name and the current application
        ' language, so renaming the class changes which localized string file is loaded.
        _strings = New VelmeMex.Localization.LocalizedStrings("Heating\rpt" & TypeName(Me) & "_" & VelmeMex.Applications.Application.Current.Language)

        Title = _strings.LocalizedString("%%Title%%")
        ' Even page count is forced, presumably so a following section begins on a consistent side
        ' when printed double-sided.
        ForceEvenPageCount = True

        _doc = document
        _project = project
        ' Report settings are read from the project once here; logo, footer, date text and office
        ' name all come from this object later.
        _RS = project.ReportSettings

        ' The second argument is False for every unit, so all ten descriptions are produced the
        ' same way and the column units stay consistent with each other.
        _unitA = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Area, False)
        _unitG = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_CircuitWaterFlowRate, False)
        _unitR = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_FrictionLoss, False)
        _unitHF = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_HeatFlowRate, False)
        _unitL = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Length, False)
        _unitP = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power, False)
        _unitPD = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop, False)
        _unitRb = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalResistance, False)
        _unitT = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Temperature, False)
        _unitV = VelmeMex.Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Velocity, False)
    End Sub

    'summary Fills in the section 'content </summary>
    Public Sub FillContent() Implements VelmeMex.Documents.IDeferredProduction.FillContent
        ' Content is cleared first, so calling FillContent again rebuilds the section instead of
        ' appending a second copy.
        MyBase.Content.Clear()
        Me.InitializeHeaderFooter()

        ''Title
        MyBase.Content.Add(VelmeMex.Documents.Template.ReportSectionTitle(_doc, Me.PageNetWidth, Me.Title, _strings.LocalizedString("%%Project%%"), _RS.Office & " " & _project.Name))

        ' Rooms are sorted by flat name only, so rooms within one flat keep the relative order
        ' returned by the project.
        Dim orderedRooms As List(Of Room) = _project.Rooms(Nothing, Nothing).ToList.OrderBy(Function(r As Room) r.ArchRoom.FlatName).ToList
        ' This predicate must mirror both skip conditions in the loop below; if they differ, the
        ' page break after the final printed room is either kept or dropped on the wrong room. It
        ' is Nothing when no room qualifies, and then the loop adds nothing.
        Dim lastReportedRoom As Room = orderedRooms.LastOrDefault(Function(r As Room) r.ArchRoom.Flat IsNot Nothing AndAlso Not (r.GetUFHCircuits.Count = 0 AndAlso r.UNDERFLOOR_Ld < 1))
        For Each room As Room In orderedRooms

            ' Rooms not assigned to a flat are skipped, and FlatName below relies on Flat being
            ' set.
            If room.ArchRoom.Flat Is Nothing Then Continue For

            ' A room is reported if it has at least one circuit or its Ld value is 1 or more; for
            ' example, no circuits and Ld 0.5 is skipped, while no circuits and Ld 2 is printed
            ' with empty circuit rows.
            If room.GetUFHCircuits.Count = 0 AndAlso room.UNDERFLOOR_Ld < 1 Then Continue For 'No underfloor for this room

            Dim FlatName As String = room.ArchRoom.Flat.Name
            ' The level name is read through the architectural element base type, which is where
            ' Floor is reached.
            Dim LevelName As String = DirectCast(room.ArchRoom, VelmeMex.Architectural.Elements.Element).Floor.Name

            ' The bookmark text joins section title, flat, level and room with " , ", giving one
            ' navigation entry per reported room.
            MyBase.Content.Add(New VelmeMex.Documents.Bookmark(String.Format("{0} , {1} , {2} , {3}", Title, room.ArchRoom.Flat.Name, LevelName, room.Name), _doc.GetStyle(VelmeMex.Documents.Style.StyleType.Bookmark)))


            ''''Table 0 - Header
            MyBase.Content.Add(GetHeaderTable)
            ' Single-space paragraphs in the extra small style act as narrow vertical gaps between
            ' tables.
            MyBase.Content.Add(New VelmeMex.Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall"), -1))
            '''' Room information
            MyBase.Content.Add(GetBody0Table(room, FlatName, LevelName))

            MyBase.Content.Add(New VelmeMex.Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall"), -1))
            MyBase.Content.Add(GetBody1Table(room))

            ''''Table 2 - Room Information
            MyBase.Content.Add(New VelmeMex.Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall"), -1))
            MyBase.Content.Add(GetBody2Table(room))

            ' The page break is left out only when this room is the last reported one in the ordered
            ' list, compared by reference.
            If room IsNot lastReportedRoom Then
                MyBase.Content.Add(New VelmeMex.Documents.PageBreak)
            End If


        Next

    End Sub

    ''' <summary>
    ''' Shows identification and design values of one room as label and value pairs laid out across
    ''' six columns.
    ''' </summary>
    Private Function GetBody0Table(room As Room, FlatName As String, LevelName As String) As VelmeMex.Documents.Table
        ' Six relative widths hold three label/value pairs per row, so the six pairs added below
        ' fill exactly two rows.
        Dim t As New VelmeMex.Documents.Table(Me.PageNetWidth, {17.0F, 16.0F, 18.0F, 16.0F, 17.0F, 16.0F})
        With t
            .Cell_ActiveStyle = _doc.GetStyle("HeaderSmall")
            ' KeepTogether keeps this short table from being split across a page break.
            .KeepTogether = True

            ''' Room information
            .AddCell(_strings.LocalizedString("%%Flat%%"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
            .AddCell(FlatName)
            .AddCell(_strings.LocalizedString("%%Level%%"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
            .AddCell(LevelName)
            .AddCell(_strings.LocalizedString("%%Room%%"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
            .AddCell(room.Name)
            .AddCell(VelmeMex.Applications.SimpleLocalization.L("Heat loss", "Θερμικές απώλειες"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
            ' QN is rounded to whole units with N0, while temperature uses one decimal and area
            ' two.
            .AddCell($"Q<sub>N</sub> = {room.QN:N0} {_unitP}")
            .AddCell(VelmeMex.Applications.SimpleLocalization.L("Room design temperature", "Θερμοκρασία σχεδιασμού"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
            .AddCell($"θ<sub>int</sub> = {room.Thita_I:N1} {_unitT}")
            .AddCell(VelmeMex.Applications.SimpleLocalization.L("Room surface", "Επιφάνεια δωματίου"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
            .AddCell($"A<sub>r</sub> = {room.Area:N2} {_unitA}")

        End With
        Return t
    End Function

    ''' <summary>
    ''' Builds the circuit table: a title row, a three-row column header, one row per circuit and a
    ''' totals row, across 23 columns.
    ''' </summary>
    Private Function GetBody1Table(room As Room) As VelmeMex.Documents.Table
        ' The 23 widths must match the cell count of every row built below, including the 23
        ' values returned by AddCircuitRow.
        Dim t As New VelmeMex.Documents.Table(Me.PageNetWidth, {2.0F, 4.0F, 4.0F, 12.0F, 5.0F, 5.0F, 4.0F, 4.0F, 4.0F, 4.0F, 4.0F, 4.0F, 4.0F, 4.0F, 4.0F, 4.0F, 4.0F, 4.0F, 3.0F, 5.0F, 4.0F, 4.0F, 4.0F})
        Dim ufcs As List(Of UnderfloorCircuit) = room.GetUFHCircuits
        With t
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
            ' Header cells inherit this back color until it is reset to Nothing before the data
            ' rows.
            .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor

            ' The title spans all 23 columns in a single row.
            .AddCell(_strings.LocalizedString("%%TableTitle1%%"), _doc.GetStyle("HeaderSmall"), , , VelmeMex.Documents.Style.VerticalAlignments.Center, 23, 1)

            ''' Circuit information
            .AddCell(_strings.LocalizedString("%%SortNo%%"), Nothing, , , , 1, 3)
            ' The first five header cells span three rows each, so the next two header rows fill
            ' only the remaining 18 columns.
            .AddCell(_strings.LocalizedString("%%Circuit%%"), Nothing, , , , 1, 3)
            .AddCell(VelmeMex.Applications.SimpleLocalization.L("Heated Floor", "Θερμαιν. δάπεδο"), Nothing, , , , 1, 3)
            .AddCell(_strings.LocalizedString("%%FloorMaterial%%"), Nothing, , , , 1, 3)
            .AddCell("DN", Nothing, , , , 1, 3)
            .AddCell("Αντίσταση")
            .AddCell(_strings.LocalizedString("%%TubesDistance%%"))
            .AddCell(_strings.LocalizedString("%%FloorHeatedArea%%"))
            .AddCell(_strings.LocalizedString("%%MaxFloorHeated%%"))
            .AddCell(_strings.LocalizedString("%%MeanFloorTemp%%"))
            .AddCell(_strings.LocalizedString("%%HeatRange%%"))
            .AddCell(_strings.LocalizedString("%%HeatDiff%%"))
            .AddCell(_strings.LocalizedString("%%ThermalFlow%%"))
            ' Tube length spans three columns because three length values sit beneath it; the
            ' pressure drop label likewise covers three columns.
            .AddCell(_strings.LocalizedString("%%TotalTubeLenght%%"), Nothing, , , , 3)
            .AddCell(_strings.LocalizedString("%%UpperYield%%"))
            .AddCell(_strings.LocalizedString("%%WaterSupply%%"))
            .AddCell(_strings.LocalizedString("%%WaterVelocity%%"))
            .AddCell(_strings.LocalizedString("%%Frictions%%"))
            .AddCell(_strings.LocalizedString("%%PressureDrop%%"), , , , , 3)

            ' Symbol row with 18 entries, one for each column not covered by the five row-spanning
            ' headers.
            .AddCells({"R<sub>λb</sub>", "VA", "A<sub>f</sub>", "θ<sub>fm,max</sub>", "θ<sub>fm</sub>", "Δθ", "Δθ<sub>H</sub>", "q", "L<sub>a,HR</sub>", "L<sub>HR</sub>", "L<sub>HK</sub>", "Q<sub>ot</sub>", "G", "V", "r", "r·L<sub>HK</sub>", "Δp<sub>valve</sub>", "Δp<sub>TA</sub>"},
                       _doc.GetStyle("HeaderExtraSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
            ' Unit row, also 18 entries, positioned under the symbols in the same order.
            .AddCells({_unitRb, _unitL, _unitA, _unitT, _unitT, _unitT, _unitT, _unitHF, _unitL, _unitL, _unitL, _unitP, _unitG, _unitV, _unitR, _unitPD, _unitPD, _unitPD},
                      _doc.GetStyle("ExtraSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor)
            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Right
            ' Each circuit's sort number is its index in the list plus one, found with IndexOf, so
            ' the first circuit is numbered 1.
            ufcs.ForEach(Sub(ufc As UnderfloorCircuit) .AddCells(AddCircuitRow(ufcs.IndexOf(ufc), ufc)))

            ' Add total row
            .AddCell(VelmeMex.Applications.SimpleLocalization.L("Totals", "Σύνολα"), , , , , 7)
            ' Sixteen cells complete the row: area sum, seven blanks, total pipe length sum, heat
            ' output sum, then six blanks; for no circuits the sums print as zero.
            .AddCells({String.Format("{0:N2}", ufcs.Sum(Function(e) e.Area)), "", "", "", "", "", "", "", String.Format("{0:N1}", ufcs.Sum(Function(e) e.TotalPipeLength)), String.Format("{0:N0}", ufcs.Sum(Function(e) e.Q_OT)),
                       "", "", "", "", "", ""})
        End With

        Return t
    End Function
    ''' <summary>
    ''' Returns one circuit's 23 formatted values in column order, mixing circuit, heating system
    ''' and pipe route data.
    ''' </summary>
    Private Function AddCircuitRow(indexOfUfc As Integer, roomUfc As UnderfloorCircuit) As String()

        ' Δθ is computed here as supply minus return temperature, for example 40 - 35 gives "5.0".
        Dim r() As String = {(indexOfUfc + 1).ToString, roomUfc.PipeRoute.Name, roomUfc.Name, roomUfc.FloorHeatingSystem.Name, roomUfc.FloorHeatingSystem.TubeShortName, roomUfc.FloorHeatingSystem.Rb.ToString("N3"), roomUfc.VA.ToString("N2"), roomUfc.Area.ToString("N2"),
                                                  String.Format("{0:N1}", roomUfc.thita_Fmax), String.Format("{0:N1}", roomUfc.thita_Fm), $"{(roomUfc.thita_V - roomUfc.thita_R).ToString("N1")}",
                                                  String.Format("{0:N1}", roomUfc.D_THITA_H), String.Format("{0:N1}", roomUfc.q0t), String.Format("{0:N1}", roomUfc.CircuitPipeLength),
                                                  String.Format("{0:N1}", roomUfc.ConnectionPipeLength), String.Format("{0:N1}", roomUfc.TotalPipeLength), String.Format("{0:N0}", roomUfc.Q_OT),
                                                  String.Format("{0:N2}", roomUfc.PipeRoute.G_loop), String.Format("{0:N2}", roomUfc.PipeRoute.V), String.Format("{0:N2}", roomUfc.PipeRoute.R), String.Format("{0:N2}", roomUfc.PipeRoute.TubeR),
                                                  String.Format("{0:N2}", roomUfc.PipeRoute.Z3_BAL), String.Format("{0:N2}", roomUfc.PipeRoute.PD_BAL)}
        Return r

    End Function

    ''' <summary>
    ''' Collects underfloor circuit pipe routes whose first circuit belongs to the given room,
    ''' matched by reference.
    ''' </summary>
    Private ReadOnly Property RoomUFPipeRoutes(room As Room) As List(Of PipeRoute)
        Get
            Dim l As New List(Of PipeRoute)
            For Each pr As PipeRoute In _project.PipeRoutes.Cast(Of PipeRoute).ToList
                If pr.RouteType = PipeRoute.RouteTypes.UnderFloorCircuit Then
                    If pr.UnderFloorCircuits.Count > 0 Then
                        ' Only the first circuit of each route is checked, so a route is assigned
                        ' to the room of its first circuit.
                        If pr.UnderFloorCircuits.ElementAtOrDefault(0).Room Is room Then l.Add(pr)
                    End If
                End If
            Next
            Return l
        End Get
    End Property

    ''' <summary>
    ''' Builds the floor heat output summary for one room in four columns: description, symbol,
    ''' value and unit.
    ''' </summary>
    Private Function GetBody2Table(room As Room) As VelmeMex.Documents.Table
        Dim t As New VelmeMex.Documents.Table(Me.PageNetWidth, {40.0F, 15.0F, 10.0F, 35.0F})
        Dim ufcs As List(Of UnderfloorCircuit) = room.GetUFHCircuits
        With t
            .KeepTogether = True
            'Title 2
            .AddCell(_strings.LocalizedString("%%TableTitle2%%"), _doc.GetStyle("HeaderSmall"), VelmeMex.Documents.Document.ReportTableHeaderColor, VelmeMex.Documents.Style.HorizontalAlignments.Center, VelmeMex.Documents.Style.VerticalAlignments.Center, 4)

            ' Area and total circuit output are summed over the same list used for the circuit
            ' table, so these figures agree with its totals row.
            AddRow(t, _strings.LocalizedString("%%T2R1%%"), "ΣA<sub>f</sub>", String.Format("{0:N2}", ufcs.Sum(Function(u) u.Area)), _unitA)
            AddRow(t, _strings.LocalizedString("%%T2R2%%"), "L<sub>d</sub>", String.Format("{0:N2}", room.UNDERFLOOR_Ld), _unitL)
            AddRow(t, _strings.LocalizedString("%%T2R3%%"), "ΣQ<sub>ot</sub>", String.Format("{0:N0}", ufcs.Sum(Function(u) u.Q_OT)), _unitP)
            AddRow(t, _strings.LocalizedString("%%T2R4%%"), "Q<sub>d</sub> = ", String.Format("{0:N0}", room.PassThroughPipesHeatOutput), _unitP)
            ' Q_f adds pass-through pipe output to the circuit outputs; for example 300 plus 1200
            ' gives 1,500.
            AddRow(t, _strings.LocalizedString("%%T2R5%%"), "Q<sub>f</sub>", String.Format("{0:N0}", room.PassThroughPipesHeatOutput + ufcs.Sum(Function(u) u.Q_OT)), _unitP)

        End With

        Return t

    End Function

    ''' <summary>
    ''' Appends exactly four cells, completing one row of a four-column table for each call.
    ''' </summary>
    Private Sub AddRow(table As VelmeMex.Documents.Table, text As String, symbol As String, value As String, unit As String)
        With table
            .AddCell(text, _doc.GetStyle("SmallLabel"), , VelmeMex.Documents.Style.HorizontalAlignments.Left)
            .AddCell(symbol, _doc.GetStyle("SmallSymbol"), , VelmeMex.Documents.Style.HorizontalAlignments.Center)
            ' The value and unit cells pass their own thin border widths, each with one side set
            ' to zero, while the label and symbol cells use the defaults.
            .AddCell(value, _doc.GetStyle("Small"), , VelmeMex.Documents.Style.HorizontalAlignments.Right, , 1, 1, 0.02F, 0.02F, 0.02F, 0.0F)
            .AddCell(unit, _doc.GetStyle("Small"), , VelmeMex.Documents.Style.HorizontalAlignments.Left, , 1, 1, 0.02F, 0.02F, 0.0F, 0.02F)
        End With
    End Sub

    ''' <summary>
    ''' Produces the project header table repeated at the top of each room, using three titles and
    ''' three values paired by position.
    ''' </summary>
    Private Function GetHeaderTable() As VelmeMex.Documents.Table
        Dim titles() As String = {VelmeMex.Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                  VelmeMex.Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                  VelmeMex.Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
        ' The values must stay in the same order as the titles above, since the two arrays are
        ' matched by index.
        Dim values() As String = {_project.FullName,
                                  _project.FullAddress,
                                  _project.Customer.FullName}

        ' The shared project report helper lays out the table, so this report's header matches
        ' other project reports.
        Return GetHeaderTableForProjectReport(_doc, titles, values)
    End Function


    'summary Initializes the header and footer to be used for the Document and its 'sections(if applies) </summary>
    Public Sub InitializeHeaderFooter()
        ' The page and "of" words are passed in separately, so the helper can assemble the page
        ' numbering text in the current language.
        Dim PageString As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim ofString As String = VelmeMex.Applications.SimpleLocalization.L("from", "από")

        ' Header and footer take the logo, footer text, date text and project name from the report
        ' settings and project cached in the constructor.
        InitializeHeaderFooterForProjectReport(_doc,
                                               New VelmeMex.Documents.Image(_RS.LogoForHeader, -1.0F, True, VelmeMex.Documents.Style.HorizontalAlignments.Left),
                                               _RS.Footer,
                                               _RS.DateToString,
                                               _project.FullName,
                                               PageString, ofString)

    End Sub

    ''' <summary> Occurs when the FillStatus property (ITiDeferredProducion interface) changes </summary>
    Public Event FillStatusChanged As VelmeMex.Documents.IDeferredProduction.FillStatusChangedEventHandler Implements VelmeMex.Documents.IDeferredProduction.FillStatusChanged

End Class

End Namespace
