' Builds a document section of hourly heat gains and cooling loads, either per room or per flat,
' for each requested month. Each constructor first stores the document, project and report
' settings, then sets a localized title and fills the content; this order matters because the
' filling code reads all of those fields. For each room or flat and month, the calculation results
' are turned into rows in the project's power unit. A block of bookmark, project header table,
' spacer and body table is then appended, with page breaks between blocks. The body table sets
' grouped components against the local hours 10:00 to 19:00 and can mark one hour column in
' yellow.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Heating.Elements

Namespace Cooling.Reports

Public Class HeatGainsAndCoolingLoads
    Inherits Section

    ''' <summary>
    ''' Set once by InitializeProperties and read by every later step; nothing resets them after
    ''' construction.
    ''' </summary>
    Private _strings As LocalizedStrings
    Private _doc As Document
    Private _RS As VelmeMex.Reports.Settings

    Private _project As HeatingProject

#Region "Constructors"

    Public Sub New(document As Document, project As HeatingProject, rooms As IEnumerable(Of Room), months As IEnumerable(Of Integer))
        MyBase.New

        Call Me.InitializeProperties(document, project)

        Me.Title = _strings.LocalizedString("TitleRoom")

        Call Me.FillContent(rooms, months)
    End Sub
    Public Sub New(document As Document, project As HeatingProject, flats As IEnumerable(Of Flat), months As IEnumerable(Of Integer))
        MyBase.New

        Call Me.InitializeProperties(document, project)

        Me.Title = _strings.LocalizedString("TitleFlat")

        Call Me.FillContent(flats, months)
    End Sub

    Private Sub InitializeProperties(document As Document, project As HeatingProject)
        ' The string resource is chosen by this type's runtime name plus the current language, so
        ' a subclass would look up its own resource.
        _strings = New LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), Application.Current.Language))
        _doc = document
        _project = project
        ' Settings are loaded fresh for each section built; they supply the header logo, footer
        ' and date text.
        _RS = VelmeMex.Reports.Settings.Load()
    End Sub

