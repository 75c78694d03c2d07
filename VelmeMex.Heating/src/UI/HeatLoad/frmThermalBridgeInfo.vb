' Read-only dialog that shows one thermal bridge's details. The constructor stores the project and
' bridge, sets the title, switches the captions to Greek unless the language is English, and then
' fills the boxes once. The additional coefficient and its explanation are worked out by EN12831
' from both the project and the bridge. Nothing is written back.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Localization.Attributes

Namespace UI.HeatLoad
Public Class frmThermalBridgeInfo
    Private project As HeatingProject
    Private thermalBridge As ThermalBridge

    Public Sub New(project As HeatingProject, thermalBridge As ThermalBridge)
        InitializeComponent()
        Me.project = project
        Me.thermalBridge = thermalBridge

        Me.Text = SimpleLocalization.L("Thermal bridge: ", "Θερμογέφυρα: ") & thermalBridge.Name

        ' Both fields must already be set here, because UpdateForm reads them.
        Localize()
        UpdateForm()
    End Sub

    Private Sub Localize()
        ' Only the exact value "English" keeps the designer captions; any other language gets
        ' Greek.
        If VelmeMex.Applications.Application.Current.Language = "English" Then
            Return
        End If

        LabelLabel.Text = "Όνομα"
        LabelRoom.Text = "Δωμάτιο"
        LabelAdjacentSpace.Text = "Όμορος χώρος"
        LabelLength.Text = "Μήκος"
        LabelContact.Text = "Σε επαφή με"
        LabelAdditionalCoefficient.Text = "Πρόσθετος συντελεστής"
    End Sub

    Private Sub UpdateForm()
        TextLabel.Text = thermalBridge.Name
        ' A missing room leaves this box empty, whereas a missing adjacent space shows "-".
        TextRoom.Text = thermalBridge.Room?.Name
        TextAdjacentSpace.Text = If(thermalBridge.AdjacentSpace IsNot Nothing, thermalBridge.AdjacentSpace.Name, "-")
        TextLength.Text = thermalBridge.Length.ToString("N2") & " m"
        ' The contact type is looked up as a SurfaceHeatingType value in the current language.
        TextContact.Text = LocalizedTextsAttribute.GetEnumText(Of SurfaceHeatingType)(thermalBridge.ContactType, VelmeMex.Applications.Application.Current.Language)

        TextPsi.Text = thermalBridge.Psi.ToString("N3")
        TextAdditionalCoefficient.Text = EN12831.GetThermalBridgeCoefficient(project, thermalBridge).ToString("N3")
        TextAdditionalCoefficientExplanation.Text = EN12831.GetThermalBridgeCoefficientExplanation(project, thermalBridge)
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
End Class
End Namespace
