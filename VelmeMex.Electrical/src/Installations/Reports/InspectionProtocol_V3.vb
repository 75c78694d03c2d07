' Builds two report tables for the inspection protocol section: a grid of test items with good/no
' check boxes and a remarks row, and a measurement table for item 3.1 with its remarks beside it.
' Each method fills a Table cell by cell inside With t, switching the active style and alignment
' before each label or check-box cell. The ticked states and remark text are read from _IP. Both
' methods follow the same order: add every cell, apply a 0.04 outer border, then set thinner 0.02
' borders on chosen cells, so those later assignments are the values left on them.
#Region " Imports "

Imports VelmeMex.DataTypes
Imports VelmeMex.Units
Imports VelmeMex.TSystem.VDrawBase
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports System.Drawing
Imports VelmeMex.Projects
Imports VelmeMex.Architectural
Imports VelmeMex.Products
Imports VelmeMex.NationalStandards
Imports VelmeMex.Models
Imports VelmeMex.Reports
Imports VelmeMex.Serialization
Imports VelmeMex.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.Documents
Imports VelmeMex.Math
Imports Infragistics4.Win
Imports VelmeMex.Licensing
Imports System.Windows.Forms
Imports VelmeMex.Undo

Imports VelmeMex.Electrical.Projects

Imports VelmeMex.Languages.El

#End Region

Namespace Installations.Reports

	Partial Public Class InspectionProtocol
    Inherits VelmeMex.Documents.Section

#Region " Member Variables "

#End Region

#Region "Private Properties"

