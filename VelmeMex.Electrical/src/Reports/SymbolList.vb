' Produces a report section that lists every symbol of a symbol group as a two-column table, with
' a rendered drawing beside each symbol name. The constructor takes the group's name as the title,
' forces an even page count and picks a symbol subfolder from the group's category. FillContent,
' the deferred step, renders each symbol's block file through one reusable VectorDraw document
' component and raises a progress event per symbol.
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.ProjectItems
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdPrimaries

Namespace Reports

    Public Class SymbolList

        Inherits Section

        Implements IDeferredProduction

        Private _Strings As Dictionary(Of String, String)
        Private _Doc As Document
        Private _OfficeName As String
        Private _SymbolGroup As SymbolGroup
        ''' <summary>
        ''' This is a bare backslash by default, and any category not matched in the constructor
        ''' keeps it.
        ''' </summary>
        Private _SymbolFolder As String = "\"
        Private _aPoles As List(Of Integer)
        ''' <summary>
        ''' This document is shared by every symbol render and is cleared at the start of each fill.
        ''' </summary>
        Private _dc As New VectorDraw.Professional.Components.vdDocumentComponent

        Public Sub New(Document As Document, SymbolGroup As SymbolGroup, Optional OfficeName As String = "")

            MyBase.New("")

            _SymbolGroup = SymbolGroup

            Me.Title = SymbolGroup.Name
            Me.ForceEvenPageCount = True
            _Doc = Document
            _OfficeName = OfficeName

            ' The group's category must be a VelmeMex.Models.Category, or this cast throws.
            Select Case CType(SymbolGroup.Category, VelmeMex.Models.Category).ID
                Case VelmeMex.Electrical.Libraries.Symbols.CategoryIDs.Diagram_ElectricalSingleline
                    _SymbolFolder = "ElectricalSingleline\"
                Case Symbols.CategoryIDs.Dimensioning
                    _SymbolFolder = "PinakasDimensioning\"
                Case VelmeMex.Electrical.Libraries.Symbols.CategoryIDs.Layout_ElectricalPower, VelmeMex.Electrical.Libraries.Symbols.CategoryIDs.Layout_ElectricalCommunication
                    _SymbolFolder = "ElectricalInstallation\"
            End Select

            InitializeHeaderFooter()

        End Sub

        ''' <summary>
        ''' All headers and footers are set to Nothing, so list pages carry none. FillContent
        ''' repeats this so that any set after construction are dropped before output.
        ''' </summary>
        Public Sub InitializeHeaderFooter()

            Me.FirstPageHeader = Nothing
            Me.FirstPageFooter = Nothing

            Me.EvenPageHeader = Nothing
            Me.EvenPageFooter = Nothing
            Me.OddPageHeader = Nothing
            Me.OddPageFooter = Nothing

        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent

            _dc.Document.ClearAll()
            Me.Content.Clear()

            InitializeHeaderFooter()

            Me.Content.Add(New Paragraph(_SymbolGroup.Name, _Doc.GetStyle(Documents.Style.StyleType.Title), -1))
            Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("Plain"), -1))

            ' The two columns take 20 and 80 parts of the section's net page width. Cells go in
            ' image-then-name pairs, so each symbol fills exactly one row.
            Dim oTable As New Table(Me.PageNetWidth, New Single() {20, 80})
            oTable.Cell_ActiveStyle = _Doc.GetStyle("Plain")
            oTable.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Centre

            Dim vdComponent As New VectorDraw.Professional.Components.vdDocumentComponent

            For Each Symbol As Electrical.Libraries.Symbol In _SymbolGroup.Symbols

                ' Progress reports a one-based position out of the total, so the third of ten
                ' symbols reports 3 of 10. IndexOf returns the first match, so a duplicate symbol
                ' reports the earlier position.
                RaiseEvent FillStatusChanged(String.Format("Drawing symbol image: {0}", Symbol.Name), _SymbolGroup.Symbols.Count, _SymbolGroup.Symbols.IndexOf(Symbol) + 1)

                Dim str As String = Symbol.BlockFullPath

                ' The block file is drawn into a 300 by 300 image on a white background using
                ' _dc's document.
                Dim img = vdUtil.Documents.DrawingFileToImage(_dc.Document, Symbol.BlockFullPath, Color.White, 300, 300, False, False, 0)
                Dim cell = New Table.Cell(cContent:=New Image(img, 3S), aHorizontalAlignment:=Style.HorizontalAlignments.Centre, aVerticalAlignment:=Style.VerticalAlignments.Middle)
                oTable.AddCell(cell)
                oTable.AddCell(Symbol.Name, _Doc.GetStyle("Plain"), Nothing, -1, Style.VerticalAlignments.Middle)
            Next

            vdComponent.Dispose()

            ' The table is added after all rows are built, so an empty group still gets the title,
            ' a blank line and an empty table.
            Me.Content.Add(oTable)

        End Sub

        Public Event FillStatusChanged(Text As String, Items As Integer, Item As Integer) Implements IDeferredProduction.FillStatusChanged

    End Class

End Namespace
