Imports VelmeMex.Applications

Namespace UI
    ''' <summary>
    ''' Asks for the third harmonic content of the phase current and shows what it does to the
    ''' cable sizing of a four- or five-core cable (BS 7671 Appendix 4, Table 4Aa; IEC 60364-5-52
    ''' Annex E): up to 15% the phase current sizes the cable with no reduction; from 15% to 33%
    ''' the phase current sizes it with factor 0.86; from 33% to 45% the neutral current
    ''' (3 x h x Ib) sizes it with factor 0.86; above 45% the neutral current sizes it with
    ''' factor 1.
    ''' </summary>
    Public Class frmThirdHarmonicPercent
        Inherits System.Windows.Forms.Form

        Private ReadOnly _Ib As Double
        Private ReadOnly _Factor As Double
        Friend WithEvents NumericPercent As New NumericUpDown With {.Minimum = 0, .Maximum = 100, .DecimalPlaces = 1, .Increment = 1, .Width = 90}
        Friend ReadOnly LabelPercent As New Label With {.AutoSize = True}
        Friend ReadOnly LabelResult As New Label With {.AutoSize = True}
        Friend WithEvents OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Width = 90}
        Friend WithEvents Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 90}

        ''' <param name="percent">The third harmonic content now set (%).</param>
        ''' <param name="ib">The design current of the phases (A).</param>
        ''' <param name="factor">Further factor on the current the cable is sized for (1 for none).</param>
        Public Sub New(percent As Double, ib As Double, factor As Double)
            _Ib = ib
            _Factor = If(factor <= 0, 1, factor)
            Name = "frmThirdHarmonicPercent"
            Text = SimpleLocalization.L("Third harmonic current", "Ρεύμα τρίτης αρμονικής")
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(420, 150)
            LabelPercent.Text = SimpleLocalization.L("Third harmonic content of phase current (%)", "Περιεχόμενο τρίτης αρμονικής στο ρεύμα φάσης (%)")
            LabelPercent.Location = New Point(12, 16)
            NumericPercent.Location = New Point(310, 12)
            LabelResult.Location = New Point(12, 50)
            OK_Button.Location = New Point(220, 110)
            Cancel_Button.Location = New Point(318, 110)
            Controls.AddRange({LabelPercent, NumericPercent, LabelResult, OK_Button, Cancel_Button})
            AcceptButton = OK_Button
            CancelButton = Cancel_Button
            NumericPercent.Value = CDec(System.Math.Max(0, System.Math.Min(100, percent)))
            ShowResult()
        End Sub

        ''' <summary>The content entered (%).</summary>
        Public ReadOnly Property ThirdHarmonicPercent As Double
            Get
                Return CDbl(NumericPercent.Value)
            End Get
        End Property

        ''' <summary>The rating factor for the content: 1, 0.86, 0.86 or 1 by the four bands.</summary>
        Public Shared Function ReductionFactor(percent As Double) As Double
            If percent <= 15 Then Return 1
            If percent <= 45 Then Return 0.86
            Return 1
        End Function

        ''' <summary>True when the neutral current, not the phase current, sizes the cable (over 33%).</summary>
        Public Shared Function NeutralCurrentDecides(percent As Double) As Boolean
            Return percent > 33
        End Function

        ''' <summary>The current the cable is to carry after the harmonic rule (A).</summary>
        Public Shared Function SizingCurrent(ib As Double, percent As Double, Optional factor As Double = 1) As Double
            Dim i As Double = If(NeutralCurrentDecides(percent), 3 * percent / 100 * ib, ib)
            Return i * factor / ReductionFactor(percent)
        End Function

        Private Sub ShowResult()
            Dim h = ThirdHarmonicPercent
            Dim neutral = 3 * h / 100 * _Ib
            LabelResult.Text = String.Format("{0}: {1:N2} A" & vbCrLf & "{2}: {3:N2} A" & vbCrLf & "{4}: {5:N2}" & vbCrLf & "{6}: {7:N2} A",
                                             SimpleLocalization.L("Phase current Ib", "Ρεύμα φάσης Ib"), _Ib,
                                             SimpleLocalization.L("Neutral current", "Ρεύμα ουδετέρου"), neutral,
                                             SimpleLocalization.L("Reduction factor", "Συντελεστής μείωσης"), ReductionFactor(h),
                                             If(NeutralCurrentDecides(h), SimpleLocalization.L("Sizing on neutral current", "Διαστασιολόγηση με ρεύμα ουδετέρου"), SimpleLocalization.L("Sizing on phase current", "Διαστασιολόγηση με ρεύμα φάσης")),
                                             SizingCurrent(_Ib, h, _Factor))
        End Sub

        Private Sub NumericPercent_ValueChanged(sender As Object, e As EventArgs) Handles NumericPercent.ValueChanged
            ShowResult()
        End Sub
    End Class
End Namespace