#End Region

    ''' <summary>
    ''' Twelve columns form three groups of number, label, good box and no box, and the widths add
    ''' up to 100. Cells are added row by row, so the first item row holds 2.1, 2.3 and 2.5 and the
    ''' second holds 2.2, 2.4 and 2.6, which makes each group read top to bottom.
    ''' </summary>
    Private Function ELOTTestings() As VelmeMex.Documents.Table
      Dim t As VelmeMex.Documents.Table = New VelmeMex.Documents.Table(Me.PageNetWidth, {4, 21, 4, 4,
                                                   4, 22, 4, 4,
                                                   4, 21, 4, 4})

      ' Collects the no cells of the left and middle groups, which each have another group to
      ' their right. The right group's no cells are left out because they sit on the table's edge.
      Dim No_RightBorder_Cells As New List(Of VelmeMex.Documents.Table.Cell)

      With t
        .Cell_ActiveStyle = Arial7
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

        ' The heading takes two columns, so with the ten header cells after it the first row fills
        ' exactly twelve columns (2 + 10 = 12). The empty cells stand over the number and label
        ' columns of the middle and right groups.
        .AddCell("<b> 2. Δοκιμές :</b>", Arial10, ,,, 2,,
                 0.02, 0.02, 0.02, 0.02,
                 0.05, 0.05, 0.05, 0.05)
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .AddCell("καλά")
        No_RightBorder_Cells.Add(
          .AddCell("όχι")
        )
        .AddCell("")
        .AddCell("")
        .AddCell("καλά")
        No_RightBorder_Cells.Add(
          .AddCell("όχι")
        )
        .AddCell("")
        .AddCell("")
        .AddCell("καλά")
        .AddCell("όχι")
        '-------------------- 2.1.
        .Cell_ActiveStyle = Arial7
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
        .AddCell(" 2.1.")
        .AddCell("Έλεγχοι, δοκιμές πολικότητας")
        .Cell_ActiveStyle = Arial10
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .AddCell(CheckBox(_IP.TestingCheck_2_1yes))
        No_RightBorder_Cells.Add(
          .AddCell(CheckBox(_IP.TestingCheck_2_1no))
        )
        '-------------------- 2.3.
        .Cell_ActiveStyle = Arial7
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
        .AddCell("2.3.")
        .AddCell("Κατεύθυνση φοράς των 3φ κινητήρων")
        .Cell_ActiveStyle = Arial10
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .AddCell(CheckBox(_IP.TestingCheck_2_3yes))
        No_RightBorder_Cells.Add(
          .AddCell(CheckBox(_IP.TestingCheck_2_3no))
        )
        '-------------------- 2.5.
        .Cell_ActiveStyle = Arial7
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
        .AddCell("2.5.")
        .AddCell("Δοκιμές λειτουργίας")
        .Cell_ActiveStyle = Arial10
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .AddCell(CheckBox(_IP.TestingCheck_2_5yes))
        .AddCell(CheckBox(_IP.TestingCheck_2_5no))
        '-------------------- 2.2.
        .Cell_ActiveStyle = Arial7
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
        .AddCell(" 2.2.")
        .AddCell("Δοκιμές λειτουργίας διατάξεων διαφορικού ρεύματος")
        .Cell_ActiveStyle = Arial10
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .AddCell(CheckBox(_IP.TestingCheck_2_2yes))
        No_RightBorder_Cells.Add(
          .AddCell(CheckBox(_IP.TestingCheck_2_2no))
        )
        '-------------------- 2.4.
        .Cell_ActiveStyle = Arial7
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
        .AddCell("2.4.")
        .AddCell("Κατεύθυνση πεδίου φοράς 3φ πριζών")
        .Cell_ActiveStyle = Arial10
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .AddCell(CheckBox(_IP.TestingCheck_2_4yes))
        No_RightBorder_Cells.Add(
          .AddCell(CheckBox(_IP.TestingCheck_2_4no))
        )
        '-------------------- 2.6.
        .Cell_ActiveStyle = Arial7
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
        .AddCell("2.6.")
        .AddCell("Δοκιμές διακοπής & απομόνωσης")
        .Cell_ActiveStyle = Arial10
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .AddCell(CheckBox(_IP.TestingCheck_2_6yes))
        .AddCell(CheckBox(_IP.TestingCheck_2_6no))
        '-------------------- Παρατηρήσεις
        .Cell_ActiveStyle = Arial10
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
        ' Remarks are added last, so they form the last row that the LastRowCells loop below
        ' reaches. The remark text goes between italic tags exactly as stored.
        .AddCell("Παρατηρήσεις : <i>" & _IP.TestingCheckRemarks & "</i>", Arial9,,,, MAX_ROWS_FIRST_PAGE,,
           0.02, 0.02, 0.02, 0.02,
                 0.05, 0.05, 0.05, 0.05,, 0.8)

        .KeepTogether = True
      End With

      ' The outer frame is applied before the loops below. Those loops write 0.02 onto specific
      ' borders afterwards, so their values are the ones kept.
      t.ApplyExternalCellBorders(0.04)

      For Each Cell As VelmeMex.Documents.Table.Cell In No_RightBorder_Cells
        Cell.BorderRight = 0.02
      Next

      ' Gives the remarks row a thin top and bottom line in place of whatever the frame left
      ' there.
      For Each Cell As VelmeMex.Documents.Table.Cell In t.LastRowCells
        Cell.BorderTop = 0.02
        Cell.BorderBottom = 0.02
      Next

      For Each Cell As VelmeMex.Documents.Table.Cell In t.FirstRowCells
        Cell.BorderTop = 0.02
      Next

      Return t
    End Function


    ''' <summary>
    ''' Five columns hold the number, label, good box, no box and a wide 67-unit remarks column, and
    ''' the widths add up to 100. The first row is the two-column heading, good, no and remarks;
    ''' item 3.1 follows with an empty cell under the remarks.
    ''' </summary>
    Private Function KEHEMeasurements31() As VelmeMex.Documents.Table
      Dim t As VelmeMex.Documents.Table = New VelmeMex.Documents.Table(Me.PageNetWidth, {4, 21, 4, 4, 67})

      Dim No_RightBorder_Cells As New List(Of VelmeMex.Documents.Table.Cell)

      With t
        .Cell_ActiveStyle = Arial7
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left

        .AddCell("<b> 3. Μετρήσεις :</b>", Arial10,,,, 2,,
                 0.02, 0.02, 0.02, 0.02,
                 0.05, 0.05, 0.05, 0.05)
        .AddCell("καλά",,, Style.HorizontalAlignments.Center)
        No_RightBorder_Cells.Add(
          .AddCell("όχι",,, Style.HorizontalAlignments.Center)
        )
        ' Here the remarks sit in the first row beside the headers, unlike the tests table, where
        ' they close the table.
        .AddCell("Παρατηρήσεις :  <i>" & _IP.MeasurementRemarks31 & "</i>", Arial9,,,,,, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05,, 1.25)

        '-------------------- 3.1.
        .Cell_ActiveStyle = Arial7
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
        .AddCell(" 3.1.")
        .AddCell("Συνέχεια αγωγών γείωσης" & vbCrLf & "(άρθρα 19,20,21)")
        .Cell_ActiveStyle = Arial10
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .AddCell(CheckBox(_IP.MeasurementCheck_3_1yes))
        No_RightBorder_Cells.Add(
          .AddCell(CheckBox(_IP.MeasurementCheck_3_1no))
        )
        ' This empty filler brings the 3.1 row to five cells so it lines up with the header row.
        .AddCell("")

        .KeepTogether = True
      End With


      t.ApplyExternalCellBorders(0.04)

      For Each Cell As VelmeMex.Documents.Table.Cell In No_RightBorder_Cells
        Cell.BorderRight = 0.02
      Next

      ' Only the bottom edge is thinned here. Unlike the tests table, the last row keeps its top
      ' border as it was set.
      For Each Cell As VelmeMex.Documents.Table.Cell In t.LastRowCells
        Cell.BorderBottom = 0.02
      Next

      For Each Cell As VelmeMex.Documents.Table.Cell In t.FirstRowCells
        Cell.BorderTop = 0.02
      Next

      Return t
    End Function


  End Class

End Namespace
