' Shows the PPC supplies for one voltage level in a read-only grid, preselects a given supply and
' lets the caller read back the user's choice through SelectedSupply after the dialog closes. The
' constructor binds the grid to the shared supply library's entry for that voltage, expands it and
' activates the row whose guid matches the supplied one. The layout and group-by handlers branch
' on the stored voltage: low voltage groups the rows by phases with renamed group headers, and
' medium voltage shows only three columns. Activating a group-by row moves activation to its first
' data row, and the title always shows the active supply's number. Control settings are restored
' on Load and saved only on OK.
Imports VelmeMex.Localization

Imports VelmeMex.Applications.WindowsForms

Imports VelmeMex.WindowsForms

Imports VelmeMex.WindowsForms.Infragistics

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Namespace Libraries.UI
Public Class frmSelectPPCSupply

#Region "Variables"
    ''' <summary>
    ''' Strings are loaded for the current application language. They supply the title, column
    ''' captions, group captions and group-by descriptions.
    ''' </summary>
    Private _Strings As LocalizedStrings
    ''' <summary>
    ''' Fixed at construction. It picks the layout branch and decides whether group-by descriptions
    ''' are rewritten.
    ''' </summary>
    Private _Voltage As NodeTypeID
#End Region

#Region "Constructors"
    ''' <summary>
    ''' SelectedSupply must not be Nothing whenever the grid holds data rows, because its guid is
    ''' read for each of them in the loop below.
    ''' </summary>
    Public Sub New(ByVal Voltage As NodeTypeID, ByVal SelectedSupply As PPCSupply)
        ' This call is required by the Windows Form Designer.

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Fonts.SetFont(Me, True)

        ' _Voltage and _Strings are assigned before the grid is bound, because the grid's layout
        ' and group-by handlers read both of them once data arrives.
        _Voltage = Voltage

        ' The resource name is the fixed prefix followed by the language code, for example
        ' "Electrical\frmSelectPPCSupply_" & "en".
        _Strings = New LocalizedStrings("Electrical\frmSelectPPCSupply_" & VelmeMex.Applications.Application.Current.Language)

        Dim VoltageLib As PPCSupplies = PPCSupplies.SharedLib()

        GridSupplies.DataSource = VoltageLib(Voltage)
        ' Expanding every row makes the supplies nested under group-by rows visible before one of
        ' them is activated.
        GridSupplies.Rows.ExpandAll(True)

        Dim _row As Infragistics.Win.UltraWinGrid.UltraGridRow

        For Each _row In Grids.GetMultiBandGridRows(GridSupplies)
            ' Rows without a list object, such as group-by rows, are skipped. Guids are compared
            ' as lower-case text, so differences in letter case in their string form do not
            ' prevent a match.
            If Not _row.ListObject Is Nothing AndAlso CType(_row.ListObject, PPCSupply).guid.ToString.ToLowerInvariant = SelectedSupply.guid.ToString.ToLowerInvariant Then
                Dim Supply As PPCSupply = CType(_row.ListObject, PPCSupply)

                GridSupplies.ActiveRow = _row

                ' The title becomes the localized title plus the supply number, for example
                ' "Supply: 12" when the title string is "Supply" and No is 12.
                Me.Text = _Strings.LocalizedString("Title") & ": " & Supply.No

                ' The first match wins. If no row matches, no row is activated here, the title
                ' stays as designed, and SelectedSupply returns Nothing until the user picks a
                ' row.
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns the data object behind the active row. A group-by row has no list object, so the
    ''' cast then yields Nothing as well.
    ''' </summary>
    Public ReadOnly Property SelectedSupply() As Libraries.PPCSupply
        Get
            If GridSupplies.ActiveRow Is Nothing Then
                Return Nothing
            End If
            Return CType(GridSupplies.ActiveRow.ListObject, PPCSupply)
        End Get
    End Property
#End Region

