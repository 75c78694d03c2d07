' Builds a report section for one exterior roof or wall surface. The section holds a title, a
' project header table, a surface data table, a table of room transfer function coefficients, and
' a 24-hour table of heat gains and cooling loads with totals. After a page break comes a chart,
' taken from the caller's drawing document saved as a temporary PDF. The constructor stores its
' inputs, loads settings and unit labels, and only then calls FillContent, which reads every one
' of those fields. The hourly rows arrive already computed, so this class only formats them and
' sums them.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VectorDraw.Professional.vdObjects

Namespace Cooling.Reports

  Public Class RoofOrWallHeatGainsAndCoolingLoads
    Inherits Section
    Private _strings As LocalizedStrings
    Private _doc As Document
    ''' <summary>
    ''' Drawing document passed in by the caller; GetCTPdf saves its contents to a PDF that becomes
    ''' the chart page.
    ''' </summary>
    Private _vdDoc As vdDocument
    ''' <summary>
    ''' Loaded in the constructor because InitializeHeaderFooter reads the logo, footer and date
    ''' format from it.
    ''' </summary>
    Private _RS As Settings

    Private _project As HeatingProject
    Private _surface As Surface
    ''' <summary>
    ''' Rows are printed in list order, and the totals row sums every row in this list.
    ''' </summary>
    Private _tableRows As TList(Of HeatGainAnalysisTableRow)

    ''' <summary>
    ''' Both unit labels start empty and are filled in the constructor before FillContent builds the
    ''' column units row.
    ''' </summary>
    Private _unitP As String = ""
    Private _unitPa As String = ""

    Public Sub New(
                  ByVal document As Documents.Document,
                  ByVal project As HeatingProject,
                  ByVal Surface As Surface,
                  ByVal TableRows As TList(Of HeatGainAnalysisTableRow),
                  ByVal tmpDoc As VectorDraw.Professional.vdObjects.vdDocument)
      MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)

      _strings = New LocalizedStrings(String.Format("rptAirLoads_{0}", Application.Current.Language))
      Me.Title = "Αναλυτικός υπολογισμός θερμικών κερδών και ψυκτικών φορτίων 24ώρου εξωτερικού τοίχου ή οροφής"

      _doc = document
      _project = project
      _surface = Surface
      _tableRows = TableRows
      _vdDoc = tmpDoc
      _RS = Settings.Load

      _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power, True)
      ' Per-area label, for example a power description wrapped as "[.../m²]". The absolute
      ' columns use the full description in _unitP instead.
      _unitPa = String.Format("[{0}/m²]", Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power, False))

      ' Must stay last in the constructor, because the content tables read the project, the
      ' surface, the rows, the drawing document and the unit strings set above.
      FillContent()
    End Sub

    ''' <summary>
    ''' Public, but FillContent already calls it once before any content is added.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
      Dim page As String = SimpleLocalization.L("Page", "Σελίδα")
      Dim [of_] As String = SimpleLocalization.L("from", "από")

      InitializeHeaderFooterForProjectReport(_doc,
                                             New Documents.Image(_RS.LogoForHeader, , True, Style.HorizontalAlignments.Right),
                                             _RS.Footer,
                                             _RS.DateToString,
                                             _project.FullName, page, of_)
    End Sub

    Private Sub FillContent()
      ' Pads the section to an even number of pages.
      Me.ForceEvenPageCount = True

      Me.InitializeHeaderFooter()

      'Title
      Me.Content.Add(Template.ReportSectionTitle(_doc, Me.PageNetWidth, Me.Title, "", ""))

      'Blank Paragraph
      Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

      Me.Content.Add(GetHeaderTable())

      'Blank Paragraph
      Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))

      Me.Content.Add(GetSurfaceDataTable())

      'Blank Paragraph
      Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

      Me.Content.Add(GetRoomTransferFunctionTable())

      'Blank Paragraph
      Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

      Me.Content.Add(GetHeatGainsBodyTable())

      ' Forces the chart table onto its own page after the hourly table.
      Me.Content.Add(New PageBreak())

      Me.Content.Add(GetChartTable())

    End Sub
    Private Function GetHeaderTable() As Documents.Table
      Dim header() As String = {
           SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
           SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
           SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")
          }

      Dim values() As String = {
           _project.FullName,
           _project.FullAddress,
           _project.Customer.FullName
          }

      Return GetHeaderTableForProjectReport(_doc, header, values)
    End Function
    Public Function GetSurfaceDataTable() As Table
      ' Four columns hold label/value pairs, two pairs per row, so the twelve cells below fill
      ' three rows.
      Dim table As New Table(Me.PageNetWidth, 25, 25, 25, 25)

      With table
        .AddCell("Κούφωμα", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
        .AddCell(_surface.Label, _doc.GetStyle("Small"))
        .AddCell("Δωμάτιο", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
        .AddCell(_surface.RoomName, _doc.GetStyle("Small"))

        Dim OrientationStr As String = Geometry.Coordinates.orienToStr(_surface.Orientation, Application.Current.Language)
        ' The reference month of the simulation period is shown in the date cell instead of a full
        ' calendar date.
        Dim imonth As Integer = _project.CoolingSettings.SimulationPeriodReferenceMonth
        Dim month As String = Base.GetMonthName21(imonth, Application.Current.Language)

        .AddCell("Προσανατολισμός", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
        .AddCell(OrientationStr, _doc.GetStyle("Small"))
        .AddCell("Ημερομηνία", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
        .AddCell(month, _doc.GetStyle("Small"))

        .AddCell("Επιφάνεια (A)", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
        .AddCell(String.Format("{0:N2} m²", _surface.Area), _doc.GetStyle("Small"))

        .AddCell("Εξωτερικό σκίαστρο", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
        .AddCell(_surface.ExternalShadingName, _doc.GetStyle("Small"))

      End With

      Return table
    End Function
    Public Function GetRoomTransferFunctionTable() As Table
      Dim table As New Table(Me.PageNetWidth, 25, 60, 15)

      Dim room As Room = _project.GetRoom(_surface.Room)
      ' The returned array is read by position: index 0 is w1, index 1 is v0, and index 2 is v1.
      Dim weights As Double() = AshraeLegacyFunctions.RoomTransferFunctionCoefficients(room, 2)
      Dim w1 As Double = weights(0)
      Dim v0 As Double = weights(1)
      Dim v1 As Double = weights(2)

      With table
        ' The title cell spans all three columns in a single row.
        .AddCell("Παράμετροι της συνάρτησης μεταφοράς του δωματίου (RTF)", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 3, 1)
        .AddCell("Κυκλοφορία προσαγ. αέρα", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
        .AddCell(_project.CoolingSettings.RTFAirCirculationName, _doc.GetStyle("Small"))
        ' This cell spans two rows, so w1 also fills the third column of the floor-mass row. That
        ' row therefore adds only two cells, and the furnishing and envelope rows each end with v0
        ' and v1.
        .AddCell(String.Format("w<sub>1</sub> = {0:N3}", w1), _doc.GetStyle("Small"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 2)

        .AddCell("Ειδική μάζα δαπέδου", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
        .AddCell(_project.CoolingSettings.RTFFloorMassName, _doc.GetStyle("Small"))
        .AddCell("Τύπος φωτιστικών, επίπλωσης", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
        .AddCell(String.Format("{0}", _project.CoolingSettings.RTFFurnishingName), _doc.GetStyle("Small"))
        .AddCell(String.Format("v<sub>0</sub> = {0:N3}", v0), _doc.GetStyle("Small"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center)

        .AddCell("Κατασκευή περιβλήματος", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
        .AddCell(String.Format("{0}", _project.CoolingSettings.RTFRoomEnvelopeName), _doc.GetStyle("Small"))
        .AddCell(String.Format("v<sub>1</sub> = {0:N3}", v1), _doc.GetStyle("Small"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center)

      End With

      Return table
    End Function
    Private Function GetHeatGainsBodyTable() As Documents.Table
      ' Nine columns: two 15-wide time columns and seven 10-wide value columns, 100 in total.
      Dim table As New Table(Me.PageNetWidth, 15, 15, 10, 10, 10, 10, 10, 10, 10)

      With table
        .AddCell("Φορτία 24ώρου εξωτερικού τοίχου ή οροφής", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 9, 1)

        ' These active settings apply to every following cell added without its own style. The
        ' group headers, column names, symbols and units therefore share this header look until
        ' the back color is cleared below.
        .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .Cell_ActiveBackColor = Document.ReportTableHeaderColor
        ' The group headers span 5 + 2 + 2 = 9 columns, one full row: climate data, heat gains,
        ' cooling loads.
        .AddCell("Κλιματικά δεδομένα", , , , , 5)
        .AddCell("Θερμικά κέρδη", , , , , 2)
        .AddCell("Ψυκτικά φορτία", , , , , 2)


        ' Column names follow the same order as the values written for each hourly row.
        .AddCell("Τοπική ώρα")
        .AddCell("Ηλιακός χρόνος")
        .AddCell("Θερμοκρασία εξωτερικού αέρα")
        .AddCell("Ισοδύναμη Θερμοκρασία αέρα")
        .AddCell("Άμεση ακτινοβολία")

        .AddCell("Θερμικό κέρδος")
        .AddCell("Ανηγμένο Θερμικό κέρδος")

        .AddCell("Ψυκτικό φορτίο")
        .AddCell("Ανηγμένο Ψυκτικό φορτίο")

        .AddCells({"", "", "OADB", "Te", "SHGF", "Q<sub>hg</sub>", "q<sub>hg</sub>", "Q<sub>cl</sub>", "q<sub>cl</sub>"})
        .AddCells({"", "", "[C]", "[C]", _unitPa, _unitP, _unitPa, _unitP, _unitPa})

        ' Clearing the back color leaves the data rows and the totals row unshaded while they keep
        ' the small centered style.
        .Cell_ActiveBackColor = Nothing

        ' Running totals are accumulated in the same loop that writes the rows.
        Dim sumHeatGain As Double = 0.0
        Dim sumHeatGain_W_per_m2 As Double = 0.0
        Dim sumCoolingLoad As Double = 0.0
        Dim sumCoolingLoad_W_per_m2 As Double = 0.0

        For Each dr As HeatGainAnalysisTableRow In _tableRows
          ' Local hour 14 prints as "14:00". Temperatures show one decimal place, SHGF and
          ' absolute loads show none, and per-area loads show one.
          .AddCells({String.Format("{0}:00", dr.LocalHour),
                    String.Format("{0}", dr.SolarHour),
                    String.Format("{0:N1}", dr.T0),
                    String.Format("{0:N1}", dr.Te),
                    String.Format("{0:N0}", dr.SHGF),
                    String.Format("{0:N0}", dr.HeatGain),
                    String.Format("{0:N1}", dr.HeatGain_W_per_m2),
                    String.Format("{0:N0}", dr.CoolingLoad),
                    String.Format("{0:N1}", dr.CoolingLoad_W_per_m2)
                    })
          ' Per-area values are summed too, so their totals are plain 24-hour sums rather than
          ' averages.
          sumHeatGain += dr.HeatGain
          sumHeatGain_W_per_m2 += dr.HeatGain_W_per_m2
          sumCoolingLoad += dr.CoolingLoad
          sumCoolingLoad_W_per_m2 += dr.CoolingLoad_W_per_m2
        Next

        ' The label spans the first five columns, so the four sums land under the heat gain and
        ' cooling load columns.
        .AddCell("Σύνολο 24ώρου", , , , , 5)
        .AddCells({
                    String.Format("{0:N0}", sumHeatGain),
                    String.Format("{0:N1}", sumHeatGain_W_per_m2),
                    String.Format("{0:N0}", sumCoolingLoad),
                    String.Format("{0:N1}", sumCoolingLoad_W_per_m2)
                   })

      End With

      Return table
    End Function
    Private Function GetFormulaTable() As Documents.Table
      Dim table As New Table(Me.PageNetWidth, 100)
      With table
        .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .Cell_ActiveBackColor = Document.ReportTableHeaderColor
        .AddCell("Το ωριαίο θερμικό κέρδος του υαλοστασίου υπολογίζεται από την εξίσωση")
        .Cell_ActiveStyle = _doc.GetStyle("SubTitle")
        .Cell_ActiveBackColor = Nothing
        .AddCell("Q<sub>hg</sub> = A*SC*SHGF(1-pc/100) + A*SC*SHGF<sub>min</sub>(pc/100)")
      End With
      Return table
    End Function

    Private Function GetChartTable() As Table
      ' One full-width column holds the chart title cell and, below it, the embedded PDF page.
      Dim table As New Table(Me.PageNetWidth, 100)
      With table
        .AddCell("Διάγραμμα φορτίων 24ώρου", _doc.GetStyle("HeaderLarge"), Document.ParentCellColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center)
        Dim ctpdf As String = GetCTPdf()
        .AddCell(New PDFPage(ctpdf, New SizeF(15, 15), 1, 0))
      End With
      Return table
    End Function
    Private Function GetCTPdf() As String
      ' Any file already at the temporary path is deleted, so the saved PDF is always freshly
      ' written by SaveAs.
      Dim tmpDocPath = Application.Current.Folders.GetTempFilepath(".pdf", "", False)
      If IO.File.Exists(tmpDocPath) Then IO.File.Delete(tmpDocPath)

      ' SaveAs reports success as a Boolean. On failure the method returns an empty string instead
      ' of the path.
      Dim ok2 = _vdDoc.Document.SaveAs(tmpDocPath)

      Return If(ok2, tmpDocPath, String.Empty)
    End Function

  End Class

End Namespace
