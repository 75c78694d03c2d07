Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.TSystem.ComponentModel

Namespace Products.Reports


    Public Class ManifoldsList
        Inherits Section
        Implements IDeferredProduction

        'Localization
        Private ReadOnly _Strings As LocalizedStrings

        Private ReadOnly _Doc As Document

        Private ReadOnly _ProjectName As String = ""
        Private ReadOnly _OfficeName As String = ""
        Private ReadOnly _Logo As Image = Nothing
        Private ReadOnly _FooterDate As String = ""

        Private ReadOnly _Families As New List(Of ModelTable)

        Public Sub New(document As Document, manifoldTables As IList(Of ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As Image = Nothing, Optional FooterDate As String = "")
            MyBase.New("")

            _Strings = New LocalizedStrings($"rpt{TypeName(Me)}_{Application.Current.Language}")

            ForceEvenPageCount = True
            _Doc = document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo

            _Families.AddRange(manifoldTables)

            If _Families.Count > 0 Then
                Dim firstModelInTheReport As ManifoldTable = CType(_Families(0), ManifoldTable)

                Select Case firstModelInTheReport.ManifoldType
                    Case TypeOfManifold.ApartmentManifold : Title = _Strings.LocalizedString("Title1")
                    Case TypeOfManifold.BoilerRoomManifold : Title = _Strings.LocalizedString("Title2")
                    Case TypeOfManifold.CustomMadeManifold : Title = _Strings.LocalizedString("Title3")
                    Case TypeOfManifold.SanitaryManifold : Title = _Strings.LocalizedString("Title4")
                End Select
            End If

        End Sub

        Public Sub InitializeHeaderFooter()
            Dim PageLabel As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim OfLabel As String = SimpleLocalization.L("from", "από")
            InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, PageLabel, OfLabel)
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent


            Me.Content.Clear()

            InitializeHeaderFooter()
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("Project"), $"{_OfficeName} {_ProjectName}"))

            For Each manifoldTable As ManifoldTable In _Families
                Content.Add(New Bookmark(manifoldTable.FullName, _Doc.GetStyle(Style.StyleType.Heading)))
                Content.Add(GetHeaderTable(manifoldTable))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetIndicativePhotoTable(manifoldTable))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetDimensionDrawingTable(manifoldTable))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetModelsTable(manifoldTable))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetConnectionPortsTable(manifoldTable))

                If manifoldTable IsNot _Families.ToExtendedList.LastItem Then
                    Content.Add(New PageBreak)
                End If


            Next
            If _Families.Count = 0 Then Content.Add(New Paragraph($"{_Strings.LocalizedString("ProjectHasNo")} {Title}", _Doc.GetStyle("Plain")))

        End Sub

        Private Function GetHeaderTable(f As ManifoldTable) As Table
            Dim t As New Table(PageNetWidth, New Single() {25, 75})
            With t
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Nothing
                .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(f.ManufacturerName)
                .AddCell(_Strings.LocalizedString("Series"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(f.CategoryName)
                .AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(f.Name)
                .AddCell(_Strings.LocalizedString("Material"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(f.Material.ToString)
                Dim firstModelInTheReport As ManifoldTable = CType(_Families(0), ManifoldTable)


                Select Case firstModelInTheReport.ManifoldType
                    Case TypeOfManifold.ApartmentManifold
                        .AddCell(_Strings.LocalizedString("SupplyHeaderPosition"), Nothing, Document.ReportTableHeaderColor)
                        .AddCell(f.SupplyHeaderPosition.ToString)

                        .AddCell(_Strings.LocalizedString("ShutOffValvesHandWheelColor"), Nothing, Document.ReportTableHeaderColor)
                        .AddCell(f.ShutOffValvesHandWheelColor.ToString)

                        .AddCell(_Strings.LocalizedString("BalancingValvesCupColor"), Nothing, Document.ReportTableHeaderColor)
                        .AddCell(f.BalancingValvesCupColor.ToString)

                        .AddCell(_Strings.LocalizedString("ShutOffValves"), Nothing, Document.ReportTableHeaderColor)
                        .AddCell(f.ShutOffValves.ToString)
                        .AddCell(_Strings.LocalizedString("AirVentValves"), Nothing, Document.ReportTableHeaderColor)
                        .AddCell(f.AirVentValves.ToString)
                        .AddCell(_Strings.LocalizedString("FlowMeters"), Nothing, Document.ReportTableHeaderColor)
                        .AddCell(f.Has_Flow_Meters.ToString)
                    Case TypeOfManifold.BoilerRoomManifold

                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")
                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")
                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")
                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")
                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")
                    Case TypeOfManifold.CustomMadeManifold

                        .AddCell(_Strings.LocalizedString("PrimaryPortPosition"), Nothing, Document.ReportTableHeaderColor)
                        .AddCell(f.PrimaryPortPosition.ToString)


                        .AddCell(_Strings.LocalizedString("SecondaryPortDirection"), Nothing, Document.ReportTableHeaderColor)
                        .AddCell(f.SecondaryPortDirection.ToString)

                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")

                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")

                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")

                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")
                    Case TypeOfManifold.SanitaryManifold
                        .AddCell(_Strings.LocalizedString("ShutOffValvePosition"), Nothing, Document.ReportTableHeaderColor)
                        .AddCell(f.ShutOffValvePosition.ToString)
                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")
                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")
                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")
                        .AddCell("", Nothing, Document.ReportTableHeaderColor)
                        .AddCell("")
                End Select


            End With

            Return t
        End Function

        Private Function GetIndicativePhotoTable(family As ManifoldTable) As Table
            Dim t As Table = New Table(PageNetWidth, 100)

            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(New VelmeMex.Documents.Table.Cell(New Image(family.ImageBitmap, CSng(PageNetWidth * 0.5)), aHorizontalAlignment:=Style.HorizontalAlignments.Center, aVerticalAlignment:=Style.VerticalAlignments.CellContents))
            End With


            Return t
        End Function

        Private Function GetDimensionDrawingTable(f As PipeTable) As Table
            Dim t As New Table(PageNetWidth, 100)

            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor


                .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(New VelmeMex.Documents.Table.Cell(New Image(f.DimensionDrawingBitmap, CSng(PageNetWidth * 0.3)), aHorizontalAlignment:=Style.HorizontalAlignments.Center, aVerticalAlignment:=Style.VerticalAlignments.CellContents))

            End With


            Return t
        End Function

        Private Function GetDimensionDrawingTable(f As ManifoldTable) As Table
            Dim t As Table = New Table(PageNetWidth, 100)

            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor


                .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(New VelmeMex.Documents.Table.Cell(New Image(f.DimensionDrawingBitmap, CSng(PageNetWidth * 0.5)), aHorizontalAlignment:=Style.HorizontalAlignments.Center, aVerticalAlignment:=Style.VerticalAlignments.CellContents))

            End With


            Return t
        End Function

        Private Function GetModelsTable(f As ManifoldTable) As Table
            Dim t As Table = New Table(PageNetWidth, New Single() {4, 15, 15, 10, 15, 13, 15, 13})

            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor


                .AddCell(_Strings.LocalizedString("Models"), colspan:=4)
                .AddCell($"{_Strings.LocalizedString("ConnectionPort")} A", colspan:=2)
                .AddCell($"{_Strings.LocalizedString("ConnectionPort")} B", colspan:=2)


                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .AddCells({_Strings.LocalizedString("No"), _Strings.LocalizedString("Model"), _Strings.LocalizedString("CatalogueNo"), _Strings.LocalizedString("Ports"), _Strings.LocalizedString("Standard"), "DN", _Strings.LocalizedString("Standard"), "DN"})
                .Cell_ActiveBackColor = Nothing

                For Each m As ManifoldModel In f.Models
                    .AddCell((f.Models.IndexOf(m) + 1).ToString)
                    .AddCell(m.Name)
                    .AddCell(m.CatalogueNo)
                    .AddCell(m.Ports.ToString("N0"))
                    .AddCell(m.Port1.DNViewUnits.ToString)
                    .AddCell(m.Port1.DNViewValuePlusThread.ToString)
                    .AddCell(m.Port2.DNViewUnits.ToString)
                    .AddCell(m.Port2.DNViewValuePlusThread.ToString)
                Next

            End With


            Return t
        End Function

        Private Function GetConnectionPortsTable(f As ManifoldTable) As Table
            Dim t As Table = New Table(PageNetWidth, New Single() {4, 20, 6, 5, 5, 5, 5, 5, 5, 5, 5, 5, 5, 5, 5, 5, 5})

            With t


                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("Models"), colspan:=3)
                .AddCell($"{_Strings.LocalizedString("Dimensions")}  (mm)", colspan:=14)
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .AddCells({_Strings.LocalizedString("No"), _Strings.LocalizedString("Model"), _Strings.LocalizedString("Ports"), "L0", "L1", "L2", "L3", "L4", "L5", "L6", "L7", "L8", "L9", "L10", "L11", "L12", "L13"})
                .Cell_ActiveBackColor = Nothing

                For Each m As ManifoldModel In f.Models
                    .AddCell((f.Models.IndexOf(m) + 1).ToString)
                    .AddCell(m.Name)
                    .AddCell(m.Ports.ToString("N0"))

                    .AddCell(m.DIM_L0.ToString("N0"))
                    .AddCell(If(m.DIM_L1 > 0, m.DIM_L1.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L2 > 0, m.DIM_L2.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L3 > 0, m.DIM_L3.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L4 > 0, m.DIM_L4.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L5 > 0, m.DIM_L5.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L6 > 0, m.DIM_L6.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L7 > 0, m.DIM_L7.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L8 > 0, m.DIM_L8.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L9 > 0, m.DIM_L9.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L10 > 0, m.DIM_L10.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L11 > 0, m.DIM_L11.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L12 > 0, m.DIM_L12.ToString("N0"), "-"))
                    .AddCell(If(m.DIM_L13 > 0, m.DIM_L13.ToString("N0"), "-"))
                Next

            End With

            Return t
        End Function

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

    End Class

End Namespace