#Region "Event handlers"
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' The Cancel path closes without saving control settings.
        DialogResult = DialogResult.Cancel

        Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Settings are saved only on OK, before closing. They are the ones LoadSettings restores
        ' on the next Load.
        ControlsSettings.SaveSettings(Me)
        DialogResult = DialogResult.OK

        Close()
    End Sub

    Private Sub GridSupplies_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridSupplies.AfterRowActivate
        If GridSupplies.ActiveRow Is Nothing Then
            ' do nothing
        Else
            ' A group-by row is not a supply, so activation moves to the first data row under it.
            ' If the group has no child row, the group-by row stays active.
            If GridSupplies.ActiveRow.IsGroupByRow Then
                If Not (GridSupplies.ActiveRow.ChildBands.FirstRow Is Nothing) Then
                    ' Clearing the selection first keeps the group header from staying selected
                    ' next to the new active row.
                    GridSupplies.Selected.Rows.Clear()

                    GridSupplies.ActiveRow = GridSupplies.ActiveRow.ChildBands.FirstRow
                End If
            End If
            ' This type check guards the case where the active row is still a group-by row or
            ' holds some other object. In that case the title is left unchanged.
            If TypeOf (GridSupplies.ActiveRow.ListObject) Is PPCSupply Then
                Dim Supply As PPCSupply = CType(GridSupplies.ActiveRow.ListObject, PPCSupply)

                Me.Text = _Strings.LocalizedString("Title") & ": " & Supply.No
            End If
        End If
    End Sub

    Private Sub GridSupplies_InitializeGroupByRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeGroupByRowEventArgs) Handles GridSupplies.InitializeGroupByRow
        ' Medium-voltage layout adds no grouping, so its group-by rows keep the grid's default
        ' description and styling.
        If _Voltage = NodeTypeID.MediumVoltage Then
            Return
        End If

        ' Matching is done on lower-case substrings of the default description. For example, a
        ' description containing "Phases : 3" is lowered to "phases : 3" and replaced with the
        ' three-phase caption. Text that matches neither pattern is left as it is.
        If e.Row.Description.ToLowerInvariant.Contains("phases : 1") Then
            e.Row.Description = _Strings.LocalizedString("SinglePhaseSupplies")
        ElseIf e.Row.Description.ToLowerInvariant.Contains("phases : 3") Then
            e.Row.Description = _Strings.LocalizedString("ThreePhaseSupplies")
        End If
        ' The centred, larger, plain white styling applies to every low-voltage group-by row,
        ' whether or not it was renamed.
        e.Row.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
        e.Row.Appearance.FontData.SizeInPoints = 12
        e.Row.Appearance.BackColor = Color.White
        e.Row.Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
    End Sub

    Private Sub GridSupplies_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridSupplies.InitializeLayout
        ' Only the two voltage levels below are handled. Any other value leaves the grid's default
        ' layout in place.
        Select Case _Voltage
            Case NodeTypeID.LowVoltage
                ' Extra header lines leave room for long captions to wrap.
                e.Layout.Bands(0).ColHeaderLines = 5
                e.Layout.Bands(0).GroupHeaderLines = 2

                e.Layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]

                ' The grid is made read-only, so the dialog only selects and never edits the
                ' supply library.
                e.Layout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
                e.Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]

                ' The phases column is hidden but still drives the grouping added further down.
                e.Layout.Bands(0).Columns("guid").Hidden = True
                e.Layout.Bands(0).Columns("phases").Hidden = True
                e.Layout.Bands(0).Columns("voltage").Hidden = True
                e.Layout.Bands(0).Columns("MeasuringInstallation").Hidden = True
                e.Layout.Bands(0).Columns("Trafo_Max_KVA").Hidden = True

                e.Layout.Bands(0).Override.CellAppearance.TextHAlign = HAlign.Center
                e.Layout.Bands(0).Override.CellAppearance.TextVAlign = VAlign.Middle

                e.Layout.Bands(0).Override.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
                e.Layout.Bands(0).Override.CellDisplayStyle = Infragistics.Win.UltraWinGrid.CellDisplayStyle.FormattedText

                ' Every band-0 column is disabled and multi-line, so cells cannot be entered. Rows
                ' are picked through the row selectors enabled above.
                For Each _column As Infragistics.Win.UltraWinGrid.UltraGridColumn In e.Layout.Bands(0).Columns
                    _column.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                    _column.CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                Next

                ' Columns are looked up by key. Each block sets a localized caption, a fixed width
                ' and a centred header.
                With e.Layout.Bands(0).Columns.Item("no")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("No")

                    .Width = 50
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                    .CellAppearance.TextVAlign = VAlign.Middle
                End With

                With e.Layout.Bands(0).Columns.Item("kva")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("kVA")

                    .Width = 50
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                End With

                With e.Layout.Bands(0).Columns.Item("CustomerIn")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("CustomerIn")

                    .Width = 100
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                End With

                With e.Layout.Bands(0).Columns.Item("PPC_In_FuseLink")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("PPC_In_FuseLink")

                    .Width = 100
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                End With

                With e.Layout.Bands(0).Columns.Item("PPC_In_MCB")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("PPC_In_MCB")

                    .Width = 100
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                End With

                With e.Layout.Bands(0).Columns.Item("Inc_min")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("Inc_min")

                    .Width = 100
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                End With

                With e.Layout.Bands(0).Columns.Item("kWh_Meter")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("kWh_Meter")

                    .Width = 100
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                End With

                With e.Layout.Bands(0).Columns.Item("PPC_Cable")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("PPC_Cable")

                    .Width = 100
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                End With

                With e.Layout.Bands(0).Columns.Item("PPC_Cable2")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("PPC_Cable2")

                    .Width = 100
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                End With

                With e.Layout.Bands(0).Columns.Item("Customer_Cable")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("Customer_Cable")

                    .Width = 150
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                End With

                With e.Layout.Bands(0).Columns.Item("Trafo_Min_kVA")
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("Trafo_Min_kVA")

                    .Width = 100
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Appearance.TextHAlign = HAlign.Center
                End With


                ' Each call joins column keys under a shared group header. Groups given an empty
                ' caption carry a single column whose own header is enough.
                Grids.AddGroup(e.Layout, "GroupSupply", _Strings.LocalizedString("GroupSupply"), New String() {"No", "kVa"}, Nothing, Nothing)
                Grids.AddGroup(e.Layout, "GroupFuses", _Strings.LocalizedString("GroupFuses"), New String() {"CustomerID", "CustomerIn", "PPC_In_FuseLink", "PPC_In_MCB", "Inc_min"}, Nothing, Nothing)
                Grids.AddGroup(e.Layout, "GroupMeter", "", New String() {"kWh_Meter"}, Nothing, Nothing)
                Grids.AddGroup(e.Layout, "GroupCable", _Strings.LocalizedString("GroupCable"), New String() {"PPC_Cable", "PPC_Cable2"}, Nothing, Nothing)
                Grids.AddGroup(e.Layout, "GroupCustomer_Cable", "", New String() {"Customer_Cable"}, Nothing, Nothing)
                Grids.AddGroup(e.Layout, "GroupTrafo_Min_kVA", "", New String() {"Trafo_Min_kVA"}, Nothing, Nothing)

                ' The arguments are ascending order (descending False) and groupBy True. Adding
                ' Phases as a group-by column is what creates the group-by rows that
                ' InitializeGroupByRow renames.
                e.Layout.Bands(0).SortedColumns.Add("Phases", False, True)

                ' Headers stay fixed at the top instead of repeating inside each group.
                e.Layout.Override.HeaderPlacement = Infragistics.Win.UltraWinGrid.HeaderPlacement.FixedOnTop

            Case NodeTypeID.MediumVoltage
                e.Layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]

                e.Layout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
                e.Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]

                ' Every column is hidden first, and then only number, measuring installation and
                ' maximum transformer kVA are shown again.
                For Each _column As Infragistics.Win.UltraWinGrid.UltraGridColumn In e.Layout.Bands(0).Columns
                    _column.Hidden = True
                    _column.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                Next

                With e.Layout.Bands(0).Columns.Item("no")
                    .Hidden = False
                    ' For medium voltage the number column is captioned as the type.
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("Type")

                    .Width = 50
                End With

                With e.Layout.Bands(0).Columns.Item("MeasuringInstallation")
                    .Hidden = False
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("MeasuringInstallation")

                    .Width = 300
                End With

                With e.Layout.Bands(0).Columns.Item("Trafo_Max_KVA")
                    .Hidden = False
                    CType(.Header, Infragistics.Win.UltraWinGrid.HeaderBase).Caption = _Strings.LocalizedString("Trafo_Max_KVA")

                    .Width = 300
                End With
        End Select

    End Sub

    Private Sub GridSupplies_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridSupplies.InitializeRow
        ' Every row gets a fixed height of 35 so the multi-line cell text set up in the
        ' low-voltage layout has room to show.
        e.Row.Height = 35
    End Sub

    Private Sub frmSelectPPCSupply_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Fonts.SetFont(Me, True)
        ' Restores the control settings saved by the OK handler. The font is set again here, as it
        ' was in the constructor.
        ControlsSettings.LoadSettings(Me)
    End Sub
#End Region
End Class
End Namespace
