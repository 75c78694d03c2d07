' Builds a report section that, for each pipe route of a heating project, lists local resistances
' in up to two tables. One table holds the fittings with their zeta coefficients and the route's
' Z1 pressure drop. The other holds the branch valves with their KVs values and a Z2 pressure drop
' computed from the route flow. FillContent clears and rebuilds all content from the project each
' time it runs. The table builders share the localized strings, report settings and pressure-drop
' unit label set up in the constructor.
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories

Namespace Reports

    Public Class LocalResistancesPerBranch
        Inherits VelmeMex.Documents.Section
        Implements VelmeMex.Documents.IDeferredProduction


#Region "Αρχικοποιήσεις"

        Private _strings As Localization.LocalizedStrings
        Private _doc As VelmeMex.Documents.Document
        Private _RS As VelmeMex.Reports.Settings
        Private _project As HeatingProject
        Private _unitPD As String = ""

        Public Sub New(Document As VelmeMex.Documents.Document, project As HeatingProject)
            MyBase.New("", VelmeMex.Documents.Section.PageOrientations.Portrait, VelmeMex.Documents.Section.PaperSizes.A4, -1)
            ' The string resource name is built from the class name and the current application
            ' language, so each language needs its own resource under Heating.
            _strings = New VelmeMex.Localization.LocalizedStrings("Heating\rpt" & Me.GetType.Name & "_" & VelmeMex.Applications.Application.Current.Language)
            Title = _strings.LocalizedString("%%Title%%")
            ForceEvenPageCount = True
            _doc = Document
            _project = project
            _RS = project.ReportSettings
            ' The unit label is read once here and appended to every pressure-drop figure and
            ' formula in both tables.
            _unitPD = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop)
        End Sub

#End Region

