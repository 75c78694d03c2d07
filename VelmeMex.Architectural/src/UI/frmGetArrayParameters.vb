' Collects the parameters of a tabular or polar array, with the set of fields fixed by the
' ViewType passed to the constructor. Each field is a NumericUpDown stored in _Fields under a
' string key. TabularParameters and PolarParameters build a new parameters object from those
' controls on every read. Field changes and the From-centre box all go through RaisePreview, which
' does nothing until Preview is checked. After OK the caller reads the property that matches the
' view, because the other one returns Nothing.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Tools

Namespace UI
''' <summary>
''' Asks for the parameters of an array of the selection: tabular (rows and columns with their
''' spacings and angles) or polar (copies on a circle between two angles). The fields start from
''' the defaults the application gives for the selection. With "Preview" checked, each change
''' raises PreviewModificationsTabular/Polar with valid parameters; PreviewFlagChanged tells the
''' tool when the preview is switched on or off.
''' </summary>
Public Class frmGetArrayParameters
    Inherits Form

    ''' <summary>
    ''' Fixed for each instance; it decides which fields exist and which property and preview event
    ''' are used.
    ''' </summary>
    Public Enum ViewType
        Tabular
        Polar
    End Enum

    Public Event PreviewModificationsTabular(parameters As ArrayTabularParameters)
    Public Event PreviewModificationsPolar(parameters As ArrayPolarParameters)
    Public Event PreviewFlagChanged(lPreview As Boolean)

    Private ReadOnly _language As String
    Private ReadOnly _ViewType As ViewType
    ''' <summary>
    ''' Holds only the current view's keys, so reading a key from the other view would throw
    ''' KeyNotFoundException. The two properties check _ViewType before reading any field.
    ''' </summary>
    Private ReadOnly _Fields As New Dictionary(Of String, NumericUpDown)
    Private ReadOnly chkFromCenter As New CheckBox With {.AutoSize = True}
    Private WithEvents chkPreview As New CheckBox With {.AutoSize = True, .Checked = False}
    Private ReadOnly btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New(language As String, viewType As ViewType, defaults As ArrayCommandDefaultParameters)
        _language = language
        _ViewType = viewType
        ' With Nothing passed, a fresh ArrayCommandDefaultParameters supplies the starting values.
        If defaults Is Nothing Then defaults = New ArrayCommandDefaultParameters
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(320, 250)

        ' With two columns, each AddField call fills one row with its label and its control, and
        ' the check boxes span both columns.
        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(6), .AutoScroll = True}
        If viewType = ViewType.Tabular Then
            Me.Text = SimpleLocalization.L("Rectangular array", "Ορθογωνική διάταξη")
            With defaults.Tabular
                ' Counts take whole numbers from 1 to 1000 and distances ±100000 with three
                ' decimals. Angles take ±360, with two decimals here and none in the polar view.
                AddField(layout, "Rows", SimpleLocalization.L("Rows", "Γραμμές"), .Rows, 0, 1, 1000)
                AddField(layout, "Columns", SimpleLocalization.L("Columns", "Στήλες"), .Columns, 0, 1, 1000)
                AddField(layout, "HorizontalDistance", SimpleLocalization.L("Column spacing", "Απόσταση στηλών"), .HorizontalDistance, 3, -100000, 100000)
                AddField(layout, "VerticalDistance", SimpleLocalization.L("Row spacing", "Απόσταση γραμμών"), .VerticalDistance, 3, -100000, 100000)
                AddField(layout, "HorizontalAngle", SimpleLocalization.L("Row angle (°)", "Γωνία γραμμών (°)"), .HorizontalAngle, 2, -360, 360)
                AddField(layout, "VerticalAngle", SimpleLocalization.L("Column angle (°)", "Γωνία στηλών (°)"), .VerticalAngle, 2, -360, 360)
            End With
        Else
            Me.Text = SimpleLocalization.L("Polar array", "Πολική διάταξη")
            With defaults.Polar
                AddField(layout, "NumberOfCopies", SimpleLocalization.L("Copies", "Αντίγραφα"), .NumberOfCopies, 0, 1, 1000)
                AddField(layout, "Radius", SimpleLocalization.L("Radius", "Ακτίνα"), .Radius, 3, -100000, 100000)
                AddField(layout, "StartAngle", SimpleLocalization.L("Start angle (°)", "Αρχική γωνία (°)"), .StartAngle, 0, -360, 360)
                AddField(layout, "EndAngle", SimpleLocalization.L("End angle (°)", "Τελική γωνία (°)"), .EndAngle, 0, -360, 360)
                chkFromCenter.Text = SimpleLocalization.L("From the centre", "Από το κέντρο")
                chkFromCenter.Checked = .FromCenter
                AddHandler chkFromCenter.CheckedChanged, Sub() RaisePreview()
                layout.Controls.Add(chkFromCenter)
                layout.SetColumnSpan(chkFromCenter, 2)
            End With
        End If
        chkPreview.Text = SimpleLocalization.L("Preview", "Προεπισκόπηση")
        layout.Controls.Add(chkPreview)
        layout.SetColumnSpan(chkPreview, 2)
        ' With right-to-left flow, Cancel, added first, sits at the right edge and OK sits to its
        ' left.
        Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Bottom, .Height = 34}
        buttons.Controls.Add(btnCancel)
        buttons.Controls.Add(btnOK)
        Me.Controls.Add(layout)
        Me.Controls.Add(buttons)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    Private Sub AddField(layout As TableLayoutPanel, key As String, caption As String, value As Double, decimals As Integer, min As Decimal, max As Decimal)
        Dim nm As New NumericUpDown With {.DecimalPlaces = decimals, .Minimum = min, .Maximum = max, .Width = 100}
        nm.Increment = If(decimals = 0, 1D, 0.1D)
        ' The default is clamped into range before assignment because NumericUpDown.Value throws
        ' outside Minimum to Maximum. A default of 0 rows shows as 1, and a radius of 250000 shows
        ' as 100000.
        nm.Value = Math.Max(min, Math.Min(max, CDec(value)))
        ' The handler is attached after the first value is set, so building the form raises no
        ' preview.
        AddHandler nm.ValueChanged, Sub() RaisePreview()
        layout.Controls.Add(New Label With {.Text = caption, .AutoSize = True})
        layout.Controls.Add(nm)
        _Fields(key) = nm
    End Sub

    Private Function Field(key As String) As Decimal
        Return _Fields(key).Value
    End Function

    ''' <summary>
    ''' Returns Nothing in the polar view; otherwise it builds a new object from the current field
    ''' values.
    ''' </summary>
    Public ReadOnly Property TabularParameters As ArrayTabularParameters
        Get
            If _ViewType <> ViewType.Tabular Then Return Nothing
            Return New ArrayTabularParameters With {
                .Rows = CInt(Field("Rows")), .Columns = CInt(Field("Columns")),
                .HorizontalDistance = CDbl(Field("HorizontalDistance")), .VerticalDistance = CDbl(Field("VerticalDistance")),
                .HorizontalAngle = CDbl(Field("HorizontalAngle")), .VerticalAngle = CDbl(Field("VerticalAngle"))}
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing in the tabular view. The angles go through CInt, which matches their
    ''' zero-decimal fields, and FromCenter is read straight from the check box.
    ''' </summary>
    Public ReadOnly Property PolarParameters As ArrayPolarParameters
        Get
            If _ViewType <> ViewType.Polar Then Return Nothing
            Return New ArrayPolarParameters With {
                .NumberOfCopies = CInt(Field("NumberOfCopies")), .Radius = CDbl(Field("Radius")),
                .StartAngle = CInt(Field("StartAngle")), .EndAngle = CInt(Field("EndAngle")),
                .FromCenter = chkFromCenter.Checked}
        End Get
    End Property

    ''' <summary>
    ''' Raises the preview of the current parameters, when the preview is on and they are valid.
    ''' </summary>
    Private Sub RaisePreview()
        If Not chkPreview.Checked Then Return
        If _ViewType = ViewType.Tabular Then
            Dim p = TabularParameters
            ' Valid is tested first, so a listener never receives parameters that fail it.
            If p.Valid Then RaiseEvent PreviewModificationsTabular(p)
        Else
            Dim p = PolarParameters
            If p.Valid Then RaiseEvent PreviewModificationsPolar(p)
        End If
    End Sub

    Private Sub chkPreview_CheckedChanged(sender As Object, e As EventArgs) Handles chkPreview.CheckedChanged
        ' The flag is sent before the parameters, so the listener knows the preview is on when the
        ' first preview arrives. On unchecking, RaisePreview returns at once and only the flag
        ' event is raised.
        RaiseEvent PreviewFlagChanged(chkPreview.Checked)
        RaisePreview()
    End Sub
End Class
End Namespace
