' Builds a report section that lists DIN 4701 heat losses flat by flat. The constructor stores the
' document, project, report settings and flat list, and builds nothing. FillContent does the work
' on demand through IDeferredProduction: it clears the content, sets up the header and footer,
' adds the title block, then calls AddElements once per flat. AddElements writes a bookmark and a
' one-row flat table, then a 12-column room table with a totals row. It returns that flat's QN sum
' to FillContent.
Imports VelmeMex.Documents
Imports VelmeMex.Reports
Imports VelmeMex.Architectural.Elements

Namespace Reports
''' <summary>
''' Report object for heating calculation sheets that includes all the flats
''' </summary>
Public Class HeatLossesListDIN4701
    Inherits Section
    Implements IDeferredProduction

#Region "Fields"

        ''' <summary>
        ''' The resource path is built from the runtime type name and the current language. In VB,
        ''' field initializers run right after MyBase.New and before the rest of the constructor
        ''' body, so this is ready for the Title assignment.
        ''' </summary>
        Private _Strings As Localization.LocalizedStrings =
        New Localization.LocalizedStrings(String.Format("Heating\rpt{0}_{1}", TypeName(Me), Applications.Application.Current.Language))

        Private _Doc As Document
        Private _Project As HeatingProject
        Private _RS As Settings
        Private _Building As Building
        Private _Flats As IList(Of Flat)
        Private _Floors As IList(Of Floor)
        Private _HRooms As IList(Of Heating.Room)

#End Region