#Region "FillContent"

        Public Sub FillContent() Implements Documents.IDeferredProduction.FillContent
            ' Clearing first lets FillContent run more than once without duplicating the title,
            ' header table or route tables.
            Content.Clear()
            InitializeHeaderFooter()
            Content.Add(Documents.Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), _RS.Office & " " & _project.Name))
            Content.Add(New VelmeMex.Documents.Bookmark(Title, _doc.GetStyle(Documents.Style.StyleType.h2)))
            Content.Add(GetHeaderTable)
            Content.Add(New VelmeMex.Documents.Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
            ' A route gets a fittings table only if it has fittings, and a valve table only if it
            ' has KV accessories. The spacer paragraph is added for every route, even one that
            ' produced neither table.
            For Each pr As PipeRoute In _project.PipeRoutes
                If pr.Fittings(True).Count > 0 Then Content.Add(GetBody1Table(pr))
                If pr.BranchKVAccessories.Count > 0 Then Content.Add(GetBody2Table(pr))
                Content.Add(New VelmeMex.Documents.Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
            Next
        End Sub

#End Region

#Region "BodyTable"

        Private Function GetBody1Table(pr As PipeRoute) As Documents.Table
            ' The six widths add up to 100 and match the six header captions; the route caption
            ' spans all six columns.
            Dim Table As New Documents.Table(PageNetWidth, New Single() {5, 45, 15, 10, 10, 15})
            With Table
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .Cell_ActiveStyle = _doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell($"{_strings.LocalizedString("PipeRoute")} {pr.Name}, {pr.VText}", , , , , 6)
                .AddCells({_strings.LocalizedString("No"), _strings.LocalizedString("FittingName"), _strings.LocalizedString("Size"), _strings.LocalizedString("Zeta"), _strings.LocalizedString("Number"), _strings.LocalizedString("NumberTimesZeta")})
            End With

            'Add fittings from pipe route
            Dim Surveyor = New VelmeMex.QuantityEstimation.Surveyor(Of VelmeMex.QuantityEstimation.Item)
            For Each fit As PipeFitting In pr.Fittings(True)
                ' Only fittings with both an accessory table and a model are counted. A route
                ' whose fittings all lack these still gets a table, with no rows and Σζ=0.00.
                If Not fit.AccessoryTable Is Nothing AndAlso Not fit.AccessoryModel Is Nothing Then _
                   Surveyor.Add(New VelmeMex.QuantityEstimation.Item(fit.AccessoryModel, Nothing, fit.AccessoryTable.Name, fit.AccessoryModel.Size, "", 1.0, , fit.AccessoryModel.Zeta, ""))
            Next

            ' Af is the sum of SumValue over the rows and is only displayed. The Z1 value shown
            ' below is read from the route and is not computed from Af here.
            Dim Af As Double = 0
            ' Only the back colour is reset, so body rows keep the header text style and centred
            ' alignment set above, except for the name column, which is left-aligned.
            Table.Cell_ActiveBackColor = Nothing
            For Each Item As VelmeMex.QuantityEstimation.Item In Surveyor.GetBOQ
                ' Row numbers come from the item's position in the list returned by GetBOQ, not
                ' from the order of the fittings.
                Dim i As Integer = Surveyor.GetBOQ.IndexOf(Item) + 1
                Table.AddCell($"{i}")
                Table.AddCell(Item.Name, , , VelmeMex.Documents.Style.HorizontalAlignments.Left)
                Table.AddCell(Item.Description)
                Table.AddCells({String.Format("{0:N2}", Item.Value), String.Format("{0:N0}", Item.Quantity), String.Format("{0:N2}", Item.SumValue)})
                Af += Item.SumValue
            Next
            ' The blank cell spans the first five columns, so the Σζ total lands under the last
            ' column. The formula row below uses the same layout.
            Table.AddCell("", , , , , 5)
            Table.AddCell($"<b>Σζ={Af:N2}</b>")
            Table.AddCell("Ζ<sub>1</sub> = 0.5·Σζ·d·V²", , , , , 5)
            Table.AddCell($"<b>Ζ<sub>1</sub>= {pr.Z1:N2} {_unitPD}</b>")

            ' KeepTogether asks the document to keep each route's table on one page.
            Table.KeepTogether = True
            Return Table
        End Function

        Private Function GetBody2Table(pr As PipeRoute) As Documents.Table
            ' Five widths that add up to 100. The route caption spans all five columns, and the Z2
            ' label later spans four so the total sits under the pressure-drop column.
            Dim Table As New Documents.Table(PageNetWidth, New Single() {5, 55, 15, 10, 15})
            With Table
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .Cell_ActiveStyle = _doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell($"{_strings.LocalizedString("PipeRoute")} {pr.Name}, {pr.GText}", , , , , 5)
                .AddCells({_strings.LocalizedString("No"), _strings.LocalizedString("AccessoryName"), _strings.LocalizedString("Size")})
                .AddCells({"K<sub>Vs</sub>" + vbCrLf + "[m³/h]", "Δp=(G/K<sub>Vs</sub>)²" + vbCrLf + _unitPD})
            End With
            Dim Counter As Integer = 0
            Dim Ztotal As Double = 0

            Table.Cell_ActiveStyle = _doc.GetStyle("Small")
            Table.Cell_ActiveBackColor = Color.White
            ' The route flow is converted to m³/h, the unit the KVs column header shows, before
            ' the valve lookup.
            Dim G405 As Double = Units.UnitConverter.Convert(pr.G, _project.Units.Unit_WaterFlowRate, VelmeMex.Units.WaterFlowRate.m3_per_hour)
            For Each accessory As PipeAccessory In pr.BranchKVAccessories
                Counter += 1
                Dim DPkpa As Double = ValveKVs.FindValve_PD_kPa(accessory.Model.ValveKVs.KVs, G405)
                ' The lookup result is in kPa and is converted to the project's pressure-drop unit
                ' so it matches the label.
                Dim PDmm As Double = Units.UnitConverter.Convert(DPkpa, VelmeMex.Units.WaterPressureDrop.kPa, _project.Units.Unit_WaterPressureDrop)
                Dim i As Integer = pr.BranchKVAccessories.IndexOf(accessory) + 1
                Table.AddCell($"{i}")
                Table.AddCell(accessory.Table.Name, , , VelmeMex.Documents.Style.HorizontalAlignments.Left)
                Table.AddCells({accessory.Model.Size, String.Format("{0:N2}", accessory.Model.ValveKVs.KVs), String.Format("{0:N3}", PDmm)})
                ' Rows show three decimals but the total shows two. For example, rows 0.125 and
                ' 0.304 sum to 0.429, which is shown as 0.43.
                Ztotal += PDmm
            Next
            Table.AddCell("Z<sub>2</sub>= Σ(G/K<sub>Vs</sub>)²", , , , , 4)
            Table.AddCell($"<b>Ζ<sub>2</sub>={Ztotal:N2} {_unitPD}</b>")
            Table.KeepTogether = True
            Return Table
        End Function

#End Region

#Region "Συνάρτηση Header Table"

        Private Function GetHeaderTable() As Documents.Table
            ' Each label is picked in English or Greek by SimpleLocalization. Labels pair by
            ' position with the three project values on the next line.
            Dim LeftCells = {VelmeMex.Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"), VelmeMex.Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"), VelmeMex.Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim RightCells = {_project.FullName, _project.FullAddress, _project.Customer.FullName}
            Return GetHeaderTableForProjectReport(_doc, LeftCells, RightCells)
        End Function

#End Region

#Region "Header and Footer"

        ''' <summary>
        ''' Αρχικοποίηση του Header footer της αναφοράς
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim pagetext As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim oftext As String = VelmeMex.Applications.SimpleLocalization.L("from", "από")
            ' The logo, footer and date come from the project's report settings. The localized
            ' "Page" and "from" words are passed for the page numbering text.
            Me.InitializeHeaderFooterForProjectReport(_doc, New VelmeMex.Documents.Image(_RS.LogoForHeader, , True, VelmeMex.Documents.Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _project.FullName, pagetext, oftext)
        End Sub

#End Region


        ''' <summary>
        ''' Declared to satisfy IDeferredProduction.
        ''' </summary>
        Public Event FillStatusChanged As Documents.IDeferredProduction.FillStatusChangedEventHandler Implements Documents.IDeferredProduction.FillStatusChanged

    End Class

End Namespace
