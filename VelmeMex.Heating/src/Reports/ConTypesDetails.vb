' Builds a report section that documents each construction type of a heating project: a title
' block, then for every type a bookmark, the project header table, a summary table, a layer table
' with totals and the U formula, a caption row, and a drawing. The constructor captures localized
' strings, report settings and unit descriptions, while FillContent, called through
' IDeferredProduction, rebuilds Content from scratch. Drawings come from one shared VectorDraw
' document, so each drawing first clears what the previous type left there.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Documents
Imports VelmeMex.Reports

Namespace Reports

    Public Class ConTypesDetails
        Inherits Section
        Implements IDeferredProduction

        Private _strings As Localization.LocalizedStrings
        Private _doc As Document
        Private _RS As VelmeMex.Reports.Settings
        Private _project As HeatingProject
        ''' <summary>
        ''' The list order sets the order of types in the report, and a page break separates
        ''' consecutive types.
        ''' </summary>
        Private _conTypes As List(Of Architectural.Elements.ConstructionType)
        ''' <summary>
        ''' Scratch drawing document supplied by the caller and reused for every type; when it is
        ''' Nothing, GetCTImage and GetCTPdf return Nothing.
        ''' </summary>
        Private _vdDoc As VectorDraw.Professional.vdObjects.vdDocument
        ''' <summary>
        ''' Chooses per type between embedding an exported PDF cross-section and placing a rendered
        ''' 3D bitmap.
        ''' </summary>
        Private _CTypesAsPdf As Boolean

        ''' <summary>
        ''' Unit descriptions are resolved once in the constructor from the project's unit settings;
        ''' the specific-heat, density, length, conductivity and resistance strings form the unit
        ''' row of the layer table.
        ''' </summary>
        Private _unitU As String = ""
        Private _unitL As String = ""
        Private _unitW As String = ""
        Private _unitR As String = ""
        Private _unitlamda As String = ""
        Private _unitD As String = ""
        Private _unitCP As String = ""

        Public Sub New(document As Document, conTypes As List(Of ConstructionType), tmpDoc As VectorDraw.Professional.vdObjects.vdDocument, Project As HeatingProject, Optional CTypesAsPDF As Boolean = False)
            MyBase.New("")
            ' The strings file path is built from the runtime type name and the current
            ' application language, so each language reads its own file.
            _strings = New Localization.LocalizedStrings($"ConstructionTypes\rpt{TypeName(Me)}_{Applications.Application.Current.Language}")
            _project = Project
            Title = _strings.LocalizedString("%%Title%%")
            ForceEvenPageCount = True

            _doc = document
            _RS = Project.ReportSettings

            _vdDoc = tmpDoc
            _CTypesAsPdf = CTypesAsPDF

            _conTypes = conTypes

            _unitU = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalTransmittance)
            _unitL = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Length)
            _unitW = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WeightPerArea)
            _unitR = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalResistance)
            _unitlamda = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalConductivity)
            _unitD = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Density)
            _unitCP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_SpecificHeat)
        End Sub


        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first makes repeated calls rebuild the section instead of appending a
            ' second copy.
            Content.Clear()
            InitializeHeaderFooter()

            'INSERT THE CONTENT
            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), _RS.Office & " " & _project.Name))

            For Each ct As ConstructionType In _conTypes
                Content.Add(New Bookmark($"{ct.Code} , {ct.Name}", _doc.GetStyle(Style.StyleType.Heading1)))
                ' The project header table is added again for every type, so it heads each type's
                ' page.
                Content.Add(GetHeaderTable)
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
                Content.Add(GetBody1Table(ct))
                Content.Add(GetBody2Table(ct))
                Content.Add(GetBody3Table(ct))

                If _CTypesAsPdf Then
                    ' Temporary PDF path of the cross-section, hosted in a one-column table of
                    ' page width with a 12 by 12 size.
                    Dim pdfPath = GetCTPdf(ct, _project.Units)
                    Dim table = New Table(PageNetWidth, 1)

                    table.AddCell(New PDFPage(pdfPath, New SizeF(CSng(12), CSng(12))))
                    Content.Add(table)
                Else
                    ' Img can be Nothing when no drawing document was supplied.
                    Dim Img = GetCTImage(ct)
                    Content.Add(New Documents.Image(Img, 10))
                End If

                ' Comparison is by reference, so if the last object also appears earlier in the
                ' list, no break follows that earlier occurrence either.
                If Not ct Is _conTypes.Last Then
                    Content.Add(New PageBreak())
                End If
            Next

        End Sub

        ''' <summary>
        ''' Cells fill a four-column grid left to right: Code and U label/value pairs, Description
        ''' with the name spanning three columns, Thickness and Weight pairs, then Heat capacity
        ''' with its value spanning three, so each row totals four columns.
        ''' </summary>
        Private Function GetBody1Table(conType As ConstructionType) As Table

            Dim body1Table = New Table(PageNetWidth, New Single() {15, 55, 10, 20})

            Dim USI = conType.U
            Dim Ustr = Util.Val(conType, "U")
            With body1Table
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
                .AddCell(_strings.LocalizedString("%%Code%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(conType.Code, _doc.GetStyle("Small"), Nothing)

                .AddCell("U-value ", Nothing, Document.ReportTableHeaderColor)
                .AddCell(Ustr, _doc.GetStyle("SmallUnit"), Nothing)

                .AddCell(_strings.LocalizedString("%%Description%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(conType.Name, colspan:=3)

                .AddCell(_strings.LocalizedString("%%Thickness%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(Util.Val(conType, "Thickness"), _doc.GetStyle("Small"))

                .AddCell(_strings.LocalizedString("%%Weight%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(Util.Val(conType, "Weight"), _doc.GetStyle("SmallUnit"))

                .AddCell(_strings.LocalizedString("%%HeatCapacity%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(Util.Val(conType, "Cm"), _doc.GetStyle("SmallUnit"), Nothing, colspan:=3)

            End With
            Return body1Table
        End Function

        ''' <summary>
        ''' Eight columns: a caption spanning all eight, a three-row header whose first three cells
        ''' span those rows while the other five carry names, symbols and units, one row per layer,
        ''' a totals row, and a U formula spanning two rows.
        ''' </summary>
        Private Function GetBody2Table(conType As ConstructionType) As Table
            Dim USI = conType.U
            Dim Ustr = Util.Val(conType, "U")

            Dim body2Table = New Table(PageNetWidth, New Single() {4, 8, 38, 10, 10, 8, 12, 10})
            With body2Table
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")

                ' Only the three wall categories get Caption1a; the roof, floor and window
                ' categories and every other category get Caption1b.
                Select Case conType.UmaxCategory
                    Case ConstructionType.UMaxRestrictionsCategory.Walls_ext_5_3_1,
                        ConstructionType.UMaxRestrictionsCategory.Ground_connected_walls,
                        ConstructionType.UMaxRestrictionsCategory.WallAgainstUnheatedZone

                        .AddCell(_strings.LocalizedString("%%Caption1a%%"), colspan:=8)

                    Case ConstructionType.UMaxRestrictionsCategory.Roofs_5_3_2,
                        ConstructionType.UMaxRestrictionsCategory.Floor_5_3_3,
                        ConstructionType.UMaxRestrictionsCategory.Windows_8_4_2

                        .AddCell(_strings.LocalizedString("%%Caption1b%%"), colspan:=8)
                    Case Else
                        .AddCell(_strings.LocalizedString("%%Caption1b%%"), colspan:=8)
                End Select

                .AddCell(_strings.LocalizedString("%%AA%%"), rowSpan:=3)
                .AddCell(_strings.LocalizedString("%%TableCode%%"), rowSpan:=3)
                .AddCell(_strings.LocalizedString("%%CTDescription%%"), rowSpan:=3)

                .AddCells({_strings.LocalizedString("%%SpecialHeat%%"), _strings.LocalizedString("%%Density%%"),
                     _strings.LocalizedString("%%Thickness%%"), _strings.LocalizedString("%%ThermalConductivity%%"), _strings.LocalizedString("%%ThermalResistivity%%")})

                .AddCells({"C<sub>p</sub>", "ρ", "d", "λ", "R=d/λ"})

                .AddCells({_unitCP, _unitD, _unitL, _unitlamda, _unitR})

                .Cell_ActiveBackColor = Nothing
                .Cell_ActiveStyle = _doc.GetStyle("SmallValue")

                ' Running sums of layer thickness and layer resistance, shown in the totals row
                ' and used in the U formula.
                Dim tol As Double = 0.0
                Dim RTol As Double = 0.0
                For Each Detail As ConstructionTypeDetail In conType.Details
                    ' Layer number is the 1-based list position; if the same detail object appears
                    ' twice, IndexOf returns its first position for both rows.
                    .AddCell((conType.Details.IndexOf(Detail) + 1).ToString)
                    .AddCell(Detail.Material.Code, , , Style.HorizontalAlignments.Center)
                    .AddCell(Detail.Material.Name, , , Style.HorizontalAlignments.Center)
                    ' Numbers use fixed decimal counts (N3, N1, N4) with the current culture's
                    ' separators, so columns line up between layers.
                    .AddCells({Detail.Material.CP.ToString("N3"), Detail.Material.Density.ToString("N1"), Detail.Thickness.ToString("N3"),
                          Detail.Material.Lamda.ToString("N3"), Detail.Layer_R.ToString("N4")})
                    tol += Detail.Thickness
                    RTol += Detail.Layer_R
                Next

                ' Total spans the first three columns; the shaded empty cells sit under Cp, ρ and
                ' λ so the two sums land under d and R.
                .AddCell(_strings.LocalizedString("%%Total%%"), _doc.GetStyle("SmallValue"), Nothing, colspan:=3)
                .AddCell("", _doc.GetStyle("SmallValue"), Document.ReportTableHeaderColor)
                .AddCell("", _doc.GetStyle("SmallValue"), Document.ReportTableHeaderColor)
                .AddCell(tol.ToString("N3"))
                .AddCell("", _doc.GetStyle("SmallValue"), Document.ReportTableHeaderColor)
                .AddCell(RTol.ToString("N4"))

                ' For layers with R 0.1250 and 0.5000, RTol is 0.6250 and the text reads U = 1/
                ' ΣRi = 1/0.6250 = followed by the U string already taken from the construction
                ' type, not one computed from RTol here.
                Ustr = "U = 1/ " & SpecialCharacter.Insert(VelmeMex.Documents.Symbol.Summation) & "R<sub>i</sub> = 1/" & RTol.ToString("N4") & " = " & Ustr
                .AddCell(Ustr, _doc.GetStyle("SmallLabel"), Nothing, colspan:=8, rowSpan:=2)
            End With

            Return body2Table
        End Function

        ''' <summary>
        ''' The result does not depend on the passed type; every type gets the same single
        ''' full-width caption row.
        ''' </summary>
        Private Function GetBody3Table(conType As ConstructionType) As Table
            Dim body3Table = New Table(PageNetWidth, New Single() {100})
            With body3Table
                .AddCell(_strings.LocalizedString("%%Caption2%%"))
            End With
            Return body3Table
        End Function

        ''' <summary>
        ''' Clears the shared drawing, sketches the type in 3D, renders it, looks from (1.5, -1.5,
        ''' 1.5) toward (-0.5, 0, 0.4), zooms to extents and rasterizes a 250 by 250 image on white;
        ''' a Nothing type yields an image of the empty drawing.
        ''' </summary>
        Private Function GetCTImage(conType As ConstructionType) As System.Drawing.Image
            If _vdDoc Is Nothing Then Return Nothing

            ' Without this the previous type's geometry would remain in the shared document and
            ' appear in this picture.
            _vdDoc.Model.Entities.RemoveAll()
            If conType Is Nothing = False Then
                Architectural.Sketches.ConstructionTypeSketcher.AddConstructionType3D(_vdDoc, conType, False)
                VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Render(_vdDoc)
                _vdDoc.CommandAction.LookAt(New VectorDraw.Geometry.gPoint(1.5, -1.5, 1.5), New VectorDraw.Geometry.gPoint(-0.5, 0, 0.4))
                _vdDoc.ZoomExtents()
            End If

            _vdDoc.Redraw(True)
            Return vdUtil.Documents.DocumentToImage(_vdDoc, Color.White, 250, 250)
        End Function

        ''' <summary>
        ''' Returns Nothing without a drawing document, an empty string for a Nothing type or a
        ''' failed save, and otherwise the path of a new temporary PDF holding the cross-section.
        ''' </summary>
        Private Function GetCTPdf(conType As ConstructionType, units As Units) As String
            If _vdDoc Is Nothing Then Return Nothing

            _vdDoc.Model.Entities.RemoveAll()
            If conType Is Nothing Then
                Return String.Empty
            End If

            ' The cross-section is drawn into _vdDoc.Document, so that model is emptied as well
            ' before sketching.
            _vdDoc.Document.Model.Entities.RemoveAll()
            Architectural.Sketches.ConstructionTypeSketcher.AddConstructionTypeCrossSection(_vdDoc.Document, units, conType, True, 0.1)


            Dim pdfPath = Applications.Application.Current.Folders.GetTempFilepath(".pdf")
            ' Any file already at the temporary path is removed before saving.
            If IO.File.Exists(pdfPath) Then IO.File.Delete(pdfPath)
            ' Export flags request PRC 3D, Acrobat 6 and U3D content for the saved PDF.
            _vdDoc.Document.FileProperties.PDFExportProperties = VectorDraw.Professional.vdObjects.vdFileProperties.PDFExportPropertiesFlags.PDF_3Dprc + VectorDraw.Professional.vdObjects.vdFileProperties.PDFExportPropertiesFlags.PDF_Acrobat6 + VectorDraw.Professional.vdObjects.vdFileProperties.PDFExportPropertiesFlags.PDF_U3D

            ' SaveAs picks the export format from the .pdf extension of the path and reports
            ' success as a Boolean.
            Dim result = _vdDoc.Document.SaveAs(pdfPath)

            If result Then
                Return pdfPath
            Else
                Return String.Empty
            End If
        End Function

        Private Function GetHeaderTable() As Table
            ' Each label is passed to SimpleLocalization.L in English and Greek; the values come
            ' from the project in the same order.
            Dim labels As String() = {Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
            Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
            Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim values As String() = {_project.FullName, _project.FullAddress, _project.Customer.FullName}

            Return MyBase.GetHeaderTableForProjectReport(_doc, labels, values)
        End Function

        ''' <summary>
        ''' Sets the shared project header and footer from the report settings logo, footer text and
        ''' date, the project full name, and localized words for the page counter.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim pageStr As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim fromStr As String = Applications.SimpleLocalization.L("from", "από")

            MyBase.InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, pageStr, fromStr)
        End Sub

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
    End Class
End Namespace
