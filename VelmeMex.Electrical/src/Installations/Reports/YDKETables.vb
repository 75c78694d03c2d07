' Builds a portrait A4 document section with two attached tables drawn from the project's YDKE
' data: a four-column personnel table and a one-column numbered materials list. The constructor
' keeps the caller's Document and project, strips headers and footers, sets margins, registers ten
' named styles on that shared document and then fills the content. FillContent and both table
' builders fetch styles by name from the document, so they rely on AddDocumentStyles having run
' first. Calling FillContent again appends a second copy of every paragraph and table.
Imports System.Drawing
Imports VelmeMex.Documents

Namespace Installations.Reports

  Public Class YDKETables
    Inherits Section
    '**************************************************************************************************
    ' Ορισμός Ιδιωτικών μεταβλητών Class 
    '**************************************************************************************************
    Dim _document As New Document
    Private _project As ElectricalProject

    '**************************************************************************************************
    ' Κατασκευαστής του Class 
    '**************************************************************************************************
    Public Sub New(ByVal document As Document, project As ElectricalProject)
      MyBase.New("", PageOrientations.Portrait, PaperSizes.A4, -1)
      Me.Title = "Συνημμένοι πίνακες"
      Me.ForceEvenPageCount = False
      _document = document
      _project = project
      AddSectionStyle()
      AddDocumentStyles()
      FillContent()
    End Sub


    ''' <summary>
    ''' Clears all six header and footer slots so the pages carry only the attached tables, then
    ''' sets the margins.
    ''' </summary>
    Private Sub AddSectionStyle()
      ' CREATE STYLE 
      Me.EvenPageFooter = Nothing
      Me.EvenPageHeader = Nothing
      Me.OddPageFooter = Nothing
      Me.OddPageHeader = Nothing
      Me.FirstPageFooter = Nothing
      Me.FirstPageHeader = Nothing

      Me.MarginLeft = 1.3
      Me.MarginRight = 1.3
      Me.MarginTop = 0.5
      Me.MarginBottom = 0.5
      Me.ForceEvenPageCount = False
    End Sub

    Private Sub AddDocumentStyles()
      ' CREATE STYLE 
      Dim _style_plain As New Style("Calibri", Style.StyleType.Custom, "Calibri", 8, Style.HorizontalAlignments.Left)
      Dim _style_small As New Style("CalibriSmall", Style.StyleType.Custom, "Calibri", 7, Style.HorizontalAlignments.Left)
      Dim _style_numbers As New Style("CalibriNumbers", Style.StyleType.Custom, "Calibri", 8, Style.HorizontalAlignments.Left, False, False, False, 0, 0.08)
      Dim _style_bold As New Style("CalibriBold", Style.StyleType.Custom, "Calibri", 8, Style.HorizontalAlignments.Left, True, False, False, 0.1, 0.4)
      Dim _style_header As New Style("CalibriHeader", Style.StyleType.Custom, "Calibri", 9, Style.HorizontalAlignments.Left, True)
      Dim _style_grey As New Style("CalibriGrey", Style.StyleType.Custom, "Calibri", 7, Style.HorizontalAlignments.Left, False, False, False, 0, 0, Color.LightGray)
      Dim _style_arial As New Style("Arial", Style.StyleType.Custom, "Arial", 8, Style.HorizontalAlignments.Left, False, False, False, 0.1, 0.4)

      Dim _style_arial_bold As New Style("ArialBold", Style.StyleType.Custom, "Arial", 9, Style.HorizontalAlignments.Left, True, False, False, 0.1, 0.4)
      Dim _style_arial_grey As New Style("ArialGrey", Style.StyleType.Custom, "Arial", 7, Style.HorizontalAlignments.Left, False, False, False, 0.3, 0, Color.LightGray)
      Dim _style_arial_italic As New Style("ArialItalic", Style.StyleType.Custom, "Arial", 6, Style.HorizontalAlignments.Left, False, True)

      ' This section looks up only CalibriHeader and CalibriSmall; the other eight stay available
      ' to anything else that uses the same document.
      _document.Styles.AddRange({_style_plain, _style_small, _style_numbers, _style_bold, _style_arial, _style_arial_bold, _style_arial_grey, _style_arial_italic, _style_header, _style_grey})
    End Sub

    Public Sub FillContent()
      Me.Content.Add(New Paragraph("Προσωπικό που απασχολήθηκε - Συνημμένος Πίνακας Ι", _document.GetStyle("CalibriHeader"), Style.HorizontalAlignments.Center))
      ' Empty paragraphs in CalibriSmall act as vertical spacers between the headings and the
      ' tables.
      Me.Content.Add(New Paragraph("", _document.GetStyle("CalibriSmall"), Style.HorizontalAlignments.Undefined))
      Me.Content.Add(GetPersonelTable)
      Me.Content.Add(New Paragraph("", _document.GetStyle("CalibriSmall"), Style.HorizontalAlignments.Undefined))
      Me.Content.Add(New Paragraph("Περιγραφή Υλικών & Εξαρτημάτων Ε.Η.Ε. - Συνημμένος Πίνακας ΙΙ", _document.GetStyle("CalibriHeader"), Style.HorizontalAlignments.Center))
      Me.Content.Add(GetMaterialsTable)
    End Sub

    Private Function GetPersonelTable() As Table
      ' The four columns share PageNetWidth in equal relative parts, and the header row and each
      ' body row must add exactly four cells to stay aligned with them.
      Dim _table As New Table(Me.PageNetWidth, {25, 25, 25, 25})
      ' Bold text comes from inline <b> tags, because the CalibriSmall style is created without
      ' bold. Of the four values after the span arguments, the first is 0 on header cells and 0.02
      ' on body cells. The third is 0 only in the first column and the fourth is 0 only in the
      ' last column, so keep that pattern if the columns change.
      _table.AddCell("<b>Ονοματεπώνυμο</b>", _document.GetStyle("CalibriSmall"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0, 0.02, 0, 0.02, 0.05, 0.05, 0.05, 0.05)
      _table.AddCell("<b>Βαθμίδα</b>", _document.GetStyle("CalibriSmall"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
      _table.AddCell("<b>Αρ. Αδ. (Α.Α.) ή Βεβ. Αναγ. (Β.Α)</b>", _document.GetStyle("CalibriSmall"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
      _table.AddCell("<b>Αρ. Ημερομισθίων</b>", _document.GetStyle("CalibriSmall"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0, 0.02, 0.02, 0, 0.05, 0.05, 0.05, 0.05)

      ' Each employee adds one row, with its cells in header order; an empty Personnel collection
      ' leaves just the header row.
      For Each _emp As YDKE_Employee In _project.YDKE.Personnel
        _table.AddCell(_emp.Name, _document.GetStyle("CalibriSmall"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0, 0.02, 0.05, 0.05, 0.05, 0.05)
        _table.AddCell(_emp.Batmida, _document.GetStyle("CalibriSmall"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        _table.AddCell(_emp.License, _document.GetStyle("CalibriSmall"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
        _table.AddCell(_emp.NoOfDays.ToString, _document.GetStyle("CalibriSmall"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.00, 0.05, 0.05, 0.05, 0.05)
      Next
      Return _table
    End Function

    Private Function GetMaterialsTable() As Table
      Dim _table As New Table(Me.PageNetWidth, {100})
      ' This 1-based counter prefixes each name with a bold number, so a third material named
      ' Cable becomes "<b>3.</b> Cable". An empty Materials collection yields a table with no
      ' cells.
      Dim _cnt As Integer = 0
      For Each mat As YDKE_Material In _project.YDKE.Materials
        _cnt += 1
        _table.AddCell("<b>" & _cnt.ToString & ".</b> " & mat.Name, _document.GetStyle("CalibriSmall"), Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Center, 1, 1, 0, 0.02, 0, 0, 0.05, 0.05, 0.05, 0.05)
      Next
      Return _table
    End Function

  End Class

End Namespace
