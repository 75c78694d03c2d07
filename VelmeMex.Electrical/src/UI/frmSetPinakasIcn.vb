Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Elements

Namespace UI
    ''' <summary>
    ''' Chooses the breaking capacity the protective devices of a board are to have: the rated
    ''' short-circuit capacity Icn of its MCBs and the ultimate capacity Icu of its MCCBs and ACBs
    ''' (kA). Each starts at the smallest standard value not below the board's prospective
    ''' short-circuit current Ik nor the settings' minimum for that kind (MCB_Icn_min, MCCB_Icu_min).
    ''' </summary>
    Public Class frmSetPinakasIcn
        Inherits System.Windows.Forms.Form

        ''' <summary>Standard Icn of MCBs (EN 60898), kA.</summary>
        Public Shared ReadOnly StandardIcn As Double() = {3, 4.5, 6, 10, 15, 20, 25}
        ''' <summary>Usual Icu steps of MCCBs and ACBs (EN 60947-2), kA.</summary>
        Public Shared ReadOnly StandardIcu As Double() = {10, 16, 18, 25, 36, 50, 65, 70, 85, 100, 150}

        Friend ReadOnly CheckMCBs As New CheckBox With {.AutoSize = True, .Checked = True}
        Friend ReadOnly CheckMCCBs As New CheckBox With {.AutoSize = True, .Checked = True}
        Friend ReadOnly ComboIcn As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 90}
        Friend ReadOnly ComboIcu As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 90}
        Friend ReadOnly LabelIk As New Label With {.AutoSize = True}
        Friend WithEvents OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Width = 90}
        Friend WithEvents Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 90}

        Public Sub New(pinakas As Pinakas, settings As Settings)
            Name = "frmSetPinakasIcn"
            Text = String.Format("{0} - {1}", pinakas.ShortName, SimpleLocalization.L("Breaking capacity", "Ικανότητα διακοπής"))
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(360, 170)
            Dim ik As Double = pinakas.Ik
            LabelIk.Text = String.Format("Ik = {0:N2} kA", ik)
            LabelIk.Location = New Point(12, 12)
            CheckMCBs.Text = SimpleLocalization.L("MCBs, Icn (kA)", "Μικροαυτόματοι, Icn (kA)")
            CheckMCBs.Location = New Point(12, 44)
            ComboIcn.Location = New Point(250, 40)
            CheckMCCBs.Text = SimpleLocalization.L("MCCBs / ACBs, Icu (kA)", "Αυτόματοι διακόπτες ισχύος, Icu (kA)")
            CheckMCCBs.Location = New Point(12, 80)
            ComboIcu.Location = New Point(250, 76)
            OK_Button.Location = New Point(160, 130)
            Cancel_Button.Location = New Point(258, 130)
            Controls.AddRange({LabelIk, CheckMCBs, ComboIcn, CheckMCCBs, ComboIcu, OK_Button, Cancel_Button})
            AcceptButton = OK_Button
            CancelButton = Cancel_Button
            ' Neither starts below the minimum the project's settings ask of that kind of device.
            Fill(ComboIcn, StandardIcn, System.Math.Max(ik, settings.MCB_Icn_min))
            Fill(ComboIcu, StandardIcu, System.Math.Max(ik, settings.MCCB_Icu_min))
        End Sub

        ''' <summary>Lists the values and selects the first one not below least (the largest when none is).</summary>
        Private Shared Sub Fill(combo As ComboBox, values As Double(), least As Double)
            combo.Items.Clear()
            For Each v In values
                combo.Items.Add(v)
            Next
            Dim idx = Array.FindIndex(values, Function(v) v >= least)
            combo.SelectedIndex = If(idx < 0, values.Length - 1, idx)
        End Sub

        Public ReadOnly Property ChangeMCBs As Boolean
            Get
                Return CheckMCBs.Checked
            End Get
        End Property

        Public ReadOnly Property ChangeMCCBs As Boolean
            Get
                Return CheckMCCBs.Checked
            End Get
        End Property

        ''' <summary>The Icn chosen for MCBs (kA).</summary>
        Public ReadOnly Property I_cn As Double
            Get
                Return CDbl(ComboIcn.SelectedItem)
            End Get
        End Property

        ''' <summary>The Icu chosen for MCCBs and ACBs (kA).</summary>
        Public ReadOnly Property I_cu As Double
            Get
                Return CDbl(ComboIcu.SelectedItem)
            End Get
        End Property
    End Class
End Namespace
