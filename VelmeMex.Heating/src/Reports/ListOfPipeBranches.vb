' Builds a landscape report section that lists the pipe routes of a heating project, one row per
' route, with its nodes, pipe model, hydraulic values and balancing-valve pressure drops. The
' constructor loads the localized strings, reads the report settings and captures the project's
' unit labels. Nothing is drawn until FillContent runs as the deferred production entry point.
' FillContent rebuilds the section in a fixed order: header and footer, section title, bookmark,
' project header table, a spacer paragraph and the body table. The header table and footer use
' inline English/Greek pairs, while the body table takes its captions from the localized string
' file.
Imports VelmeMex.Reports
Imports VelmeMex.Documents
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Piping

Namespace Reports

    Public Class ListOfPipeBranches : Inherits Section : Implements IDeferredProduction

        ''' <summary>
        ''' The string file is chosen from the type name and the application's current language, so
        ''' renaming the class changes which file is loaded.
        ''' </summary>
        Private _strings As LocalizedStrings
        Private _doc As Document
        Private _RS As Settings
        Private _project As HeatingProject
        ''' <summary>
        ''' The constructor fills the unit labels once. FillContent uses these captured strings, so
        ''' a later change to the project's units shows only in a new instance.
        ''' </summary>
        Private _unitPD As String = ""
        Private _unitG As String = ""
        Private _unitL As String = ""
        Private _unitV As String = ""
        Private _unitR As String = ""

        Public Sub New(ByVal Document As Document, ByVal project As Heating.HeatingProject)
            MyBase.New("")
            _strings = New LocalizedStrings(String.Format("Heating\rpt{0}_{1}", TypeName(Me), Application.Current.Language))
            Title = _strings.LocalizedString("%%Title%%")
            Orientation = PageOrientations.Landscape : ForceEvenPageCount = True
            _doc = Document
            _project = project
            _RS = project.ReportSettings

            _unitPD = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop, True)
            _unitG = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterFlowRate, True)
            _unitL = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Length, True)
            _unitV = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Velocity, True)
            _unitR = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_FrictionLoss, True)

        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first lets FillContent run more than once without duplicating the section's
            ' blocks.
            Content.Clear()
            InitializeHeaderFooter()
            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), _RS.Office & " " & _project.Name))
            Content.Add(New Bookmark(Title, _doc.GetStyle(VelmeMex.Documents.Style.StyleType.Heading1)))
            Content.Add(GetHeaderTable())
            ' A single-space paragraph in the small label style separates the header table from
            ' the body table.
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel"), Style.HorizontalAlignments.Default))
            Content.Add(GetBodyTable())
        End Sub

        Private Function GetBodyTable() As Table
            ' The 19 relative widths add up to 100. They give 3 to the number, 7 to each of the
            ' branch name and the two node columns, 20 to the pipe model and 4 to each of the 14
            ' numeric columns.
            Dim bodyTable As New Table(PageNetWidth, {3, 7, 7, 7, 20, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4})

            With bodyTable
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Centered
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                ' Read as column span and row span, the last two arguments fit exactly. The top
                ' row spans 1+3+5+3+7 = 19 columns, matching the width array, and "No" covers the
                ' three caption rows.
                .AddCell(_strings.LocalizedString("No"), , , , , 1, 3)
                .AddCell(_strings.LocalizedString("Branch"), , , , , 3, 1)
                .AddCell(_strings.LocalizedString("Pipe"), , , , , 5, 1)
                .AddCell(_strings.LocalizedString("LocalResistance"), , , , , 3, 1)
                .AddCell(_strings.LocalizedString("PressureDrop"), , , , , 7, 1)
                .AddCell(_strings.LocalizedString("Name"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("Node1"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("Node2"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("PipeDN"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("Length"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("Flow"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("Velocity"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("FrictionLosses"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("Fittings_Zeta"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("Extra_Zeta"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("Extra_kv"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("TubeR"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("Fittings"), , , , , 1, 2)
                .AddCell(_strings.LocalizedString("Accessories"), , , , , 1, 2)
                ' Name through Accessories each span rows two and three. Row three therefore holds
                ' only the two halves of BalancingValve, FullOpen and Balanced, with two columns
                ' each.
                .AddCell(_strings.LocalizedString("BalancingValve"), , , , , 4, 1)
                .AddCell(_strings.LocalizedString("FullOpen"), , , , , 2, 1)
                .AddCell(_strings.LocalizedString("Balanced"), , , , , 2, 1)
                ' Row four gives one symbol per column, 19 entries in all, with blanks for No and
                ' the four text columns. The unit row that follows uses the same column order.
                .AddCells(New String() {"", "", "", "", "",
                          "(L)", "(G)", "(V)", "(r)",
                          "(Σζ)", "(ζ<sub>e</sub>)", "(kv<sub>e</sub>)", "(R=L*r)",
                          "(Z1)", "(Z2)", "(Z3<sub>FO</sub>)", "(Z3<sub>BAL</sub>)",
                          "(Δp<sub>FO</sub>)", "(Δp<sub>BAL</sub>)"})

                ' kv gets a fixed [m³/h] label and the two zeta columns a dash. The other labels
                ' follow the project's unit settings.
                .AddCells(New String() {"", "", "", "", "", _unitL, _unitG, _unitV, _unitR, "-", "-", "[m³/h]",
                          _unitPD, _unitPD, _unitPD, _unitPD, _unitPD, _unitPD, _unitPD})
                ' Header styling stays active until changed. Data rows therefore reset the
                ' background and default to right alignment for numbers, and the five text cells
                ' of each row set their own alignment.
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
                .Cell_ActiveBackColor = Nothing
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right

                For Each branch As Piping.Elements.PipeRoute In _project.PipeRoutes
                    ' The 1-based number comes from IndexOf, which searches the list for each row
                    ' and returns the first matching position.
                    Dim branchNo As Integer = _project.PipeRoutes.IndexOf(branch) + 1
                    .AddCell(branchNo.ToString, , , Style.HorizontalAlignments.Centered)
                    .AddCell(branch.Name, , , Style.HorizontalAlignments.Centered)
                    .AddCell(branch.Node1Name, , , Style.HorizontalAlignments.Centered)
                    .AddCell(branch.Node2Name, , , Style.HorizontalAlignments.Centered)
                    ' Model must be a VelmeMex.Products.Model, or the cast throws. A missing model
                    ' fails when .Name is read.
                    .AddCell(CType(branch.Model, VelmeMex.Products.Model).Name, , , Style.HorizontalAlignments.Left)
                    ' Length uses one decimal and the rest two. N formatting follows the current
                    ' culture, so 1234.567 with N2 becomes "1,234.57" under an English culture.
                    ' The five text cells plus these 14 give the 19 columns.
                    .AddCells(New String() {String.Format("{0:N1}", branch.Length),
                              String.Format("{0:N2}", branch.G),
                              String.Format("{0:N2}", branch.V),
                              String.Format("{0:N2}", branch.R),
                              String.Format("{0:N2}", branch.Fittings_zeta),
                              String.Format("{0:N2}", branch.Extra_zeta),
                              String.Format("{0:N2}", branch.Extra_kv),
                              String.Format("{0:N2}", branch.TubeR),
                              String.Format("{0:N2}", branch.Z1),
                              String.Format("{0:N2}", branch.Z2),
                              String.Format("{0:N2}", branch.Z3_FO),
                              String.Format("{0:N2}", branch.Z3_BAL),
                              String.Format("{0:N2}", branch.PD_FO),
                              String.Format("{0:N2}", branch.PD_BAL)})
                Next
                .FixDoubleBorders()
            End With
            Return bodyTable
        End Function

        Private Function GetHeaderTable() As Table
            ' New String(2) sets the upper bound to 2, so the three titles pair by position with
            ' the three values in headerData. Customer must be set, because its FullName is read
            ' directly.
            Dim headerTitles As String() = New String(2) {
                SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")
                }
            Dim headerData As String() = New String(2) {
                _project.FullName,
                _project.FullAddress,
                _project.Customer.FullName
            }
            Return GetHeaderTableForProjectReport(_doc, headerTitles, headerData)
        End Function

        Public Sub InitializeHeaderFooter()
            Dim lblPage As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim lblFrom As String = SimpleLocalization.L("from", "από")

            ' The logo is left-aligned in the header. The footer gets the settings' footer text
            ' and date string, the project's full name, and the Page and from labels in the
            ' current language.
            InitializeHeaderFooterForProjectReport(_doc, _
                                                   New Image(_RS.LogoForHeader, , True, Style.HorizontalAlignments.Left), _
                                                   _RS.Footer, _RS.DateToString, _project.FullName, lblPage, lblFrom)

        End Sub

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
    End Class

End Namespace
