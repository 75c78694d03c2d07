' Builds a report section of per-room EN 12831 calculation sheets, and fills its content only when
' FillContent is called through IDeferredProduction. The constructor stores the document, the
' project and the room set. FillContent then clears the content and rebuilds it in a fixed order:
' header and footer, the main title, and each room's elements from RoomCalculationSheetEN12831
' with page breaks between rooms.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.Documents

Namespace Reports.HeatLoad
    Public Class CalculationSheetEN12831
        Inherits Section
        Implements IDeferredProduction

        ''' <summary>
        ''' The resource file name ends with the application's current language, read once when the
        ''' section is constructed.
        ''' </summary>
        Dim _strings As New LocalizedStrings($"Heating\rptHeatLossesDetailsEN12831_{VelmeMex.Applications.Application.Current.Language}")
        Dim document As Documents.Document
        Dim project As HeatingProject
        Dim rooms As IEnumerable(Of Room)
        Private headerColor As Color = Color.FromArgb(240, 240, 240)

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        ''' <summary>
        ''' Passing Nothing for rooms makes the sheet cover all of project.HeatedRooms.
        ''' </summary>
        Public Sub New(document As Documents.Document, project As HeatingProject, Optional rooms As IEnumerable(Of Room) = Nothing)
            MyBase.New("")
            Me.project = project
            Me.Title = _strings.LocalizedString("%%Title%%")
            Me.ForceEvenPageCount = True

            Me.document = document
            If rooms Is Nothing Then
                Me.rooms = project.HeatedRooms
            Else
                Me.rooms = rooms
            End If
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first means repeated calls rebuild the content instead of appending a
            ' second copy.
            Me.Content.Clear()

            Me.InitializeHeaderFooter()

            Me.Content.AddRange(Me.GetMainTitle())
            For Each room In rooms
                Me.Content.AddRange(New RoomCalculationSheetEN12831(Me.document, room).GetElements())

                ' The break goes only between rooms, so no page break follows the last room.
                If Not room Is rooms.Last Then
                    Me.Content.Add(New PageBreak)
                End If
            Next

        End Sub

        Sub InitializeHeaderFooter()
            Dim _page = SimpleLocalization.L("Page", "Σελίδα")
            Dim _from = SimpleLocalization.L("from", "από")
            ' The "Page" and "from" words are passed already localized for the page-numbering
            ' text.
            MyBase.InitializeHeaderFooterForProjectReport(Me.document, New Documents.Image(project.ReportSettings.LogoForHeader, -1, True, Style.HorizontalAlignments.Left), project.ReportSettings.Footer, project.ReportSettings.DateToString, project.FullName, _page, _from)

        End Sub


#Region "MainTitle"

        ''' <summary>
        ''' Gets the main title elements.
        ''' </summary>
        Private Function GetMainTitle() As List(Of Element)
            Dim output As New List(Of Element)

            output.Add(VelmeMex.Documents.Template.ReportSectionTitle(Me.document, MyBase.PageNetWidth, Me.Title, _strings.LocalizedString("%%Project%%"), $"{project.ReportSettings.Office} {project.Name}"))

            ' The single-space ExtraSmall paragraph adds a small gap between the title block and
            ' the first room.
            output.Add(New Paragraph(" ", document.GetStyle("ExtraSmall")))
            Return output
        End Function

#End Region

    End Class
End Namespace
