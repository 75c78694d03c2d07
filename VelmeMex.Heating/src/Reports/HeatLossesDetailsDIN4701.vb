' Builds a report section that gives, for each heated room, a detailed DIN 4701 heat-load
' breakdown. The constructor captures the document, the project, its report settings and the room
' list. FillContent, called through IDeferredProduction, clears the section, sets the header and
' footer, adds the title block and then calls AddElements once for each room that belongs to a
' flat, with a page break between rooms. AddElements stacks several tables: room data, per-surface
' transmission losses with totals, transmission result, infiltration, ventilation and, when
' needed, the correction factor. Only the surface rows, their totals and the QT + QINF + QV sum
' are computed here; the other results are read from values already held on the Room.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.Providers.Documents
Imports VelmeMex.Applications.Style
Imports VelmeMex.Data.Validations
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Reports
Imports VelmeMex.Units.UnitConverter
Imports VelmeMex.TSystem.ComponentModel.Collections.Extensions
Imports VelmeMex.Heating.DIN4701

Namespace Reports
    ''' <summary>Αναλυτικός υπολογισμός ανάγκης σε θερμότητα DIN4701.</summary>
    Public Class HeatLossesDetailsDIN4701
        Inherits Section
        Implements IDeferredProduction

        ''' <summary>
        ''' The resource name is built from the runtime type name and the current language, so this
        ''' class loads "Heating\rptHeatLossesDetailsDIN4701_" followed by the language. Field
        ''' initializers run before the constructor body, so the strings are ready when Title is set
        ''' in the constructor.
        ''' </summary>
        Private _Strings As New VelmeMex.Localization.LocalizedStrings("Heating\rpt" & TypeName(Me) & "_" & Application.Current.Language)

        ''' <summary>
        ''' Document, project, report settings and building are stored once by the constructor and
        ''' only read afterwards, when the content is filled.
        ''' </summary>
        Private _Doc As Document
        Private _Project As HeatingProject
        Private _RS As Settings
        Private _Building As VelmeMex.Architectural.Elements.Building
        ''' <summary>
        ''' The rooms that get a page, either passed in or taken from the project's heated rooms.
        ''' </summary>
        Private _HRooms As IList(Of Room)

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        ''' <summary>Δημιουργία τμήματος αναφοράς για τις απώλειες θερμότητας κατά DIN4701</summary>
        ''' <param name="document">Έγγραφο</param>
        ''' <param name="Project">Έργο θέρμανσης</param>
        ''' <param name="HRooms">Θερμαινόμενοι χώροι προς καταχώριση</param>
        Public Sub New(ByVal document As Document, ByVal project As HeatingProject, Optional ByVal HRooms As IList(Of Room) = Nothing)
            ' The base title is left empty because the real title needs _Strings and is set on the
            ' next line.
            MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1.0F)
            Title = _Strings.LocalizedString("%%Title%%")
            ForceEvenPageCount = True
            _Doc = document
            _Project = project
            _RS = project.ReportSettings
            _Building = project.Building

            ' Passing Nothing means every heated room of the project. An explicitly passed empty
            ' list produces no room pages at all.
            If HRooms Is Nothing Then
                _HRooms = Project.HeatedRooms
            Else
                _HRooms = HRooms
            End If

        End Sub

        ''' <summary>
        ''' Αρχικοποίηση header - footer.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            ' Each label is given as an English and Greek pair and resolved by SimpleLocalization.
            ' Both labels are handed to the shared header and footer helper.
            Dim sPage As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim sFrom As String = SimpleLocalization.L("from", "από")
            ' The header logo is a left-aligned image. The footer text, date string and project
            ' full name come from the report settings and the project.
            InitializeHeaderFooterForProjectReport(_Doc, New Image(_RS.LogoForHeader, , True, Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _Project.FullName, sPage, sFrom)
        End Sub

        ''' <summary>Συμπλήρωση τμήματος αναφοράς με στοιχεία.</summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' The section is cleared first so that calling FillContent again rebuilds the pages
            ' rather than appending a second copy.
            Content.Clear()

            ' Αρχικοποίηση header - footer.
            InitializeHeaderFooter()

            ' The title block shows the localized project label next to the office name and
            ' project name, joined by a single space.
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), _RS.Office & " " & _Project.Name))

            ' A paragraph holding only a space, in the ExtraSmall style, puts a small gap between
            ' the title block and the first room.
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.NotSet))

            ' bFirst puts a page break only between rooms, never before the first printed room.
            ' Skipped rooms do not clear it. For rooms A (no flat), B and C, B starts without a
            ' break and C gets one.
            Dim bFirst As Boolean = True
            For Each HRoom In _HRooms
                ' AddElements reads the flat's name for the bookmark and the table, so a room
                ' without a flat is left out completely.
                If HRoom.ArchRoom.Flat Is Nothing Then Continue For
                If Not bFirst Then Content.Add(New PageBreak)
                bFirst = False
                AddElements(HRoom)
            Next

        End Sub

        ''' <summary>
        ''' Appends the whole breakdown for one room to Content in a fixed order: bookmark, room
        ''' table, surface table, and the transmission, infiltration and ventilation result tables,
        ''' plus the correction-factor table when it applies.
        ''' </summary>
        Private Sub AddElements(ByVal Room As Room)
            ' Unit descriptions are looked up once per room and used only as labels. No value is
            ' converted here.
            Dim sAreaUnit As String = GetUnitDescription(_Project.Units.Unit_Area)
            Dim sUUnit As String = GetUnitDescription(_Project.Units.Unit_ThermalTransmittance)
            Dim sLengthUnit As String = GetUnitDescription(_Project.Units.Unit_Length)
            Dim sPowerUnit As String = GetUnitDescription(_Project.Units.Unit_Power)
            Dim sTemperaturehUnit As String = GetUnitDescription(_Project.Units.Unit_Temperature)
            Dim sVolumeUnit As String = GetUnitDescription(_Project.Units.Unit_Volume)

            Dim sAppartment As String = Room.ArchRoom.Flat.Name
            Dim sLevel As String = Room.ArchRoom.Floor.Name
            Dim sOrientation As String = orienToStr(Room.ArchRoom.Orientation, Application.Current.Language)

            ' The bookmark text is "flat , room" in the Heading 3 style.
            Content.Add(New Bookmark(String.Format("{0} , {1}", sAppartment, Room.Name), _Doc.GetStyle(Style.StyleType.Heading_3)))

            ' Four columns hold two label/value pairs per row. Labels use the header colour and
            ' values use no background.
            Dim Tbl As New Table(PageNetWidth, {20, 32, 20, 28})
            With Tbl
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Color.Empty

                .AddCell(_Strings.LocalizedString("%%Appartment%%"), , Document.ReportTableHeaderColor, , , , 1)
                .AddCell(Room.ArchRoom.Flat.Name)
                .AddCell(_Strings.LocalizedString("%%Level%%"), , Document.ReportTableHeaderColor, , , , 1)
                .AddCell(Room.ArchRoom.Floor.Name)
                .AddCell(_Strings.LocalizedString("%%Room%%"), , Document.ReportTableHeaderColor, , , , 1)
                .AddCell(Room.Name)
                .AddCell(_Strings.LocalizedString("%%FloorArea%%"), , Document.ReportTableHeaderColor, , , , 1)
                .AddCell(Room.Area.ToString("N2") & " " & sAreaUnit)
                .AddCell(_Strings.LocalizedString("%%DesignTemperature%%"), , Document.ReportTableHeaderColor, , , , 1)
                .AddCell(Room.Thita_I.ToString("N1") & " " & sTemperaturehUnit)
                .AddCell(_Strings.LocalizedString("%%RoomVolume%%"), , Document.ReportTableHeaderColor, , , , 1)
                .AddCell(Room.ArchRoom.Volume.ToString("N2") & " " & sVolumeUnit)
                .AddCell(_Strings.LocalizedString("%%OutsideTemperature%%"), , Document.ReportTableHeaderColor, , , , 1)
                ' The outside design temperature comes from the project settings, so it is the
                ' same on every room page.
                .AddCell(_Project.HeatingSettings.THITA_e.ToString("N1") & " " & sTemperaturehUnit)
                .AddCell(_Strings.LocalizedString("%%Orientation%%"), , Document.ReportTableHeaderColor, , , , 1)
                .AddCell(orienToStr(Room.ArchRoom.Orientation, Application.Current.Language))

                ' The sixth AddCell argument is the column span, as the Totals row of the surface
                ' table confirms. A span of 4 turns this heading into a full-width row.
                .AddCell("1. " & _Strings.LocalizedString("%%TransmissionHeatLoss%%") & ", Q<sub>T</sub>", , Color.GreenYellow, , , 4)

            End With

            Content.Add(Tbl)

            ' Heat losses table
            Dim tblHL As New Table(PageNetWidth, {3, 7, 30, 12, 12, 12, 12, 12})
            With tblHL
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCells({_Strings.LocalizedString("%%No%%"), _Strings.LocalizedString("%%Code%%"),
                           _Strings.LocalizedString("%%Desc%%"), _Strings.LocalizedString("%%SurfaceOrientation%%"),
                           _Strings.LocalizedString("%%NetSurface%%"), _Strings.LocalizedString("%%UFactor%%"),
                           _Strings.LocalizedString("%%DTemp%%"), _Strings.LocalizedString("%%HeatLosses%%")})
                ' Header cells are centred by default, so the description caption is left-aligned
                ' afterwards by row and cell index.
                .Rows(0).Cells(2).HorizontalAlignment = Style.HorizontalAlignments.Left ' η περιγραφή

                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .AddCells({"", "", "", "", "A<sub>k</sub>", "U<sub>k</sub>", "Δθ", "A<sub>k</sub>·U<sub>k</sub>·Δθ"})
                .Rows(1).Cells(2).HorizontalAlignment = Style.HorizontalAlignments.Left ' η περιγραφή

                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmall")
                .AddCells({"", "", "", "", sAreaUnit, sUUnit, sTemperaturehUnit, sPowerUnit})

                ' The header rows are finished, so the background is cleared for the data rows.
                .Cell_ActiveBackColor = Nothing


                Dim iSurfacesCount As Integer = 0
                Dim dSurfacesArea As Double = 0
                Dim dSurfacesHeatLosses As Double = 0

                Dim orientation As String
                ' Surfaces next to unheated spaces are filtered out. As a result, numbering, total
                ' area and total losses cover only the listed surfaces.
                For Each Sf As Architectural.Elements.Surface In Room.Surfaces.Where(Function(s As Architectural.Elements.Surface) s.HeatingType <> Architectural.Elements.SurfaceHeatingType.ToUnheatedSpace)
                    iSurfacesCount += 1

                    orientation = orienToStr(Sf.Orientation, Application.Current.Language)

                    .AddCell(iSurfacesCount.ToString)
                    .AddCell(Sf.ElementTypeCode)
                    .AddCell(Sf.ElementTypeDescription, , , Style.HorizontalAlignments.Left)
                    .AddCell(orientation)
                    .AddCell(Sf.Area.ToString("N2"), , , Style.HorizontalAlignments.Right)
                    .AddCell(Sf.U.ToString("N3"))

                    ' The temperature difference comes from GetSurfaceDT for each surface, given
                    ' the project. The loss is Area·U·Δθ; for example, 10 m² × 0.5 × 20 gives 100.
                    Dim Dt = GetSurfaceDT(_Project, Sf)
                    .AddCell(Dt.ToString("N1"))
                    ' The product is computed once for display, rounded to N1, and again below,
                    ' unrounded, for the sum.
                    .AddCell((Sf.Area * Sf.U * Dt).ToString("N1"), , , Style.HorizontalAlignments.Right)

                    dSurfacesArea += Sf.Area
                    ' The total adds unrounded values, so it can differ from the sum of the
                    ' printed rows. Three rows of 0.04 each show 0.0, but the total of 0.12 shows
                    ' 0.1.
                    dSurfacesHeatLosses += Sf.Area * Sf.U * Dt

                Next

                ' The "Totals" text is not localized. Its span of 4 places the next four cells
                ' under area, U, Δθ and loss.
                .AddCell("Totals", , , Style.HorizontalAlignments.Left, , 4)
                .AddCell(dSurfacesArea.ToString("N2"), , , Style.HorizontalAlignments.Right)
                .AddCell("")
                .AddCell("")
                .AddCell(dSurfacesHeatLosses.ToString("N1"), , , Style.HorizontalAlignments.Right)

            End With

            Content.Add(tblHL)

            ' αποτελέσματα απωλειών θερμότητας
            Dim Tbl2 As New Table(PageNetWidth, {55, 25, 12, 8})
            With Tbl2
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")

                .AddCell(_Strings.LocalizedString("%%FlatTotal%%"), , , , , , 1)
                .AddCell("Q<sub>O</sub>", , , Style.HorizontalAlignments.Center)
                ' Q0 is read from the room, not taken from dSurfacesHeatLosses above, so the two
                ' values are separate figures.
                .AddCell(Room.DIN4701_Q0.ToString("N0"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell(sPowerUnit, , , , , , , , , 0)

                .AddCell(_Strings.LocalizedString("%%OrientationIncrement%%"), , , , , , 1)
                .AddCell("z<sub>H</sub>", , , Style.HorizontalAlignments.Center)
                .AddCell(Room.DIN4701_ZH.ToString("N0"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell("%", , , , , , , , , 0)

                ' The ByUser case adds nothing. Envelope area and the mean U-value row appear only
                ' in Calculated mode, and any other mode also adds nothing.
                Select Case _Project.HeatingSettings.DIN4701.ZD_CalculationMode
                    Case DIN4701Settings.ZDCalculationModes.ByUser
                    Case DIN4701Settings.ZDCalculationModes.Calculated
                        .AddCell(_Strings.LocalizedString("%%RoomEnvelope%%"), , , , , , 1)
                        .AddCell("ΣA<sub>k</sub>", , , Style.HorizontalAlignments.Center)
                        .AddCell(Room.Envelope.ToString("N2"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                        .AddCell(sAreaUnit, , , , , , , , , 0)

                        .AddCell(_Strings.LocalizedString("%%RoomMeanUvalue%%"), , , , , , 1)
                        .AddCell("D = Q<sub>O</sub>/(ΣA<sub>k</sub>·Δθ)", , , Style.HorizontalAlignments.Center)
                        .AddCell(Room.DIN4701_D_factor.ToString("N2"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                        .AddCell(sUUnit, , , , , , , , , 0)

                End Select

                .AddCell(_Strings.LocalizedString("%%OpeningsIncrement%%"), , , , , , 1)
                .AddCell("z<sub>D</sub>", , , Style.HorizontalAlignments.Center)
                .AddCell(Room.DIN4701_ZD.ToString("N0"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell("%", , , , , , , , , 0)

                .AddCell(_Strings.LocalizedString("%%TotalHeatLossesSum%%"), , , , , , 1)
                ' The formula is shown as text only. QT itself is read from the room's stored
                ' result.
                .AddCell("Q<sub>T</sub> = [1 +(z<sub>D</sub> + z<sub>H</sub>)/100)]·Q<sub>O</sub>", , , Style.HorizontalAlignments.Center)
                .AddCell(Room.DIN4701_QT.ToString("N0"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell(sPowerUnit, , , , , , , , , 0)

            End With
            Content.Add(Tbl2)

            ' infiltration
            Dim Tbl3 As New Table(PageNetWidth, {55, 25, 12, 8})
            With Tbl3
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")

                ' Infiltration heading, spanning all four columns as in the other sections.
                .AddCell("2. " & _Strings.LocalizedString("%%InfiltrationHeatLoss%%") & ", Q<sub>inf</sub>", , Color.GreenYellow, , , 4)

                .AddCell(_Strings.LocalizedString("%%BuildingCharacteristicValue%%"), , , , , , 1)
                .AddCell("H<sub>k</sub>", , , Style.HorizontalAlignments.Center)
                .AddCell(Room.DIN4701_HK.ToString("N2"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell("", , , , , , , , , 0)

                .AddCell(_Strings.LocalizedString("%%RoomCharacteristicValue%%"), , , , , , 1)
                .AddCell("R<sub>k</sub>", , , Style.HorizontalAlignments.Center)
                .AddCell(Room.DIN4701_RK.ToString("N2"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell("", , , , , , , , , 0)

                .AddCell(_Strings.LocalizedString("%%HeatLosses2Sum%%"), , , , , , 1)
                .AddCell("Q<sub>inf</sub> = Σ(α·l)·R<sub>k</sub>·H<sub>k</sub>·Δθ·Z<sub>Γ</sub>", , , Style.HorizontalAlignments.Center)
                .AddCell(Room.DIN4701_QINF.ToString("N0"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell(sPowerUnit, , , , , , , , , 0)

            End With
            Content.Add(Tbl3)

            ' ventilation
            Const n As Double = 1.005
            Const ρ As Double = 1.205
            Dim Tbl4 As New Table(PageNetWidth, {55, 25, 12, 8})
            With Tbl4
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")

                .AddCell("3. " & _Strings.LocalizedString("%%VentilationHeatLoss%%") & ", Q<sub>V</sub>", , Color.GreenYellow, , , 4)

                .AddCell(_Strings.LocalizedString("%%RoomHourChanges%%"), , , , , , 1)
                .AddCell("n<sub>min</sub>", , , Style.HorizontalAlignments.Center)
                .AddCell(Room.n_min.ToString("N1"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell("ACH", , , , , , , , , 0)

                .AddCell(_Strings.LocalizedString("%%RoomVolume%%"), , , , , , 1)
                .AddCell("V<sub>i</sub>", , , Style.HorizontalAlignments.Center)
                .AddCell(Room.ArchRoom.Volume.ToString("N2"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell(sVolumeUnit, , , , , , , , , 0)

                .AddCell(_Strings.LocalizedString("%%AirDensity%%"), , , , , , 1)
                .AddCell("ρ<sub>a</sub>", , , Style.HorizontalAlignments.Center)
                .AddCell(ρ.ToString("N3"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell("kg/m³", , , , , , , , , 0)

                .AddCell(_Strings.LocalizedString("%%AirCapacity%%"), , , , , , 1)
                .AddCell("c<sub>p</sub>", , , Style.HorizontalAlignments.Center)
                .AddCell(n.ToString("N3"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell("kJ/(kg·K)", , , , , , , , , 0)

                .AddCell(_Strings.LocalizedString("%%HeatLosses3Sum%%"), , , , , , 1)
                .AddCell("Q<sub>V</sub> = ρ<sub>a</sub>·c<sub>p</sub>·V<sub>i</sub>·n<sub>min</sub>·Δθ", , , Style.HorizontalAlignments.Center)
                .AddCell(Room.DIN4701_QV.ToString("N0"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell(sPowerUnit, , , , , , , , , 0)

                .AddCell(_Strings.LocalizedString("%%HeatLosses3Final%%"), , , , , , 1)
                .AddCell("Q<sub>N</sub> = Q<sub>T</sub> + Q<sub>inf</sub>  + Q<sub>V</sub> ", , , Style.HorizontalAlignments.Center)
                ' Qn is summed here from the three stored results and highlighted. For example, QT
                ' 1200 + QINF 300 + QV 500 gives 2000.
                .AddCell((Room.DIN4701_QT + Room.DIN4701_QINF + Room.DIN4701_QV).ToString("N0"), , Color.GreenYellow, Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell(sPowerUnit, , Color.GreenYellow, , , , , , , 0)
            End With
            Content.Add(Tbl4)

            ' The correction-factor table appears only when the factor is not equal to 1 within
            ' 0.001, as judged by DoublesAreEqual. Otherwise the room's output ends here.
            If Math.Util.DoublesAreEqual(_Project.HeatingSettings.CorrectionFactor, 1.0, 0.001) Then Exit Sub

            Dim cf As Double = _Project.HeatingSettings.CorrectionFactor
            Dim tblCF As New Table(PageNetWidth, {55, 25, 12, 8})
            With tblCF
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")

                .AddCell("4. " & SimpleLocalization.L("Applying correction factor", "Εφαρμογή διορθωτικού συντελεστή"), , Color.GreenYellow, , , 4)

                .AddCell(SimpleLocalization.L("Room calculated thermal load", "Θερμικό φορτίο δωματίου που υπολογίστηκε"), , , Style.HorizontalAlignments.Left)
                .AddCell("Qn", , , Style.HorizontalAlignments.Center)
                ' The uncorrected sum is shown again as the starting value for the correction.
                .AddCell((Room.DIN4701_QT + Room.DIN4701_QINF + Room.DIN4701_QV).ToString("N0"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell(sPowerUnit, , , Style.HorizontalAlignments.Left, , , , , , 0)

                .AddCell(SimpleLocalization.L("Correction factor", "Διορθωτικός συντελεστής"), , , Style.HorizontalAlignments.Left)
                .AddCell("cf", , , Style.HorizontalAlignments.Center)
                .AddCell((cf).ToString("N2"), , , Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell("-", , , Style.HorizontalAlignments.Left, , , , , , 0)

                .AddCell(SimpleLocalization.L("Product", "Γινόμενο"), , , Style.HorizontalAlignments.Left)
                .AddCell("cf · Qn", , , Style.HorizontalAlignments.Center)
                ' The corrected product is read from Room.QN rather than computed here from cf and
                ' the sum above.
                .AddCell((Room.QN).ToString("N0"), , Color.GreenYellow, Style.HorizontalAlignments.Right, , , , , , , 0)
                .AddCell(sPowerUnit, , Color.GreenYellow, , , , , , , 0)

                ' The explanation rows are added only when the description is not blank. The
                ' caption and the text each take a full-width row.
                If Not String.IsNullOrWhiteSpace(_Project.HeatingSettings.CorrectionFactorDescription) Then
                    .AddCell(SimpleLocalization.L("Documentation of the application of a correction factor", "Τεκμηρίωση εφαρμογής διορθωτικού συντελεστή"), , , Style.HorizontalAlignments.Center, , 4)
                    .AddCell(_Project.HeatingSettings.CorrectionFactorDescription, , , , , 4)
                End If
            End With
            Content.Add(tblCF)
        End Sub

    End Class
End Namespace
