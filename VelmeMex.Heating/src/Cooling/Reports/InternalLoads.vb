' Builds a report section that lists internal cooling loads (people, lighting and miscellaneous
' devices) for the air-conditioned rooms of each flat, and adds a building-wide total for each
' load type. The constructor loads localized strings, report settings and unit labels, then calls
' FillContent, which walks the three load categories in turn. For each category it emits one
' per-flat table from the matching body-table method. Those methods add their zone sums into the
' building fields, and the total tables that follow read those fields. Totals are only ever added
' to, and FillContent runs only from the constructor, so each instance reports one pass over the
' flats.
Imports VelmeMex.Reports
Imports VelmeMex.WeatherFiles
Imports VelmeMex.Localization
Imports VelmeMex.Documents
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Math

Namespace Cooling.Reports
    Public Class InternalLoads
        Inherits Documents.Section
        Private _strings As LocalizedStrings
        Private _doc As Documents.Document
        Private _RS As VelmeMex.Reports.Settings
        ''' <summary>
        ''' Building-wide sums are filled by the body-table methods and read by the building-total
        ''' methods. A flat without air-conditioned rooms adds nothing to them.
        ''' </summary>
        Private _buildingPeople As Double = 0
        Private _buildingLights As Double = 0
        Private _buildingMiscSensible As Double = 0
        Private _buildingMiscLatent As Double = 0
        Private _location As Location
        Private _project As HeatingProject
        ''' <summary>
        ''' Unit descriptions are resolved once in the constructor from the project's unit settings.
        ''' </summary>
        Private _unitP As String = ""
        Private _unitQ As String = ""
        Private _unitA As String = ""

        Public Sub New(document As Documents.Document, project As HeatingProject, flats As IEnumerable(Of Architectural.Elements.Flat))
            MyBase.New()

            ' The resource set name combines a fixed prefix with the current application language,
            ' so a different language loads a different string table.
            _strings = New LocalizedStrings(String.Format("rptInternalLoads_{0}", Application.Current.Language))
            MyBase.Title = _strings.LocalizedString("Title")
            _doc = document
            _project = project
            ' Report settings supply the header logo, footer text and date text used by
            ' InitializeHeaderFooter.
            _RS = VelmeMex.Reports.Settings.Load()

            _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power, True)
            _unitQ = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_AirFlowRate, True)
            _unitA = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Area, True)

            ' FillContent runs last because it reads _doc, _project, _strings and _RS, which must
            ' be assigned first.
            FillContent(flats)

        End Sub

        ''' <summary>
        ''' Sets the shared project-report header and footer: a centred logo, footer and date from
        ''' the saved settings, the project name, and page labels chosen by SimpleLocalization
        ''' between an English and a Greek text.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim pageLabel As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim fromLabel As String = SimpleLocalization.L("from", "από")
            Me.InitializeHeaderFooterForProjectReport(
                _doc,
                New Documents.Image(_RS.LogoForHeader, -1, True, Documents.Style.HorizontalAlignments.Center),
                _RS.Footer,
                _RS.DateToString,
                _project.FullName,
                pageLabel,
                fromLabel)
        End Sub

        Private Sub FillContent(flats As IEnumerable(Of Architectural.Elements.Flat))
            ' Set before any content is added, together with the header and footer, so that they
            ' apply to the whole section.
            Me.ForceEvenPageCount = True
            InitializeHeaderFooter()

            ' Each key selects both the body-table method and the building-total method used for
            ' its category. Its value is the localized heading.
            Dim surfaces As New Dictionary(Of String, String)
            surfaces.Add("People", _strings.LocalizedString("InternalLoadsPeople"))
            surfaces.Add("Lights", _strings.LocalizedString("InternalLoadsLighting"))
            surfaces.Add("Miscellaneous", _strings.LocalizedString("InternalLoadsMiscellaneousDevices"))

            ' Each category becomes its own block: a title, one table per flat, then a building
            ' total. Page breaks separate the blocks.
            For Each o As KeyValuePair(Of String, String) In surfaces


                Content.Add(Template.ReportSectionTitle(
                            _doc,
                            PageNetWidth,
                             surfaces.Item(o.Key),
                            _strings.LocalizedString("%%Project%%"), _project.FullName
                        )
                        )
                Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmall")))

                ' Cast throws during enumeration if any flat is not a Heating.Elements.Flat.
                For Each f In flats.Cast(Of Heating.Elements.Flat)()
                    Content.Add(New Documents.Bookmark(
                       String.Format("{0} - {1}", surfaces.Item(o.Key), f.Name),
                       _doc.GetStyle(Documents.Style.StyleType.Heading3)))
                    ' This list is used only to test whether the flat has any air-conditioned
                    ' rooms. Count forces the lazy Select, so GetRoom runs for every room here,
                    ' and again inside the body-table method.
                    Dim rooms = f.GetAirConditionedRooms().ToList().Select(Function(r) _project.GetRoom(r))

                    ' A flat with at least one air-conditioned room gets the project header table
                    ' and a body table. Otherwise it gets a placeholder table and adds nothing to
                    ' the building totals.
                    If rooms.Count > 0 Then
                        Content.Add(GetHeaderTable())
                        Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))

                        Select Case o.Key
                            Case "People"
                                Content.Add(GetBodyTablePeople(f))
                            Case "Lights"
                                Content.Add(GetBodyTableLights(f))
                            Case Else
                                Content.Add(GetBodyTableMiscellaneous(f))
                        End Select

                    Else
                        Content.Add(GetFlatWithoutRoomsTable(f, o.Key))
                    End If
                    Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
                Next

                ' The building total must come after the loop, because the body-table calls above
                ' are what fill the building fields.
                Select Case o.Key
                    Case "People"
                        Content.Add(GetBuildingTotalPeople())
                    Case "Lights"
                        Content.Add(GetBuildingTotalLights())
                    Case Else
                        Content.Add(GetBuildingTotalMisc())
                End Select

                Content.Add(New Documents.Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
                ' The key is compared as a string with the last key, so no page break follows the
                ' final category.
                If o.Key <> surfaces.Keys.Last Then Content.Add(New PageBreak)
            Next

        End Sub


        ''' <summary>
        ''' Builds the three-row project header (code-name, address, owner), which is repeated above
        ''' every flat that has rooms.
        ''' </summary>
        Private Function GetHeaderTable() As Documents.Table
            Dim t As Table

            Dim headerTexts() As String = New String() {
                SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}

            Dim HeaderValues() As String = New String() {
                _project.FullName,
                _project.FullAddress,
                _project.Customer.FullName}

            t = MyBase.GetHeaderTableForProjectReport(_doc, headerTexts, HeaderValues)

            Return t
        End Function

        ''' <summary>
        ''' Builds the people table for one zone and adds its head count to _buildingPeople. The ten
        ''' column widths add up to 100 (15+8+20+6+6+8+8+7+7+15). The header uses spans: a zone row
        ''' across all 10 columns, then group cells of 2+3+3+2, then 10 captions, four of which get
        ''' units on the next row. The rowSpan:=2 captions fill Room, Activity, Quantity, Unit,
        ''' NoOfPeople and TimeSchedule on that row.
        ''' </summary>
        Private Function GetBodyTablePeople(flat As Heating.Elements.Flat) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, New Single() {15, 8, 20, 6, 6, 8, 8, 7, 7, 15})
            ' Rooms are re-read and sorted ascending by Name, so rows appear in name order.
            Dim rooms = flat.GetAirConditionedRooms().ToList().ToExtendedList.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
            Dim TotalPeopleInZone As Double = 0


            With t
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(String.Format("Ζώνη : {0}", flat.FullName), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, colspan:=10)
                .AddCell(_strings.LocalizedString("Room"), colspan:=2)
                .AddCell(_strings.LocalizedString("Activity"), colspan:=3)
                .AddCell(_strings.LocalizedString("NoOfPeople"), colspan:=3)
                .AddCell(_strings.LocalizedString("Miscellaneous"), colspan:=2)
                .AddCell(_strings.LocalizedString("Room"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("Area"))
                .AddCell(_strings.LocalizedString("Activity"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("SensiblePerPerson"))
                .AddCell(_strings.LocalizedString("LatentPerPerson"))
                .AddCell(_strings.LocalizedString("Quantity"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("Unit"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("NoOfPeople"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("PercentageThatRadiates"))
                .AddCell(_strings.LocalizedString("TimeSchedule"), rowSpan:=2)
                .AddCells({"[m2]", "[W]", "[W]", "[%]"})
                .Cell_ActiveBackColor = Nothing


                For Each room In rooms
                    Dim r = _project.GetRoom(room)

                    ' Rooms with no people entries produce no rows at all.
                    If r.People.Count < 1 Then
                        Continue For
                    End If

                    ' Name and area span one row per people entry. Each entry then fills the
                    ' remaining 8 columns, making 2 + 8 = 10.
                    .AddCell(room.Name, aHorizontalAlignment:=Documents.Style.HorizontalAlignments.Center, aVerticalAlignment:=Documents.Style.VerticalAlignments.Middle, rowSpan:=r.People.Count)
                    .AddCell(String.Format("{0:N2}", room.Area), aHorizontalAlignment:=Documents.Style.HorizontalAlignments.Right, aVerticalAlignment:=Documents.Style.VerticalAlignments.Middle, rowSpan:=r.People.Count)

                    For Each p As RoomPeople In r.People
                        .AddCells({
                              p.Activity.Name,
                              String.Format("{0:N0}", p.SensibleWattPerPerson),
                              String.Format("{0:N0}", p.LatentWattPerPerson),
                              String.Format("{0:N2}", p.Quantity),
                              CoolingSettings.PeopleUnitTranslations(p.UnitEnum),
                              String.Format("{0}", p.NoOfPeople),
                              String.Format("{0:N1}", p.RadiantFraction),
                              p.ScheduleName
                              })

                        ' The zone total counts NoOfPeople, not the Quantity value shown beside
                        ' it.
                        TotalPeopleInZone += p.NoOfPeople
                    Next

                Next ' room

                ' A 7-column label puts the total in column 8, which is the NoOfPeople column. The
                ' two empty cells fill columns 9 and 10.
                .AddCell("Σύνoλο ατόμων ζώνης", colspan:=7)
                .AddCells({String.Format("{0:N0}", TotalPeopleInZone), "", ""})
            End With

            _buildingPeople += TotalPeopleInZone

            Return t
        End Function

        ''' <summary>
        ''' Builds the lighting table for one zone and adds its wattage to _buildingLights. It has
        ''' eight columns with widths summing to 100 and group cells of 2+3+3. The unit row fills
        ''' Area, Power and the radiant percentage, and the rowSpan:=2 captions cover the other five
        ''' columns.
        ''' </summary>
        Private Function GetBodyTableLights(flat As Heating.Elements.Flat) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, New Single() {20, 10, 10, 10, 10, 20, 10, 10})
            Dim rooms = flat.GetAirConditionedRooms().ToList().ToExtendedList.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
            Dim TotalWattInZone As Double = 0

            With t
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(String.Format("Ζώνη : {0}", flat.FullName), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, colspan:=8)
                .AddCell(_strings.LocalizedString("Room"), colspan:=2)
                .AddCell(_strings.LocalizedString("Watt"), colspan:=3)
                .AddCell(_strings.LocalizedString("Miscellaneous"), colspan:=3)
                .AddCell(_strings.LocalizedString("Room"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("Area"))
                .AddCell(_strings.LocalizedString("Quantity"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("Unit"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("Power"))
                .AddCell(_strings.LocalizedString("TimeSchedule"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("PercentageThatRadiates"))
                .AddCell(_strings.LocalizedString("BallastFactor"), rowSpan:=2)
                .AddCells({"[m2]", "[W]", "[%]"})
                .Cell_ActiveBackColor = Nothing

                ' Same pattern as the people table: rooms without light entries are skipped, and
                ' name and area span one row per light, so 2 + 6 cells = 8 columns.
                For Each room In rooms
                    Dim r = _project.GetRoom(room)
                    If r.Lights.Count < 1 Then
                        Continue For
                    End If
                    .AddCell(room.Name, aHorizontalAlignment:=Documents.Style.HorizontalAlignments.Right, aVerticalAlignment:=Documents.Style.VerticalAlignments.Middle, rowSpan:=r.Lights.Count)
                    .AddCell(String.Format("{0:N2}", room.Area), aHorizontalAlignment:=Documents.Style.HorizontalAlignments.Right, aVerticalAlignment:=Documents.Style.VerticalAlignments.Middle, rowSpan:=r.Lights.Count)
                    For Each lg In r.Lights


                        .AddCells({
                            String.Format("{0}", lg.Quantity),
                            CoolingSettings.InternalLoadUnitTranslations(lg.UnitEnum),
                            String.Format("{0:N0}", lg.Watt),
                            lg.ScheduleName,
                            String.Format("{0:N1}", lg.RadiantFraction),
                            String.Format("{0:N2}", lg.BallastFactor)
                            })

                        ' The zone total is a plain sum of Watt values. Quantity and BallastFactor
                        ' are shown but not applied, so two lights of 60 and 40 W total 100 W.
                        TotalWattInZone += lg.Watt
                    Next
                Next ' room

                ' A 4-column label puts the total in column 5, the Power column, followed by three
                ' blank cells.
                .AddCell("Σύνoλο φωτιστικών ζώνης", colspan:=4)
                .AddCells({String.Format("{0:N0}", TotalWattInZone), "", "", ""})
            End With

            _buildingLights += TotalWattInZone

            Return t
        End Function

        ''' <summary>
        ''' Builds the device table for one zone and adds sensible and latent wattage to the two
        ''' building fields. It has eleven columns with widths summing to 100 and group cells of
        ''' 2+4+3+2. The unit row fills Area, SensibleLoad, LatentLoad and the radiant percentage.
        ''' </summary>
        Private Function GetBodyTableMiscellaneous(flat As Heating.Elements.Flat) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, New Single() {15, 8, 13, 7, 6, 7, 7, 6, 7, 18, 6})
            Dim rooms = flat.GetAirConditionedRooms().ToList().ToExtendedList.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
            Dim TotalWattSensibleInZone As Double = 0
            Dim TotalWattLatentInZone As Double = 0

            With t
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(String.Format("Ζώνη : {0}", flat.FullName), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, colspan:=11)
                .AddCell(_strings.LocalizedString("Room"), colspan:=2)
                .AddCell(_strings.LocalizedString("SensibleDeviceLoad"), colspan:=4)
                .AddCell(_strings.LocalizedString("LatentDeviceLoad"), colspan:=3)
                .AddCell(_strings.LocalizedString("Miscellaneous"), colspan:=2)

                .AddCell(_strings.LocalizedString("Room"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("Area"))
                .AddCell(_strings.LocalizedString("DeviceName"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("Quantity"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("Unit"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("SensibleLoad"))
                .AddCell(_strings.LocalizedString("Quantity"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("Unit"), rowSpan:=2)
                .AddCell(_strings.LocalizedString("LatentLoad"))
                .AddCell(_strings.LocalizedString("TimeSchedule"), rowSpan:=2)

                .AddCell(_strings.LocalizedString("PercentageThatRadiates"))

                .AddCells({"[m2]", "[W]", "[W]", "[%]"})
                .Cell_ActiveBackColor = Nothing
                ' Rooms without device entries are skipped. Name and area span one row per device,
                ' and each device adds 9 cells, making 11 columns.
                For Each room In rooms
                    Dim r = _project.GetRoom(room)

                    If r.Miscellaneous.Count < 1 Then
                        Continue For
                    End If

                    .AddCell(room.Name, _doc.GetStyle("ExtraSmallLabel"), aHorizontalAlignment:=Documents.Style.HorizontalAlignments.Right, aVerticalAlignment:=Documents.Style.VerticalAlignments.Middle, rowSpan:=r.Miscellaneous.Count)
                    .AddCell(String.Format("{0:N2}", room.Area), aHorizontalAlignment:=Documents.Style.HorizontalAlignments.Right, aVerticalAlignment:=Documents.Style.VerticalAlignments.Middle, rowSpan:=r.Miscellaneous.Count)
                    For Each m As RoomMiscellaneous In r.Miscellaneous

                        .AddCells({
                            m.Name,
                            String.Format("{0:N2}", m.SensibleValue),
                            CoolingSettings.InternalLoadUnitTranslations(m.SensibleUnitEnum),
                            String.Format("{0:N0}", m.SensibleWatt),
                            String.Format("{0:N2}", m.LatentValue),
                            CoolingSettings.InternalLoadUnitTranslations(m.LatentUnitEnum),
                            String.Format("{0:N0}", m.LatentWatt),
                            m.ScheduleName,
                            String.Format("{0:N1}", m.RadiantFraction)
                            })

                        ' Sensible and latent wattages are summed separately, never added
                        ' together.
                        TotalWattSensibleInZone += m.SensibleWatt
                        TotalWattLatentInZone += m.LatentWatt

                    Next
                Next ' room
                ' A 5-column label puts the sensible total in column 6 (SensibleLoad). Two blanks
                ' follow, then the latent total in column 9 (LatentLoad) and two more blanks, for
                ' 11 columns.
                .AddCell("Σύνoλο συσκευών ζώνης", colspan:=5)
                .AddCells({String.Format("{0:N0}", TotalWattSensibleInZone), "", "", String.Format("{0:N0}", TotalWattLatentInZone), "", ""})
            End With

            _buildingMiscSensible += TotalWattSensibleInZone
            _buildingMiscLatent += TotalWattLatentInZone

            Return t
        End Function

        ''' <summary>
        ''' Produces a single full-width table with the zone name and a fixed message saying that no
        ''' rooms are defined.
        ''' </summary>
        Private Function GetFlatWithoutRoomsTable(flat As Heating.Elements.Flat, surfacetype As String) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, New Single() {100})
            With t
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(String.Format("Ζώνη : {0}", flat.FullName), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor)
                .Cell_ActiveBackColor = Nothing
                .AddCell("Δεν έχουν οριστεί δωμάτια")
            End With
            Return t
        End Function

        ''' <summary>
        ''' A two-column 80/20 row shows the building head count accumulated from every people table
        ''' built so far.
        ''' </summary>
        Private Function GetBuildingTotalPeople() As Documents.Table
            Dim t As New Table(PageNetWidth, New Single() {80, 20})

            With t
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Nothing

                .AddCells({
                    "Συνολικός πληθυσμός κτιρίου",
                    String.Format("{0:N0} άτομα", _buildingPeople)
                })
            End With

            Return t
        End Function


        ''' <summary>
        ''' Shows the building lighting wattage. It is only complete once every flat's lighting
        ''' table has been built.
        ''' </summary>
        Private Function GetBuildingTotalLights() As Documents.Table
            Dim t As New Table(PageNetWidth, New Single() {80, 20})

            With t
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Nothing

                .AddCells({
                    "Συνολικό φορτίο φωτισμού κτιρίου",
                    String.Format("{0:N0} W", _buildingLights)
                })
            End With

            Return t
        End Function

        ''' <summary>
        ''' Shows two rows, building sensible and building latent device load, each taken from its
        ''' own accumulated field.
        ''' </summary>
        Private Function GetBuildingTotalMisc() As Documents.Table
            Dim t As New Table(PageNetWidth, New Single() {80, 20})

            With t
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Nothing

                .AddCells({
                    "Συνολικό Αισθητό φορτίο συσκευών κτιρίου",
                    String.Format("{0:N0} W", _buildingMiscSensible)
                })

                .AddCells({
                    "Συνολικό Λανθάνον φορτίο συσκευών κτιρίου",
                    String.Format("{0:N0} W", _buildingMiscLatent)
                })
            End With

            Return t
        End Function

    End Class
End Namespace
