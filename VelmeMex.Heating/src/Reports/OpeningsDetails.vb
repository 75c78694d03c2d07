' Builds a report section that describes each opening type used in the building: its code, frame
' and pane names, and its thermal and frame values. The constructor loads the localized strings,
' sets the title and copies the opening types from the project. Nothing is laid out until
' FillContent runs. FillContent clears the section, rebuilds the header and footer, adds the
' section title and then one table that holds a block of rows per opening type. Because it clears
' first, calling it again rebuilds the content rather than appending to it.
Imports System.Collections.Generic
Imports System.Drawing
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.DrawingViews
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Documents
Imports VelmeMex.Architectural.Reports
Imports VelmeMex.Localization
Imports VelmeMex.Reports

Namespace Reports
Public Class OpeningsDetails
    Inherits VelmeMex.Documents.Section
    Implements VelmeMex.Documents.IDeferredProduction


    Dim _Strings As LocalizedStrings

    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
    Dim _Doc As Document
    Dim _RS As VelmeMex.Reports.Settings
    Dim _Project As HeatingProject

    ''' <summary>
    ''' The strings resource name is "Openings\rpt" followed by this class's name, an underscore and
    ''' the current application language. The opening list is a snapshot of the usage keys taken
    ''' here, so opening types added to the project later appear only in a newly constructed
    ''' section.
    ''' </summary>
    Public Sub New(Document As Document, Project As HeatingProject)
        MyBase.New("")
        _Strings = New LocalizedStrings("Openings\rpt" & Me.GetType.Name & "_" & VelmeMex.Applications.Application.Current.Language)
        Title = _Strings.LocalizedString("%%Title%%")
        ForceEvenPageCount = True
        _Doc = Document
        _Project = Project
        _RS = Project.ReportSettings
        _Openings.AddRange(Project.Building.OpeningTypesUsages.Keys)
    End Sub

    ''' <summary>
    ''' Field initializers run before the constructor body, so this list already exists when the
    ''' constructor's AddRange fills it.
    ''' </summary>
    Dim _Openings As New List(Of OpeningType)

    ''' <summary>
    ''' Logo, footer text, date formatting and project name all come from the project's report
    ''' settings. The two localized words are passed along with them.
    ''' </summary>
    Sub InitializeHeaderFooter()
        Dim dic As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim apo As String = VelmeMex.Applications.SimpleLocalization.L("from", "από")
        MyBase.InitializeHeaderFooterForProjectReport(_Doc, New VelmeMex.Documents.Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _Project.FullName, dic, apo)
    End Sub

    ''' <summary>
    ''' The order of steps matters: Content is cleared before anything is added, and the header and
    ''' footer are initialized before the section title and table go in.
    ''' </summary>
    Sub FillContent() Implements IDeferredProduction.FillContent
        MyBase.Content.Clear()
        InitializeHeaderFooter()

        MyBase.Content.Add(VelmeMex.Documents.Template.ReportSectionTitle(_Doc, Me.PageNetWidth, Me.Title, _Strings.LocalizedString("%%Project%%"), _RS.Office & " " & _Project.Name))

        ' The table is sized from PageNetWidth with five relative column weights.
        Dim t As New Table(PageNetWidth, {20, 60, 4, 8, 8})
        ' If the building uses no opening types, the loop adds no cells, but the title and an
        ' empty table are still added.
        For Each Op As OpeningType In _Openings
            ' Each opening type's block starts with a row in the report header color, so each type
            ' stands out from the one before it.
            t.AddCell(_Strings.LocalizedString("%%R1%%"), _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(Op.Code, _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, -1, 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(_Strings.LocalizedString("%%R2%%"), _Doc.GetStyle("SmallLabel"), Color.Empty, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(Op.FrameName, _Doc.GetStyle("Small"), Color.Empty, -1, 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(_Strings.LocalizedString("%%R3%%"), _Doc.GetStyle("SmallLabel"), Color.Empty, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(Op.PaneName, _Doc.GetStyle("Small"), Color.Empty, -1, 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(_Strings.LocalizedString("%%R4%%"), _Doc.GetStyle("SmallLabel"), Color.Empty, -1, 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell("Uf", _Doc.GetStyle("SmallSymbol"), Color.Empty, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' Uf is formatted here directly with "N3", so a value of 1.8 shows as "1.800". Ug and
            ' g_gl are instead fetched by property name through Util.Val.
            t.AddCell(Op.Uf.ToString("N3"), _Doc.GetStyle("Small"), Color.Empty, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(VelmeMex.Reports.Util.Unit(Op, "Uf"), _Doc.GetStyle("SmallUnit"), Color.Empty, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            t.AddCell(_Strings.LocalizedString("%%R5%%"), _Doc.GetStyle("SmallLabel"), Color.Empty, -1, 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell("Ug", _Doc.GetStyle("SmallSymbol"), Color.Empty, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(VelmeMex.Reports.Util.Val(Op, "Ug"), _Doc.GetStyle("Small"), Color.Empty, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(VelmeMex.Reports.Util.Unit(Op, "Ug"), _Doc.GetStyle("SmallUnit"), Color.Empty, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            t.AddCell(_Strings.LocalizedString("%%R6%%"), _Doc.GetStyle("SmallLabel"), Color.Empty, -1, 1, 5, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(_Strings.LocalizedString("%%R7%%"), _Doc.GetStyle("SmallLabel"), Color.Empty, -1, 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell("ggl", _Doc.GetStyle("SmallSymbol"), Color.Empty, -1, 1, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(VelmeMex.Reports.Util.Val(Op, "g_gl"), _Doc.GetStyle("Small"), Color.Empty, -1, 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

            ' The top, left, bottom and right frame values are joined with spaces into this single
            ' label cell. The unit cell that follows uses FrameTop's unit for all four values.
            t.AddCell(_Strings.LocalizedString("%%R9%%") & " " & VelmeMex.Reports.Util.Val(Op, "FrameTop") & " " & VelmeMex.Reports.Util.Val(Op, "FrameLeft") & " " & VelmeMex.Reports.Util.Val(Op, "FrameBottom") & " " & VelmeMex.Reports.Util.Val(Op, "FrameRight") & " ", _Doc.GetStyle("SmallLabel"), Color.Empty, -1, 1, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t.AddCell(VelmeMex.Reports.Util.Unit(Op, "FrameTop"), _Doc.GetStyle("SmallLabel"), Color.Empty, -1, 1, 4, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        Next
        ' The table is added only after every opening type's rows are in place, so all the types
        ' share one table.
        MyBase.Content.Add(t)
    End Sub

End Class

End Namespace
