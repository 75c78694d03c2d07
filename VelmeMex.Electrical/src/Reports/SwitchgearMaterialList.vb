' Builds a printable report section with one block per switchgear material: a labelled property
' table, an indicative photo and a table of rated values with per-manufacturer product numbers.
' The constructor only stores the document, the material list and the header/footer values. The
' caller must later invoke FillContent, which rebuilds the content from that stored state. Whether
' the body table shows four manufacturer column pairs or a single product-number column depends on
' the running application's label, through ForBravotix.
Imports VelmeMex
Imports VelmeMex.Applications
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Localization
Imports VelmeMex.Documents
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Reports

    Public Class SwitchgearMaterialList
        Inherits Section
        Implements IDeferredProduction

        ''' <summary>
        ''' Resource strings for this report, loaded once in the constructor. Every label and
        ''' heading below comes from here.
        ''' </summary>
        Private _Strings As LocalizedStrings

        ''' <summary>
        ''' Source of every named style used below, and passed on to the base class for the header
        ''' and footer.
        ''' </summary>
        Private _Doc As Document
        Private _ProjectName As String = ""
        Private _OfficeName As String = ""
        Private _Logo As Documents.Image = Nothing
        Private _FooterDate As String = ""

        ''' <summary>
        ''' Used only to choose which manufacturer's image file each material's photo comes from.
        ''' </summary>
        Private _Manufacturer As Electrical.Libraries.Material.Manufacturers

        Private _lstMaterials As ExtendedList(Of Electrical.Libraries.Material)

        Sub New(ByVal Document As Document, ByVal lstMaterials As ExtendedList(Of Electrical.Libraries.Material), _
                ByVal Manufacturer As Electrical.Libraries.Material.Manufacturers, _
                Optional ByVal OfficeName As String = "", Optional ByVal ProjectName As String = "", _
                Optional ByVal Logo As Documents.Image = Nothing, Optional ByVal FooterDate As String = "")
            MyBase.New

            ' The resource name is built from the runtime type name and the current language, e.g.
            ' "rptSwitchgearMaterialList_" followed by the language code. It must be loaded before
            ' Title is set on the next lines.
            _Strings = New LocalizedStrings("rpt" & TypeName(Me) & "_" & VelmeMex.Applications.Application.Current.Language)

            _Manufacturer = Manufacturer

            Me.Title = _Strings.LocalizedString("%%Title%%")

            ' Tells the base Section to pad the output to an even number of pages.
            Me.ForceEvenPageCount = True

            _Doc = Document
            _lstMaterials = lstMaterials
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo
        End Sub

        Public Sub InitializeHeaderFooter()
            ' Picks one of two language variants of the page-numbering words, which the base class
            ' places in the footer.
            Dim strPage As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim strOf As String = SimpleLocalization.L("of", "από")
            MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, strPage, strOf)
        End Sub

        ''' <summary>
        ''' Clears the content first, so calling this again replaces the earlier content instead of
        ''' appending to it. With an empty material list, only the section title is produced.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Me.Content.Clear()

            ' Header and footer are set up on every fill, from the values stored by the
            ' constructor.
            InitializeHeaderFooter()

            ' The project line joins office name and project name with a space, so it still holds
            ' a single space when both are empty.
            Me.Content.Add(Template.ReportSectionTitle(_Doc, Me.PageNetWidth, Me.Title, _Strings.LocalizedString("Project"), _OfficeName & " " & _ProjectName))

            For Each m As Electrical.Libraries.Material In _lstMaterials
                Me.Content.Add(GetHeaderTable(m))
                ' A single-space paragraph in the ExtraSmall style serves as a small vertical gap
                ' between the tables.
                Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Me.Content.Add(GetIndicativePhotoTable(m))
                Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Me.Content.Add(GetBodyTable(m))
                ' A page break is added only between materials, compared by reference to the
                ' list's last item, so no blank page follows the last material.
                If m IsNot _lstMaterials.LastItem Then Me.Content.Add(New PageBreak)
            Next
        End Sub

        ''' <summary>
        ''' Shared and recomputed on each access. It is true when the application's label,
        ''' lowercased with invariant culture, contains the fixed text. This makes the match
        ''' case-insensitive.
        ''' </summary>
        Private Shared ReadOnly Property ForBravotix As Boolean
            Get
                Return VelmeMex.Applications.Application.Current.Label.ToLowerInvariant.Contains("asmart")
            End Get
        End Property

        ''' <summary>
        ''' Two-column table with widths 25 and 75 of the net page width: a localized label on the
        ''' left and the material's value on the right, one row per property.
        ''' </summary>
        Private Function GetHeaderTable(ByVal m As Electrical.Libraries.Material) As Table
            Dim table As New Table(Me.PageNetWidth, New Single() {25, 75})

            table.AddCell(_Strings.LocalizedString("%%Code%%"), _Doc.GetStyle("SmallLabel"), , , Style.VerticalAlignments.Middle)
            table.AddCell(m.Code, _Doc.GetStyle("Small"), , , Style.VerticalAlignments.Middle)

            table.AddCell(_Strings.LocalizedString("%%Name%%"), _Doc.GetStyle("SmallLabel"), , , Style.VerticalAlignments.Middle)
            table.AddCell(m.Name, _Doc.GetStyle("Small"), , , Style.VerticalAlignments.Middle)

            table.AddCell(_Strings.LocalizedString("%%Category%%"), _Doc.GetStyle("SmallLabel"), , , Style.VerticalAlignments.Middle)
            table.AddCell(m.Category.Name, _Doc.GetStyle("Small"), , , Style.VerticalAlignments.Middle)

            table.AddCell(_Strings.LocalizedString("%%SubCategory%%"), _Doc.GetStyle("SmallLabel"), , , Style.VerticalAlignments.Middle)
            table.AddCell(m.SubCategory.Name, _Doc.GetStyle("Small"), , , Style.VerticalAlignments.Middle)

            table.AddCell(_Strings.LocalizedString("%%NoOfPoles%%"), _Doc.GetStyle("SmallLabel"), , , Style.VerticalAlignments.Middle)
            table.AddCell(m.Poles.ToString(), _Doc.GetStyle("Small"), , , Style.VerticalAlignments.Middle)

            table.AddCell(_Strings.LocalizedString("%%Comments%%"), _Doc.GetStyle("SmallLabel"), , , Style.VerticalAlignments.Middle)
            table.AddCell(m.Comments, _Doc.GetStyle("Small"), , , Style.VerticalAlignments.Middle)

            table.AddCell(_Strings.LocalizedString("%%Letter%%"), _Doc.GetStyle("SmallLabel"), , , Style.VerticalAlignments.Middle)
            table.AddCell(m.ItemDesignation, _Doc.GetStyle("Small"), , , Style.VerticalAlignments.Middle)

            table.AddCell(_Strings.LocalizedString("%%Symbol%%"), _Doc.GetStyle("SmallLabel"), , , Style.VerticalAlignments.Middle)
            ' The symbol is shown as the single-line IEC block name with ".DWG" appended.
            table.AddCell(m.SingleLineBlock_IEC & ".DWG", _Doc.GetStyle("Small"), , , Style.VerticalAlignments.Middle)

            table.AddCell(_Strings.LocalizedString("%%RatedVoltage%%"), _Doc.GetStyle("SmallLabel"), , , Style.VerticalAlignments.Middle)
            table.AddCell(m.UN_AC.ToString, _Doc.GetStyle("Small"), , , Style.VerticalAlignments.Middle)

            Dim strCharacteristicsGroup As String = ""
            ' A material without a characteristics group gets an empty cell instead of failing on
            ' Nothing.
            If m.CharacteristicsGroup IsNot Nothing Then strCharacteristicsGroup = m.CharacteristicsGroup.Name

            table.AddCell(_Strings.LocalizedString("%%Characteristic%%"), _Doc.GetStyle("SmallLabel"), , , Style.VerticalAlignments.Middle)
            table.AddCell(strCharacteristicsGroup, _Doc.GetStyle("Small"), , , Style.VerticalAlignments.Middle)

            Return table
        End Function

        Private Function GetIndicativePhotoTable(ByVal m As Electrical.Libraries.Material) As Table
            ' The image file is looked up among the deployed pictures, using the file name the
            ' material gives for the selected manufacturer.
            Dim strFile As String = FileSystem.GetDeployedFile("Pictures\SwitchgearMaterials", m.ManufacturerImageFileName(_Manufacturer))

            Dim table As New Table(Me.PageNetWidth, New Single() {100})

            With table
                ' KeepTogether stops the caption and the photo from being split across pages.
                .KeepTogether = True

                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings.LocalizedString("IndicativePhoto"), , Document.ReportTableHeaderColor)

                ' The photo is scaled to half of the net page width.
                Dim img As New Documents.Image(strFile, Me.PageNetWidth * 0.50, True)
                .AddCell(New Table.Cell(img, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center))
            End With

            Return table
        End Function

        Private Function GetBodyTable(ByVal m As Electrical.Libraries.Material) As Table
            Dim table As Table

            If m.ApplicationField = Electrical.Libraries.Material.ApplicationsField.Starter Then
                ' Starter materials get 12 columns. Two narrow columns come first, then two more
                ' for thermal and magnetic values, then nine of width 10 (2+4+4+90 = 100). Other
                ' materials get 10 columns (4+8+8×11 = 100).
                table = New Table(Me.PageNetWidth, New Single() {2, 4, 4, 10, 10, 10, 10, 10, 10, 10, 10, 10})
            Else
                table = New Table(Me.PageNetWidth, New Single() {4, 8, 11, 11, 11, 11, 11, 11, 11, 11})
            End If

            With table
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                ' Nr and NominalValue are added with a span argument of 2. This lets the second
                ' header row begin directly with the units or the Type/Code cells.
                .AddCell(_Strings.LocalizedString("Nr"), , , , , , 2)
                .AddCell(_Strings.LocalizedString("NominalValue"), , , , , , 2)

                If m.ApplicationField = Electrical.Libraries.Material.ApplicationsField.Starter Then
                    .AddCell(_Strings.LocalizedString("Thermal"))
                    .AddCell(_Strings.LocalizedString("Magnetic"))
                End If

                ' Each manufacturer heading spans 2 columns (Type and Code). Four headings give 8
                ' columns, which with Nr, NominalValue and the optional Thermal/Magnetic pair
                ' fills the 10 or 12 columns. In the ForBravotix layout, the three unnamed
                ' headings keep the same grid.
                If ForBravotix Then
                    .AddCell("Bravotix", , , , , 2)
                    .AddCell("", , , , , 2)
                    .AddCell("", , , , , 2)
                    .AddCell("", , , , , 2)
                Else
                    .AddCell("ABB", , , , , 2)
                    .AddCell("HAGER", , , , , 2)
                    .AddCell("Siemens", , , , , 2)
                    .AddCell("Legrand", , , , , 2)
                End If
                If m.ApplicationField = Electrical.Libraries.Material.ApplicationsField.Starter Then
                    .AddCells(New String() {"(A)", "(A)"})
                End If

                ' Eight cells in every case, so the second header row always matches the four
                ' two-column headings above it.
                If ForBravotix Then
                    .AddCells(New String() {_Strings.LocalizedString("Type"), _Strings.LocalizedString("Code"), "", "", "", "", "", ""})
                Else
                    .AddCells(New String() {_Strings.LocalizedString("Type"), _Strings.LocalizedString("Code"), _Strings.LocalizedString("Type"), _Strings.LocalizedString("Code"), _Strings.LocalizedString("Type"), _Strings.LocalizedString("Code"), _Strings.LocalizedString("Type"), _Strings.LocalizedString("Code")})
                End If

                ' Switches the active cell style from header to body before the data rows are
                ' written.
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Nothing
                ' One row per detail. The row number is the detail's one-based position in the
                ' material's list, e.g. the third detail shows 3. Each row adds exactly as many
                ' cells as the header has columns: 2 + optional 2 + 8.
                For Each md As Electrical.Libraries.MaterialDetails In m.MaterialDetails
                    .AddCell(CStr(m.MaterialDetails.IndexOf(md) + 1))
                    .AddCell(md.RatedValue.ToString)

                    If m.ApplicationField = Electrical.Libraries.Material.ApplicationsField.Starter Then
                        ' Starter rows show placeholder text in the thermal and magnetic columns.
                        .AddCell("...")
                        .AddCell("...")
                    End If

                    ' Only the first Type cell receives a product number. The paired Code cells
                    ' are always left empty.
                    If ForBravotix Then
                        .AddCell(md.BravotixProductNo)
                        .AddCell("")
                        .AddCell("")
                        .AddCell("")
                        .AddCell("")
                        .AddCell("")
                        .AddCell("")
                        .AddCell("")
                    Else
                        .AddCell(md.ABBProductNO)
                        .AddCell("")
                        .AddCell(md.HAGERProductNO)
                        .AddCell("")
                        .AddCell(md.SIEMENSProductNO)
                        .AddCell("")
                        .AddCell(md.LegrandProductNO)
                        .AddCell("")
                    End If
                Next
            End With

            Return table
        End Function


#Region "Implementation of IDeferredProduction"

        ''' <summary>
        ''' Declared to satisfy IDeferredProduction.
        ''' </summary>
        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

#End Region

    End Class

End Namespace
