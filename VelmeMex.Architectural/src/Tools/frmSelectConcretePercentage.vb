' Builds a small dialog in code that edits two settings: the share of load-bearing concrete,
' limited to 0–100, and a wall construction type. It starts from the values it is given. The
' caller reads the ConcretePercentage and ConcreteConstructionType properties after the dialog
' closes. Clicking OK closes it with DialogResult.OK unless btnOK_Click cancels the close.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements

Namespace Tools
''' <summary>
''' Asks for the share (%) of the load-bearing concrete in the walls the wall tool draws, and the
''' wall construction type that share is built with. OK is allowed only with a type chosen when
''' the share is above zero.
''' </summary>
Public Class frmSelectConcretePercentage
    Inherits Form

    Private ReadOnly _Building As Building
    ''' <summary>
    ''' Whole percentages only; the range keeps the value between 0 and 100.
    ''' </summary>
    Private ReadOnly nmPercentage As New NumericUpDown With {.Minimum = 0, .Maximum = 100, .DecimalPlaces = 0, .Width = 80}
    ''' <summary>
    ''' DropDownList limits the choice to the listed construction types.
    ''' </summary>
    Private ReadOnly cbConstructionType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    ''' <summary>
    ''' WithEvents is needed for the Handles clause on btnOK_Click; the preset DialogResult closes
    ''' the form when OK is clicked.
    ''' </summary>
    Private WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New(building As Building, concretePercentage As Integer, concreteConstructionType As ConstructionType)
        _Building = building
        Me.Text = SimpleLocalization.L("Load-bearing concrete", "Ποσοστό φέροντος οργανισμού")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(420, 130)

        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 3, .Padding = New Padding(8)}
        layout.Controls.Add(New Label With {.Text = SimpleLocalization.L("Percentage (%)", "Ποσοστό (%)"), .AutoSize = True}, 0, 0)
        layout.Controls.Add(nmPercentage, 1, 0)
        layout.Controls.Add(New Label With {.Text = SimpleLocalization.L("Construction type", "Τύπος δομικού στοιχείου"), .AutoSize = True}, 0, 1)
        layout.Controls.Add(cbConstructionType, 1, 1)
        Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Fill}
        ' With RightToLeft flow, Cancel, added first, sits rightmost and OK to its left.
        buttons.Controls.Add(btnCancel)
        buttons.Controls.Add(btnOK)
        layout.Controls.Add(buttons, 1, 2)
        Me.Controls.Add(layout)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel

        ' Only construction types for walls are offered.
        For Each ct In building.ConstructionTypes.Where(Function(c) c.ElementType = ConstructionType.ElementTypes.Walls)
            cbConstructionType.Items.Add(ct)
        Next
        cbConstructionType.DisplayMember = NameOf(ConstructionType.Description)
        ' Setting NumericUpDown.Value outside its range throws, so the input is clamped first: 150
        ' becomes 100 and -5 becomes 0.
        nmPercentage.Value = Math.Max(0, Math.Min(100, concretePercentage))
        ' The given type is selected only if it is among the wall types. Otherwise the first one
        ' is selected, and with no wall types nothing is.
        If concreteConstructionType IsNot Nothing AndAlso cbConstructionType.Items.Contains(concreteConstructionType) Then
            cbConstructionType.SelectedItem = concreteConstructionType
        ElseIf cbConstructionType.Items.Count > 0 Then
            cbConstructionType.SelectedIndex = 0
        End If
    End Sub

    Public ReadOnly Property ConcretePercentage As Integer
        Get
            Return CInt(nmPercentage.Value)
        End Get
    End Property

    Public ReadOnly Property ConcreteConstructionType As ConstructionType
        Get
            ' Nothing when no type is selected.
            Return TryCast(cbConstructionType.SelectedItem, ConstructionType)
        End Get
    End Property

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' A share above zero without a type keeps the dialog open; a share of 0 closes it even
        ' without a type.
        If ConcretePercentage > 0 AndAlso ConcreteConstructionType Is Nothing Then
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
End Namespace