#End Region

    Public Sub InitializeHeaderFooter()

        Dim pageLabel = SimpleLocalization.L("Page", "Σελίδα")
        Dim fromLabel = SimpleLocalization.L("from", "από")

        ' The logo is left-aligned in the header, and the project's full name is passed as the
        ' header's project text.
        Call MyBase.InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader, , True, Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _project.FullName, pageLabel, fromLabel)

    End Sub

    Private Sub FillContent(rooms As IEnumerable(Of Room), months As IEnumerable(Of Integer))

        ' With this set, the section's page count is always made even.
        Me.ForceEvenPageCount = True

        Call InitializeHeaderFooter()

        Me.Content.Add(Template.ReportSectionTitle(_doc, Me.PageNetWidth, Me.Title, _strings.LocalizedString("%%Project%%"), _project.FullName))

        Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

        Dim printedAny As Boolean = False

        For Each r In rooms
            ' Rooms without a flat are skipped entirely, because both the bookmark text and the
            ' body table read the flat's name.
            If r.ArchRoom.Flat IsNot Nothing Then
                For Each m In months
                    'καμία έλεγχο λειτουργίας (το HeatingScheduleMask)
                    Dim rows = r.GetCalculationResults(m).ToResultRows(_project.Units.Unit_Power).ToList

                    ' A month with no result rows adds nothing for that room, not even a bookmark,
                    ' so GetBodyTable is only ever called with a non-empty list.
                    If rows.Count > 0 Then
                        ' Adds a page break between printed blocks, before each block but the first,
                        ' so the section does not end on a blank page.
                        If printedAny Then Me.Content.Add(New PageBreak)
                        printedAny = True

                        ' The bookmark text joins title, flat, room and month name with " , "
                        ' separators.
                        Me.Content.Add(New Bookmark(String.Format("{0} , {1} , {2} , {3}", Me.Title, r.ArchRoom.Flat.Name, r.ArchRoom.Name, Localization.Base.GetMonthName21(m, Application.Current.Language)), _doc.GetStyle(Style.StyleType.BookmarkHeading1)))

                        Me.Content.Add(Me.GetHeaderTable())

                        Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))

                        Me.Content.Add(Me.GetBodyTable(Nothing, r, rows))
                    End If
                Next
            End If
        Next

    End Sub
    Private Sub FillContent(flats As IEnumerable(Of Flat), months As IEnumerable(Of Integer))

        Me.ForceEvenPageCount = True

        Call InitializeHeaderFooter()

        Me.Content.Add(Template.ReportSectionTitle(_doc, Me.PageNetWidth, Me.Title, _strings.LocalizedString("%%Project%%"), _project.FullName))

        Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

        ' Unlike the room overload, every flat and month pair gets a bookmark and header table,
        ' even when it has no result rows.
        For Each f In flats 'Ζώνες

            For Each m In months

                Me.Content.Add(New Bookmark(String.Format("{0} , Ζώνη : {1} , {2}", Me.Title, f.Name, Localization.Base.GetMonthName21(m, Application.Current.Language)), _doc.GetStyle(Style.StyleType.BookmarkHeading1)))

                Me.Content.Add(Me.GetHeaderTable())

                Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))

                'καμία έλεγχο λειτουργίας (το HeatingScheduleMask)
                Dim rows = f.GetCalculationResults(m).ToResultRows(_project.Units.Unit_Power).ToList

                If rows.Count > 0 Then
                    Me.Content.Add(Me.GetBodyTable(f, Nothing, rows))
                End If

                ' The break is left out only when this is the last flat and the month equals the
                ' last month. Last re-enumerates both sequences on every pass.
                If f IsNot flats.Last OrElse m <> months.Last Then Me.Content.Add(New PageBreak)

            Next
        Next

    End Sub

    Private Function GetHeaderTable() As Table

        ' Labels and values pair up by position, so both arrays must keep the same three-item
        ' order.
        Dim leftArr = {
            SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
            SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
            SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")
        }

        Dim rigthArr = {
            _project.FullName,
            _project.FullAddress,
            _project.Customer.FullName
        }

        Return Me.GetHeaderTableForProjectReport(_doc, leftArr, rigthArr)

    End Function

    Private Function GetBodyTable(flat As Flat, room As Room, components As List(Of HourlyComponentTableRow)) As Table

        ' The widths give 13 columns (28 + 7 + 5 + ten 6s = 100): name, symbol, unit, then one
        ' column per hour from 10:00 to 19:00.
        Dim table As New Table(Me.PageNetWidth, 28, 7, 5, 6, 6, 6, 6, 6, 6, 6, 6, 6, 6)

        ' Rows are bucketed by group name; each group later prints as a full-width label row
        ' followed by its rows sorted by key.
        Dim groups = components.GroupBy(Function(c) c.GroupName).Select(Function(g) New With {.Key = g.Key, .Components = g.ToList}).ToList

        ' Taken from the first row, so the list must not be empty; both callers ensure this.
        Dim mo As Integer = components.First.Month
        Dim monthSpace As Integer = 0
        Dim houreSpace As Integer = 0

        With table
            .Cell_ActiveStyle = _doc.GetStyle("Tiny")

            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor

            ' Callers pass only one of flat or room. If both were given, the room's highlight
            ' month and hour would win.
            If flat IsNot Nothing Then
                .AddCell(String.Format("Ζώνη : {0}", flat.FullName), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 13)
                monthSpace = flat.MonthSpace
                houreSpace = flat.HourSpace
            End If
            If room IsNot Nothing Then
                .AddCell(String.Format("Ζώνη :{0}", room.ArchRoom.Flat.Name), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 13)
                .AddCell(String.Format("Δωμάτιο :{0}", room.Name), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 13)
                monthSpace = room.MonthSpace
                houreSpace = room.HourSpace
            End If
            .AddCell(String.Format("Ημερομηνία : {0}", Localization.Base.GetMonthName21(mo, Application.Current.Language)), _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor, , , 13)

            ' The three label cells plus the 10-column "local time" cell fill the first header
            ' row. The hour labels then fill the ten hour columns below it.
            .AddCell(_strings.LocalizedString("Component"), , , , , , 2)
            .AddCell(_strings.LocalizedString("Symbol"), , , , , , 2)
            .AddCell(_strings.LocalizedString("Unit"), , , , , , 2)
            .AddCell("Τοπική ώρα", , , , , 10)
            .AddCells({"10:00", "11:00", "12:00", "13:00", "14:00", "15:00", "16:00", "17:00", "18:00", "19:00"})

            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right

            For Each g In groups.OrderBy(Function(x) x.Key)

                .AddCell(g.Key, _doc.GetStyle("Tiny"), Document.ParentCellColor, Style.HorizontalAlignments.Left, , 13)

                For Each r In g.Components.OrderBy(Function(c) c.Key)

                    .AddCell(r.Name, , , Style.HorizontalAlignments.Left)
                    .AddCell(r.Symbol, , , Style.HorizontalAlignments.Center)
                    .AddCell(r.Unit, , , Style.HorizontalAlignments.Center)

                    ' Values use default composite formatting, with no fixed number of decimals.
                    .AddCells({
                        String.Format("{0}", r.H10),
                        String.Format("{0}", r.H11),
                        String.Format("{0}", r.H12),
                        String.Format("{0}", r.H13),
                        String.Format("{0}", r.H14),
                        String.Format("{0}", r.H15),
                        String.Format("{0}", r.H16),
                        String.Format("{0}", r.H17),
                        String.Format("{0}", r.H18),
                        String.Format("{0}", r.H19)
                    })


                    ' A month value of zero, the default when no flat or room is given, means
                    ' nothing is highlighted.
                    If monthSpace > 0 And monthSpace = mo Then
                        ' Cell index 3 is the 10:00 column, so subtracting 7 maps an hour to its
                        ' cell. For example, HourSpace 14 gives index 7, the 14:00 column. Hours
                        ' outside 10 to 19 give indexes outside 3 to 12 and are not marked.
                        Dim hour = houreSpace - 7

                        If hour >= 3 Then
                            If hour <= 12 Then
                                .LastRow.Cells(hour).BackColor = Drawing.Color.Yellow
                            End If
                        End If
                    End If

                Next

            Next

        End With

        Return table

    End Function

End Class

End Namespace
