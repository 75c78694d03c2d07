' Shows a dialog of dimension inputs and data-sheet text for a luminaire family, prefilling the
' text from the family's first model. The read-only properties return the controls' current
' values. OK and Cancel set DialogResult before closing, so a caller can check the result and then
' read those properties.
Imports VelmeMex.Products
Imports VelmeMex.WindowsForms
Imports VelmeMex.Applications
Imports VelmeMex.Imaging

Namespace Products.UI
Public Class frmLuminaireWizard
    Private WithEvents _Controls As XControlList

    Public Sub New(LuminaireFamily As LuminaireTable)


        ' This call is required by the designer.
        Call InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Controls = New XControlList(Me, "Products\" & Me.Name, False)
        ' Localization goes through the control list created just above, so it must follow that
        ' assignment.
        _Controls.Localize(Application.Current.Language)
        Fonts.SetFont(Me, True)

        SetIcons()

        ' This guard avoids indexing an empty model list; with no models, the data-sheet box keeps
        ' its designer text.
        If LuminaireFamily.Models.Count > 0 Then
            Dim FirstLuminaireModel As LuminaireModel = LuminaireFamily.Models(0)
            ProductDataSheet.Text = FirstLuminaireModel.ProductDataSheet
        End If

    End Sub

    Private Sub SetIcons()

        LabelWarning.Image = Imaging.Utils.GetImage("Common\exclamation_32.png")

    End Sub

    Public ReadOnly Property CommonLouverDepth As Double
        Get
            Return NumericLouverDepth.Value
        End Get
    End Property

    Public ReadOnly Property CommonLouverLength As Double
        Get
            Return NumericLouverLength.Value
        End Get
    End Property

    Public ReadOnly Property CommonHeight As Double
        Get
            ' The height value is read from the NumericLength control.
            Return NumericLength.Value
        End Get
    End Property

    Public ReadOnly Property CommonDepth As Double
        Get
            Return NumericDepth.Value
        End Get
    End Property

    Public ReadOnly Property CommonMuffWall As Double
        Get
            Return NumericMuffWall.Value
        End Get
    End Property


    Public ReadOnly Property CommonProductDataSheet As String
        Get
            Return ProductDataSheet.Text
        End Get
    End Property


    Private _lCheckByCode As Boolean

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        ' Setting DialogResult before Close lets a ShowDialog caller see which button ended the
        ' dialog.
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

End Class
End Namespace