#Region "Events"

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Constructor for full report of heat losses Of all rooms.
    ''' </summary>
    Public Sub New(ByVal Document As Document, ByVal Project As HeatingProject, Optional ByVal Flats As IList(Of Flat) = Nothing, Optional ByVal Floors As IList(Of Floor) = Nothing)
            ' The base section starts with an empty title in portrait A4; the localized title is
            ' set on the next line, once _Strings exists.
            MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1.0F)
            Title = _Strings.LocalizedString("%%Title%%")
            _Doc = Document
            _Project = Project
            _RS = Project.ReportSettings
            _Building = Project.Building
            ' If no flats are passed, every flat of the building is reported. A list that is
            ' passed is used as given, and its order sets the order of the flat sections.
            _Flats = If(Flats Is Nothing, Project.Building.Flats, Flats)
            ' _Floors stays Nothing unless a floor list is supplied.
            If Floors IsNot Nothing Then _Floors = Floors
            ' Keeps the project's heated-room list for the HRoom lookup.
            _HRooms = Project.HeatedRooms
        End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Setting the header and footer of the report
    ''' </summary>
    Public Sub InitializeHeaderFooter()


        ' These are the "page" and "of" words passed to the shared header/footer builder for page
        ' numbering.
        Dim sPage As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim sOf As String = Applications.SimpleLocalization.L("from", "από")
        ' The header logo, footer text, date string and project full name all come from the
        ' project and its report settings.
        InitializeHeaderFooterForProjectReport(_Doc,
                                    New Documents.Image(_RS.LogoForHeader),
                                    _RS.Footer,
                                    _RS.DateToString,
                                    _Project.FullName,
                                    sPage, sOf)
    End Sub

    ''' <summary>
    ''' This procedure is used to generate the report.
    ''' Calls procedures that set the header/footer and the title.
    ''' </summary>
    Public Sub FillContent() Implements IDeferredProduction.FillContent

            ' Clearing first means a repeated FillContent call rebuilds the report instead of
            ' appending a second copy.
            Content.Clear()

            ' Setup header-footer
            InitializeHeaderFooter()

            ' Setting the title of the report
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), _RS.Office & " " & _Project.Name))

            ' Collects the QN total returned by AddElements for each flat.
            Dim SumQN As Double = 0.0

            ' Every flat in the chosen list gets a section. A flat with no heated rooms still prints
            ' headers and a zero totals row.
            For Each MyFlat As VelmeMex.Architectural.Elements.Flat In _Flats
                SumQN += AddElements(MyFlat)
                ' A small blank paragraph separates one flat's block from the next.
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            Next

    End Sub
    ''' <summary>
    ''' Function that returns the QN and calls the AddElements function
    ''' </summary>
    Private Function AddElements(ByVal MyFlat As VelmeMex.Architectural.Elements.Flat) As Double


        ' Unit labels come from the project's unit settings; temperature and power appear in the
        ' third header row.
        Dim Unit_Area As String = Units.UnitConverter.GetUnitDescription(_Project.Units.Unit_Area)
        Dim Unit_Power As String = Units.UnitConverter.GetUnitDescription(_Project.Units.Unit_Power)
        Dim Unit_Temperature As String = Units.UnitConverter.GetUnitDescription(_Project.Units.Unit_Temperature)
        Dim Unit_Volume As String = Units.UnitConverter.GetUnitDescription(_Project.Units.Unit_Volume)

            Dim FlatQN As Double = 0.0

            ' Each flat begins with a Heading2 bookmark named after the flat, so flats can be
            ' found in the document outline.
            Content.Add(New Bookmark(MyFlat.Name, _Doc.GetStyle(Style.StyleType.Heading2)))
            ' Overall appartment Table
            Dim FlatListTable As New Table(PageNetWidth, {15.0F, 30.0F, 15.0F, 40.0F})
            With FlatListTable

                ' The label cell spans one column and the name spans three, which fills the four
                ' columns (15/30/15/40).
                .AddCell(_Strings.LocalizedString("%%Appartment%%"), _Doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor, , , 1, 1)
                .AddCell(MyFlat.Name, _Doc.GetStyle("Small"), , , , 3, 1)
            End With

            Content.Add(FlatListTable)
            ' Twelve columns whose widths add up to 100. Each header row and each room row
            ' supplies exactly 12 cells; the totals row gives 8 spanned columns plus 4 sums.
            Dim Table As New Table(PageNetWidth, {4.0F, 15.0F, 15.0F, 8.0F, 7.0F, 8.0F, 6.0F, 5.0F, 8.0F, 8.0F, 8.0F, 8.0F})
            Dim RoomNo As Integer = 1
            Dim SumQT As Double = 0.0
            Dim SumQINF As Double = 0.0
            Dim SumQV As Double = 0.0
            Dim SumQN As Double = 0.0
            'Heating System Table

            With Table
                ' Active style, alignment and back color apply to every following AddCell until
                ' they are changed again.
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmall")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("%%No%%"))
                .AddCell(_Strings.LocalizedString("%%Level%%"))
                .AddCell(_Strings.LocalizedString("%%Room%%"))
                .AddCell(_Strings.LocalizedString("%%Orientation%%"))
                .AddCell(_Strings.LocalizedString("%%TRoom%%"))
                .AddCell(_Strings.LocalizedString("%%GO%%"))
                .AddCell(_Strings.LocalizedString("%%ZD%%"))
                .AddCell(_Strings.LocalizedString("%%ZH%%"))
                .AddCell(_Strings.LocalizedString("%%Qt%%"))
                .AddCell(_Strings.LocalizedString("%%Ql%%"))
                .AddCell(_Strings.LocalizedString("%%Qair%%"))
                .AddCell(_Strings.LocalizedString("%%Qn%%"))

                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                ' The second header row holds the symbols and the third holds the units; the first
                ' four columns are left blank in both.
                .AddCells({"", "", "", "", "θ<sub>int,i</sub>", "Q<sub>O</sub>", "Z<sub>D</sub>", "Z<sub>H</sub>", "Q<sub>T</sub>", "Q<sub>inf</sub>", "Q<sub>v</sub>", "Q<sub>N</sub>"})
                .AddCells({"", "", "", "", Unit_Temperature, Unit_Power, "%", "%", Unit_Power, Unit_Power, Unit_Power, Unit_Power})
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmall")
                ' Data rows use no background color, unlike the header rows.
                .Cell_ActiveBackColor = Nothing
                ' Rooms are matched to the flat by reference. Rows follow the order of
                ' HeatedRooms, and RoomNo restarts at 1 for each flat.
                For Each hr As Heating.Room In _Project.HeatedRooms
                    If hr.ArchRoom.Flat Is MyFlat Then
                        .AddCell(RoomNo.ToString)
                        ' The Floor property is read through the Element base type of the
                        ' architectural room.
                        .AddCell(CType(hr.ArchRoom, Architectural.Elements.Element).Floor.Name)
                        .AddCell(hr.Name)
                        .AddCell(Geometry.Coordinates.orienToStr(hr.ArchRoom.Orientation, Applications.Application.Current.Language))
                        .AddCell(hr.Thita_I.ToString("N1"))
                        .AddCell(hr.DIN4701_Q0.ToString("N1"))
                        ' ZD and ZH are percentages shown without decimals; the other numbers use
                        ' one decimal.
                        .AddCell(hr.DIN4701_ZD_User.ToString("N0"))
                        .AddCell(hr.DIN4701_ZH.ToString("N0"))
                        .AddCell(hr.DIN4701_QT.ToString("N1"))
                        .AddCell(hr.DIN4701_QINF.ToString("N1"))
                        .AddCell(hr.DIN4701_QV.ToString("N1"))
                        .AddCell(hr.QN.ToString("N1"))
                        ' FlatQN and SumQN both add hr.QN, so the returned value equals the
                        ' printed QN total.
                        FlatQN += hr.QN
                        RoomNo += 1
                        SumQT += hr.DIN4701_QT
                        SumQINF += hr.DIN4701_QINF
                        SumQV += hr.DIN4701_QV
                        SumQN += hr.QN
                    End If
                Next
                ' The label spans the first 8 columns so the four sums line up under QT, Qinf, Qv
                ' and QN. For example, two rooms with QT 500.0 and 300.0 show 800.0.
                .AddCell(_Strings.LocalizedString("%%Totals%%"), , , , , 8, 1)
                .AddCell(SumQT.ToString("N1"))
                .AddCell(SumQINF.ToString("N1"))
                .AddCell(SumQV.ToString("N1"))
                .AddCell(SumQN.ToString("N1"))
            End With

            Content.Add(Table)
            Content.Add(New Paragraph("", _Doc.GetStyle("ExtraSmall")))


            ' FillContent adds this value to its running total.
            Return FlatQN
        End Function
    ''' <summary>
    ''' Returns a two-column strip: a borderless, right-aligned label in 92% of the width and the
    ''' sum in the remaining 8%, the same width as the room table's QN column.
    ''' </summary>
    Private Function AddTotals(ByVal PrefixText As String, ByVal Sum As String) As Table
            Dim st As New Table(PageNetWidth, {92.0F, 8.0F})

            Dim c As New Table.Cell(PrefixText,
                _Doc.GetStyle("Small"), aHorizontalAlignment:=Style.HorizontalAlignments.Right)
            c.Border = 0
            st.AddCell(c)
            Dim stl As Style = _Doc.GetStyle("Small")
            ' The sum is wrapped in bold markup and centered with no left, right or top padding.
            c = New Table.Cell("<b>" & Sum & "</b>", stl, aHorizontalAlignment:=Style.HorizontalAlignments.Center, nPaddingLeft:=0, nPaddingRight:=0, nPaddingTop:=0)
            st.AddCell(c)
            Return st
        End Function
        ''' <summary>
        ''' Function that returns the Heating Room Element of a given Archectural Room 
        ''' </summary>
        Private Function HRoom(ByVal ARoom As Architectural.Elements.Room) As Heating.Room
            ' Linear search by object identity over the rooms captured at construction; Nothing is
            ' returned when no heating room wraps ARoom.
            For Each r As Heating.Room In _HRooms
                If r.ArchRoom Is ARoom Then Return r
            Next
            Return Nothing
        End Function
#End Region

    End Class
End Namespace
