' Shows one cable's values under the given standard as a read-only, two-column list. The
' constructor builds the list and the OK button, then calls FillData once, so the rows show the
' cable as it was when the form opened. FillData hands each value to AddRow as a lambda. AddRow
' runs it and leaves the cell blank if it throws, so one failing quantity does not stop the rows
' after it. The four grouping rows appear only when the cable has a grouping.
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Elements

Namespace UI
    ''' <summary>
    ''' The data sheet of a circuit cable under the project's standard: the cable (type, form,
    ''' length, runs), its current-carrying capacity with the correction factors of its grouping,
    ''' the design and rated currents, voltage drop, losses, conductor temperature and the
    ''' protective-conductor check. Read-only; values are read when the form opens.
    ''' </summary>
    Public Class frmCableData
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' The cable read by every lambda in FillData; the form never writes to it.
        ''' </summary>
        Private ReadOnly _Cable As Cable
        Private ReadOnly _Standard As ElectricalStandard
        Friend ReadOnly ListData As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .GridLines = True}
        ''' <summary>
        ''' Because DialogResult is OK, a click closes the modal form without needing a Click
        ''' handler.
        ''' </summary>
        Friend WithEvents OK_Button As New Button With {.Dock = DockStyle.Bottom, .Text = "OK", .DialogResult = DialogResult.OK}

        Public Sub New(ByVal cable As Cable, ByVal standard As ElectricalStandard)
            _Cable = cable
            _Standard = standard
            Name = "frmCableData"
            ' The standard appears in the title through its ToString.
            Text = $"{SimpleLocalization.L("Cable data", "Στοιχεία καλωδίου")} ({standard})"
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(560, 620)
            ListData.Columns.Add(SimpleLocalization.L("Quantity", "Μέγεθος"), 300)
            ListData.Columns.Add(SimpleLocalization.L("Value", "Τιμή"), 220)
            Controls.Add(ListData)
            Controls.Add(OK_Button)
            AcceptButton = OK_Button
            ' FillData runs only here, so changes made to the cable after opening are not shown.
            FillData()
        End Sub

        ''' <summary>
        ''' The value is passed as a function so that its exception is raised inside the Try here,
        ''' not while the caller builds the argument.
        ''' </summary>
        Private Sub AddRow(caption As String, value As Func(Of String))
            Dim text As String
            Try
                text = value()
            Catch ex As Exception
                ' A value that cannot be computed for this cable (no library cable yet) is left blank.
                text = ""
            End Try
            ListData.Items.Add(New ListViewItem({caption, text}))
        End Sub

        Private Sub FillData()
            ' The Clear means a second call replaces the rows instead of adding to them.
            ListData.Items.Clear()
            Dim c = _Cable
            AddRow(SimpleLocalization.L("Cable", "Καλώδιο"), Function() c.Form)
            AddRow(SimpleLocalization.L("Cross section", "Διατομή"), Function() $"{c.mm2} mm²")
            AddRow(SimpleLocalization.L("Parallel runs", "Παράλληλα καλώδια"), Function() $"{c.NoOfParallel}")
            AddRow(SimpleLocalization.L("Length", "Μήκος"), Function() $"{c.Length:N1} m")
            AddRow(SimpleLocalization.L("Voltage", "Τάση"), Function() $"{c.Voltage:N0} V")
            ' Without a grouping, these rows are left out rather than shown blank.
            If c.Grouping IsNot Nothing Then
                AddRow(SimpleLocalization.L("Reference method", "Μέθοδος αναφοράς"), Function() c.Grouping.ReferenceMethod)
                AddRow(SimpleLocalization.L("Ambient temperature factor", "Συντελεστής θερμοκρασίας"), Function() $"{c.Grouping.fTheta:N2}")
                AddRow(SimpleLocalization.L("Grouping factor", "Συντελεστής ομαδοποίησης"), Function() $"{c.Grouping.fH:N2}")
                AddRow(SimpleLocalization.L("Soil factor", "Συντελεστής εδάφους"), Function() $"{c.Grouping.fG:N2}")
            End If
            AddRow("Ib", Function() $"{c.Ib:N2} A")
            AddRow("In", Function() $"{c.I_n:N2} A")
            AddRow("Iz", Function() $"{c.Iz:N2} A")
            ' For example, DU 2.5 and DUVolts 5.75 give "2.50 % (5.75 V)". N2 follows the current
            ' culture.
            AddRow("ΔU", Function() $"{c.DU:N2} % ({c.DUVolts:N2} V)")
            AddRow("ΔU " & SimpleLocalization.L("total", "συνολική"), Function() $"{c.DUtotal:N2} % (max {c.DUmax:N2} %)")
            AddRow(SimpleLocalization.L("Power loss", "Απώλειες ισχύος"), Function() $"{c.PowerLoss:N2} W ({c.PowerLossPercent:N2} %)")
            AddRow(SimpleLocalization.L("Conductor temperature", "Θερμοκρασία αγωγού"), Function() $"{c.ConductorTemperature:N1} °C (max {c.MaxTemperature:N0} °C)")
            AddRow(SimpleLocalization.L("Neutral", "Ουδέτερος"), Function() $"{c.Nmm2} mm²")
            AddRow(SimpleLocalization.L("Protective conductor", "Αγωγός προστασίας"), Function() $"{c.Cpc_mm2} mm² (min {c.cpc_min_mm2:N2} mm²)")
            ' Zs is given to four decimals, more than the other values.
            AddRow("Zs", Function() $"{c.Zs:N4} Ω")
        End Sub
    End Class
End Namespace
