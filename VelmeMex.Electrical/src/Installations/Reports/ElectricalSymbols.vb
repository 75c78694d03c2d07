' Builds two document sections, one listing library materials and one listing library personnel,
' each as a heading, a spacer line and a two-column image and name table. Each class keeps the
' Document passed to its constructor only to look up styles. Both clear their page headers and
' footers at construction and again on every fill. The table is produced only when the
' IDeferredProduction.FillContent member runs; it clears the section, reloads the library list,
' sorts it by Name and adds one row per entry.
Imports VelmeMex.Documents

Namespace Installations.Reports

    ' ################################################################################################
    ''' <summary>
    ''' Κατάλογος Υλικών ΥΔΚΕ
    ''' </summary>
    Public Class YDKEMaterialList
        Inherits Section
        Implements IDeferredProduction

        Private _Strings As Generic.Dictionary(Of String, String)
        ''' <summary>
        ''' Document whose named and Heading1 styles every paragraph and cell in this section uses.
        ''' </summary>
        Private _Doc As Document
        Private _SymbolGroup As Libraries.SymbolGroup
        Private _SymbolFolder As String = "\"
        Private _aPoles As List(Of Integer)

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        Public Sub New(ByVal Document As Document)
            MyBase.New("")
            ' An empty name goes to the base Section, then the header and footer slots are cleared
            ' at once, so the section has none even if FillContent never runs.
            _Doc = Document : InitializeHeaderFooter()
        End Sub

        ' ###########################################################################################
        Public Sub InitializeHeaderFooter()
            'Page Headers and Footers
            FirstPageHeader = Nothing : FirstPageFooter = Nothing
            ' All three page kinds (first, even, odd) have both header and footer set to Nothing;
            ' FillContent calls this again after clearing.
            EvenPageHeader = Nothing : EvenPageFooter = Nothing
            OddPageHeader = Nothing : OddPageFooter = Nothing
        End Sub

        ' ###########################################################################################
        Public Sub FillContent() Implements VelmeMex.Documents.IDeferredProduction.FillContent
            ' Clearing first makes repeated fills rebuild the section instead of appending a
            ' second heading and table.
            Content.Clear() : InitializeHeaderFooter()

            Content.Add(New Paragraph("Υλικά ΥΔΚΕ", _Doc.GetStyle(Style.StyleType.Heading1)))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("Plain")))
            ' Columns get the relative widths 20 and 80 of PageNetWidth, image column first; the
            ' table's active style and alignment default to Plain and centred.
            Dim oTable As New Table(PageNetWidth, {20, 80}) With {.Cell_ActiveStyle = _Doc.GetStyle("Plain"), .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center}
            ' A new library object is created on every fill, so each rebuild reflects the current
            ' material list, sorted by its Name member.
            Dim YDKE_Materials As New Libraries.YDKEMaterials
            YDKE_Materials.Materials.Sort("Name")
            For Each _YDKE_Material In YDKE_Materials.Materials
                ' Every entry adds exactly two cells, an image or a single-space placeholder, then
                ' the name, so rows stay paired; skipping the placeholder would shift every later
                ' name into the image column.
                If _YDKE_Material.Image <> "" Then
                    oTable.AddCell(New Table.Cell(New Image(_YDKE_Material.Image, 3, True, Style.HorizontalAlignments.Center), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                Else
                    oTable.AddCell(New Table.Cell(" ", _Doc.GetStyle("Plain"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                End If
                ' The name cell is left-aligned but reuses the image cell's padding and border
                ' values; the table is added only after the loop, so an empty list still yields
                ' the heading and an empty table.
                oTable.AddCell(_YDKE_Material.Name, _Doc.GetStyle("Plain"), Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            Next : Content.Add(oTable)
        End Sub

    End Class

    ' ################################################################################################
    ''' <summary>
    ''' Κατάλογος Προσωπικού ΥΔΚΕ
    ''' </summary>
    Public Class YDKEPersonnelList
        Inherits Section
        Implements IDeferredProduction

        ''' <summary>
        ''' Same layout as the materials list; only the heading and the source list differ.
        ''' </summary>
        Private _Doc As Document

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        Public Sub New(ByVal Document As Document)
            MyBase.New("")
            _Doc = Document : InitializeHeaderFooter()
        End Sub

        ' ###########################################################################################
        Public Sub InitializeHeaderFooter()
            'Page Headers and Footers
            FirstPageHeader = Nothing : FirstPageFooter = Nothing
            EvenPageHeader = Nothing : EvenPageFooter = Nothing
            OddPageHeader = Nothing : OddPageFooter = Nothing
        End Sub

        ' ###########################################################################################
        Public Sub FillContent() Implements VelmeMex.Documents.IDeferredProduction.FillContent
            ' Clearing and resetting first keeps repeated fills from stacking content.
            Content.Clear() : InitializeHeaderFooter()

            Content.Add(New Paragraph("Προσωπικό ΥΔΚΕ", _Doc.GetStyle(Style.StyleType.Heading1)))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("Plain")))
            Dim oTable As New Table(PageNetWidth, {20, 80}) With {.Cell_ActiveStyle = _Doc.GetStyle("Plain"), .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center}
            ' A fresh personnel library is loaded on every fill and sorted by Name before the rows
            ' are built.
            Dim YDKE_Personnel As New Libraries.YDKEPersonnel
            YDKE_Personnel.Personnel.Sort("Name")
            For Each _YDKE_Employee In YDKE_Personnel.Personnel
                ' An entry without an image still gets a single-space cell so its name stays in
                ' the second column.
                If _YDKE_Employee.Image <> "" Then
                    oTable.AddCell(New Table.Cell(New Image(_YDKE_Employee.Image, 3, True, Style.HorizontalAlignments.Center), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                Else
                    oTable.AddCell(New Table.Cell(" ", _Doc.GetStyle("Plain"), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                End If
                ' Names are left-aligned in the 80-width column; the table joins the section after
                ' the loop.
                oTable.AddCell(_YDKE_Employee.Name, _Doc.GetStyle("Plain"), Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            Next : Content.Add(oTable)
        End Sub

    End Class

End Namespace
